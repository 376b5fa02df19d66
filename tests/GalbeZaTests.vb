''' <summary>GalbeZa's three public calls, as the host makes them.</summary>
<TestFixture>
Public Class GalbeZaTests

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    <Test>
    Public Sub DialogDesignAsksTheDatabaseForAnUnknownLayoutType()
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.Unknown, 0, "ATHLETES_LIST", 0, "", Nothing)
        Dim oGrid As frmDesignGrid = Harness.Newest(Of frmDesignGrid)()
        ' The grid designer is sized from the host window; with the harness main form 1280 wide,
        ' the expected width is 1220.
        Assert.AreEqual(App.MainForm.Width - 60, oGrid.Width)
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.Unknown, 0, "ATHLETES", 0, "", Nothing)
        Assert.AreEqual("ATHLETES", Harness.Item(Harness.Newest(Of frmDesignForm)(), "txtFormName").Text)

        ' The queued "ok" dismisses the message raised for a name with no stored layout, and
        ' MessagesShown.Last then holds that message's text.
        Harness.Answer("ok")
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.Unknown, 0, "NOSUCHFORM", 0, "", Nothing)
        StringAssert.StartsWith("Il formato XML del layout", MessagesShown.Last)
    End Sub

    <Test>
    Public Sub DialogDesignObjectShowsTheSheetBetweenTheTwoTagCopies()
        Dim oGrid As New DorvadexGrid With {.Name = "tgTest"}
        oGrid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn With {.DataField = "Surname", .DefaultValue = "Rossi"})
        Dim oShown As Object = Nothing, oTagShown As Object = Nothing
        Harness.WhenModal(Sub(f)
                              oShown = Harness.Find(Of PropertyGrid)(f, "PGrid").SelectedObject
                              oTagShown = oGrid.Columns(0).Tag
                              ' The sheet edits a column's Tag as text, through its property descriptor.
                              Dim oTag As PropertyDescriptor = TypeDescriptor.GetProperties(oGrid.Columns(0))("Tag")
                              Assert.IsFalse(oTag.IsReadOnly)
                              oTag.SetValue(oGrid.Columns(0), oTag.Converter.ConvertFromString("Bianchi"))
                          End Sub)
        GalbeZa.DialogDesignObject(App.MainForm, oGrid)
        Assert.AreSame(oGrid, oShown)
        Assert.AreEqual("Rossi", oTagShown)
        Assert.AreEqual("Bianchi", oGrid.Columns(0).DefaultValue)
    End Sub

    <Test>
    Public Sub DialogFormLayoutSaveWritesTheSaveablePropertiesCheckValuesAndEditInfo()
        Dim oNavigator As DorvadexNavigator = Example.Program.NavigatorExample()
        Dim dEditInfo As New Specialized.StringDictionary From {{"Surname", "1|0||"}}
        Dim sFile As String = Path.GetTempFileName
        ' The queued path answers the save dialog that DialogFormLayoutSave opens.
        Harness.Answer(sFile)
        Assert.IsTrue(GalbeZa.DialogFormLayoutSave(App.MainForm, AppFormTypeEnum.cvFunc_MODIFICA_DATI, oNavigator, dEditInfo))

        Dim oXml As New XmlDocument
        oXml.Load(sFile)
        ' The element's tag name varies, so the control is matched by its Name attribute under
        ' LAYOUT/OnContainer.
        Dim oSurname As XmlElement = CType(oXml.SelectSingleNode("/LAYOUT/OnContainer/*[@Name='Surname']"), XmlElement)
        ' A TextBox has no list in the seed, so every readable property is written; a Label has one.
        Assert.IsTrue(oSurname.HasAttribute("BackColor"))
        Assert.AreEqual("1|0||", oSurname.GetAttribute("EditInfo"))
        Dim lLabel = oXml.SelectSingleNode("//*[@Name='L_Surname']").Attributes.Cast(Of XmlAttribute).Select(Function(a) a.Name)
        ' AreEquivalent ignores order but not extra items, so the Label must write exactly these
        ' seven attributes.
        CollectionAssert.AreEquivalent({"TypeName", "Name", "Text", "Location", "Size", "AutoSize", "ForeColor"}, lLabel)
        Assert.AreEqual("S/N", oXml.SelectSingleNode("//*[@Name='Active']/@CheckValue").Value)
        Assert.AreEqual("photo.png", oXml.SelectSingleNode("//*[@Name='Photo']/@ImageLocation").Value)
        ' A tab page is written as an element whose tag name starts with "TP--".
        StringAssert.StartsWith("TP--", oXml.SelectSingleNode("//*[@Name='Page1']").Name)

        ' An empty answer cancels the save dialog, and the call then returns False.
        Harness.Answer("")
        Assert.IsFalse(GalbeZa.DialogFormLayoutSave(App.MainForm, AppFormTypeEnum.cvFunc_MODIFICA_DATI, oNavigator, dEditInfo))
    End Sub

End Class
