''' <summary>The grid designer, as DialogDesign opens it on the seeded grid layout.</summary>
<TestFixture>
Public Class GridDesignerTests

    ''' <summary>
    ''' Opened afresh by Open before each test and closed by CloseAll after it, so no test sees
    ''' another's edits.
    ''' </summary>
    Private moDesigner As frmDesignGrid

    <SetUp>
    Public Sub Open()
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.GridLayout, 0, "ATHLETES_LIST", 0, "", Nothing)
        moDesigner = Harness.Newest(Of frmDesignGrid)()
    End Sub

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    Private Function Captions() As String()
        ' Captions are listed in column order, so CollectionAssert.AreEqual checks order as well
        ' as content.
        Return moDesigner.tgDesign.Columns.Select(Function(c) c.Caption).ToArray
    End Function

    <Test>
    Public Sub OpensTheStoredLayoutWithItsHelpAndEditsTheGridAndItsColumns()
        CollectionAssert.AreEqual({"Cognome", "Nome", "Società"}, Captions)
        ' Club is hidden in the stored layout, but it still counts among the columns and captions.
        Assert.IsFalse(moDesigner.tgDesign.Columns("Club").Visible)
        StringAssert.StartsWith("Grid designer", Harness.Find(Of RichTextBox)(moDesigner, "txtHelp").Text)
        Dim oProperties As PropertyGrid = Harness.Find(Of PropertyGrid)(moDesigner, "propertyGrid1")
        Assert.AreSame(moDesigner.tgDesign, oProperties.SelectedObject)
        CollectionAssert.Contains(Harness.GridShown(oProperties), "Columns")
        ' The Columns property is edited through a CollectionEditor, so the property grid can open
        ' the column list.
        Assert.IsInstanceOf(Of CollectionEditor)(TypeDescriptor.GetProperties(moDesigner.tgDesign)("Columns").GetEditor(GetType(Drawing.Design.UITypeEditor)))
    End Sub

    <Test>
    Public Sub EditedColumnsAreSavedToAFileAndLoadBack()
        moDesigner.tgDesign.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn With {.Caption = "Peso", .DataField = "Weight", .Width = 60})
        ' Set through its property descriptor, as the property grid would set it, so the designer
        ' sees the change.
        Harness.SetProperty(moDesigner.tgDesign, "Caption", "Atleti")
        Dim sFile As String = Path.GetTempFileName
        Harness.Click(moDesigner, "optFileSave", sFile)
        moDesigner.tgDesign.Columns.Clear()
        Harness.SetProperty(moDesigner.tgDesign, "Caption", "")
        Harness.Click(moDesigner, "optFileOpen", sFile)
        CollectionAssert.AreEqual({"Cognome", "Nome", "Società", "Peso"}, Captions)
        Assert.AreEqual(60, moDesigner.tgDesign.Columns("Weight").Width)
        Assert.AreEqual("Atleti", moDesigner.tgDesign.Caption)
    End Sub

    <Test>
    Public Sub DatabaseSaveAsksAndAsksAgainBeforeOverwritingAndCustomSaveGivesANewLayoutID()
        ' The width is expected to be 140, so the DbCustom box keeps the width it was designed
        ' with.
        Assert.AreEqual(140, Harness.Item(moDesigner, "txtDbCustom").Width, "DbCustom box as wide as designed")
        Harness.Item(moDesigner, "txtFormName").Text = "ATHLETES_LIST_SAVED"
        moDesigner.tgDesign.Columns.RemoveAt(2)
        Harness.SetProperty(moDesigner.tgDesign, "Caption", "Atleti")
        ' The first database save under a new name answers True and shows exactly one message.
        Harness.Click(moDesigner, "optSystemFormSave", True)
        Assert.AreEqual(1, MessagesShown.Count)
        ' The second save finds a layout already stored under that name; the overwrite question
        ' gets the second answer, False, so nothing is overwritten.
        Harness.Click(moDesigner, "optSystemFormSave", True, False)
        StringAssert.StartsWith("Esiste già un layout salvato per ATHLETES_LIST_SAVED/0", MessagesShown.Last)

        ' The custom save puts a new layout ID, greater than zero, in txtLayoutID.
        Harness.Click(moDesigner, "optCustomSave", True)
        Dim iLayoutID As Integer = CInt(Harness.Item(moDesigner, "txtLayoutID").Text)
        Assert.Greater(iLayoutID, 0)
        Harness.CloseAll()
        Harness.Answer("ok")
        ' Reopening by that ID with LayoutTypeEnum.Unknown must bring back the grid without its
        ' third column and with the "Atleti" caption.
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.Unknown, iLayoutID, "ATHLETES_LIST_SAVED", 0, "", Nothing)
        moDesigner = Harness.Newest(Of frmDesignGrid)()
        CollectionAssert.AreEqual({"Cognome", "Nome"}, Captions)
        Assert.AreEqual("Atleti", moDesigner.tgDesign.Caption)
    End Sub

End Class
