''' <summary>What the designers refuse, and the layouts they can't read all of.</summary>
<TestFixture>
Public Class RefusalTests

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    <Test>
    Public Sub TheFormDesignerNeedsAStoredLayoutAFormNameAndANumericDataIndex()
        Harness.Answer("ok")
        Dim oDesigner As frmDesignForm = Harness.FormDesigner("NOSUCHFORM")
        StringAssert.StartsWith("Non trovo il layout in formato XML per costruire la scheda.  (codice NOSUCHFORM)", MessagesShown.Last)
        Assert.AreEqual(1, Harness.Find(Of DorvadexNavigator)(oDesigner, "tabBack").TabCount)

        ' A non-numeric DataIndex is refused first; once FormName is emptied, the missing name is
        ' reported as well.
        Harness.Item(oDesigner, "txtDataIndex").Text = "x"
        Harness.Click(oDesigner, "optSystemFormSave", "ok")
        Assert.AreEqual("L'indice del set di dati (DataIndex) deve essere numerico.", MessagesShown.Last)
        Harness.Item(oDesigner, "txtFormName").Text = ""
        Harness.Click(oDesigner, "optSystemFormSave", "ok")
        Assert.AreEqual("Manca il codice del modulo (FormName)", MessagesShown.Last)
    End Sub

    <Test>
    Public Sub TheGridDesignerNeedsAFormName()
        ' With no form name the grid designer opens with no columns, and a database save is
        ' refused.
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.GridLayout, 0, "", 0, "", Nothing)
        Dim oDesigner As frmDesignGrid = Harness.Newest(Of frmDesignGrid)()
        Assert.AreEqual(0, oDesigner.tgDesign.Columns.Count)
        Harness.Click(oDesigner, "optSystemFormSave", "ok")
        Assert.AreEqual("Manca il nome del modulo a cui il layout è associato.", MessagesShown.Last)

        ' A file that isn't a grid layout (plain text, a form layout) is reported, and the grid shows again unchanged.
        oDesigner.tgDesign.Caption = "Grid"
        oDesigner.tgDesign.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn With {.Caption = "Name"})
        Dim sFile As String = Path.GetTempFileName
        ' The first text is not XML and the second is a form layout; "File layout XML" is the
        ' message these checks expect a good load not to leave last.
        For Each sText As String In {"no layout", "<LAYOUT Caption=""Form""><Column Caption=""Other"" /></LAYOUT>"}
            File.WriteAllText(sFile, sText)
            ' The second answer dismisses the error message; the grid must be visible again, with
            ' the caption and single column it had before.
            Harness.Click(oDesigner, "optFileOpen", sFile, "ok")
            Assert.AreNotEqual("File layout XML", MessagesShown.Last)
            Assert.IsTrue(oDesigner.tgDesign.Visible)
            Assert.AreEqual("Grid", oDesigner.tgDesign.Caption)
            Assert.AreEqual(1, oDesigner.tgDesign.Columns.Count)
        Next
        ' A file that can't be written is reported, and the grid shows again.
        Harness.Click(oDesigner, "optFileSave", Path.Combine(sFile, "grid.xml"), "ok")
        Assert.AreNotEqual("File layout XML", MessagesShown.Last)
        Assert.IsTrue(oDesigner.tgDesign.Visible)
        oDesigner.tgDesign.Columns.Clear()

        ' Saved with no columns, the layout is still known as a grid layout.
        Harness.Item(oDesigner, "txtFormName").Text = "EMPTY_GRID"
        ' True answers the save's question, letting a layout with no columns be stored.
        Harness.Click(oDesigner, "optSystemFormSave", True)
        Harness.Answer("ok")
        ' Unknown type plus a new grid designer shows the stored empty layout is still recognised
        ' as a grid layout.
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.Unknown, 0, "EMPTY_GRID", 0, "", Nothing)
        Assert.AreNotSame(oDesigner, Harness.Newest(Of frmDesignGrid)())
    End Sub

    <Test>
    Public Sub AnElementOfAnUnknownTypeIsSkippedAndTheRestStillLoads()
        Dim oDesigner As frmDesignForm = Harness.FormDesigner("ATHLETES")
        Dim oXml As XmlDocument = Harness.SavedXml(oDesigner)
        Dim oWeight As XmlElement = CType(oXml.SelectSingleNode("//*[@Name='Weight']"), XmlElement)
        ' Only Weight's TypeName is changed, so every other element of the saved layout stays
        ' readable.
        oWeight.SetAttribute("TypeName", "NoSuchControl")
        Dim sFile As String = Path.GetTempFileName
        oXml.Save(sFile)
        Harness.Click(oDesigner, "optFileOpen", sFile, "ok")
        ' Apart from "File layout XML", no message may appear for the unknown type.
        Assert.IsEmpty(MessagesShown.Where(Function(m) m <> "File layout XML"), String.Join("|", MessagesShown))
        ' Only Weight is skipped; its label and the Photo control after it still load.
        Assert.IsEmpty(oDesigner.Controls.Find("Weight", True))
        Assert.IsNotEmpty(oDesigner.Controls.Find("L_Weight", True))
        Assert.IsNotEmpty(oDesigner.Controls.Find("Photo", True))
    End Sub

End Class
