''' <summary>The form designer's toolbars and buttons, on the seeded layout.</summary>
<TestFixture>
Public Class FormDesignerToolbarTests

    ''' <summary>
    ''' The designer opened on the seeded ATHLETES layout before each test.
    ''' </summary>
    Private moDesigner As frmDesignForm

    <SetUp>
    Public Sub Open()
        moDesigner = Harness.FormDesigner("ATHLETES")
    End Sub

    <TearDown>
    Public Sub Close()
        ' Closes every window after each test, so one test's designer or answers do not reach the
        ' next.
        Harness.CloseAll()
    End Sub

    Private Function Designed(ByVal psName As String) As Control
        Return Harness.Find(Of Control)(moDesigner, psName)
    End Function

    <Test>
    Public Sub ToolboxAddsEachControlToTheSelectedContainerOrPage()
        ' Each toolbox button with the type it must create. The key also labels any failed assert.
        Dim dTools As New Dictionary(Of String, Type) From {
            {"optTool14", GetType(DorvadexHeader)}, {"optTool2", GetType(GroupBox)}, {"optTool22", GetType(Panel)},
            {"optTool3", GetType(Label)}, {"optTool15", GetType(LinkLabel)}, {"optTool4", GetType(DorvadexTextBox)},
            {"optTool7", GetType(CheckBox)}, {"optTool8", GetType(RadioButton)}, {"optTool9", GetType(Button)},
            {"optTool10", GetType(PictureBox)}, {"optTool11", GetType(DorvadexMonthCalendar)}}
        For Each oTool In dTools
            ' Page1 is selected again each round, because the new control becomes the selection,
            ' and a selected container receives the next control, as the grpPerson step shows.
            Harness.SelectOnly(Designed("Page1"))
            Harness.Click(moDesigner, oTool.Key)
            ' The added control is read back as the primary selection, so adding must also select
            ' it.
            Dim oAdded As Control = CType(Harness.Selection(Designed("Page1")).PrimarySelection, Control)
            Assert.AreEqual(oTool.Value, oAdded.GetType, oTool.Key)
            Assert.AreSame(Designed("Page1"), oAdded.Parent, oTool.Key)
            CollectionAssert.Contains(moDesigner.cmbSelected.Items, oAdded.Name)
        Next
        Harness.SelectOnly(Designed("grpPerson"))
        Harness.Click(moDesigner, "optTool3")
        ' The second Label gets the free name Label2, and its text equals its name.
        Assert.AreEqual("Label2", Designed("Label2").Text)
        Assert.AreSame(Designed("grpPerson"), Designed("Label2").Parent)
        Harness.Click(moDesigner, "optTool1")
        ' optTool1 adds a page to the navigator, giving three with the seeded Page1 and Page2.
        Assert.AreEqual(3, Harness.Find(Of DorvadexNavigator)(moDesigner, "tabBack").TabCount)
    End Sub

    <Test>
    Public Sub NewAsksBeforeDroppingChangesAndGivesANavigatorWithOnePage()
        ' The seeded layout is unchanged, so New asks nothing and gives a navigator with a single
        ' page.
        Harness.Click(moDesigner, "optNew")
        Dim oNavigator As DorvadexNavigator = Harness.Find(Of DorvadexNavigator)(moDesigner, "tabBack")
        Assert.AreEqual(1, oNavigator.TabCount)
        Assert.AreEqual(0, MessagesShown.Count)
        CollectionAssert.DoesNotContain(moDesigner.cmbSelected.Items, "Weight")

        Harness.Click(moDesigner, "optTool4")
        ' After a text box is added, New asks. With No the control stays; with Yes it is dropped.
        Harness.Click(moDesigner, "optNew", False)
        Assert.AreEqual(1, MessagesShown.Count)
        Assert.IsNotEmpty(moDesigner.Controls.Find("DorvadexTextBox1", True))
        Harness.Click(moDesigner, "optNew", True)
        Assert.IsEmpty(moDesigner.Controls.Find("DorvadexTextBox1", True))
    End Sub

    <Test>
    Public Sub AFileLayoutLoadsBackWhatWasSavedWithItsClassesAndEditInfo()
        Harness.SelectOnly(Designed("Page2"))
        Harness.Click(moDesigner, "optTool14")
        Harness.Click(moDesigner, "optTool11")
        Harness.SetProperty(Designed("Weight"), "Name", "Weight2")
        Dim oSurname As Control = Designed("Surname")
        CType(oSurname.Site.GetService(GetType(IDesignerHost)), IDesignerHost).DestroyComponent(oSurname)
        Dim sFile As String = Path.GetTempFileName
        ' The temp file name is the answer to the save dialog.
        Harness.Click(moDesigner, "optFileSave", sFile)

        ' New clears the designer, so every control checked after the open comes from the file.
        Harness.Click(moDesigner, "optNew")
        Harness.Click(moDesigner, "optFileOpen", sFile)
        Assert.IsInstanceOf(Of DorvadexTextBox)(Designed("Weight2"))
        Assert.IsInstanceOf(Of DorvadexHeader)(Designed("DorvadexHeader1"))
        Assert.IsInstanceOf(Of DorvadexMonthCalendar)(Designed("DorvadexMonthCalendar1"))
        Assert.IsEmpty(moDesigner.Controls.Find("Surname", True))
        ' The edit info followed the rename, and went with the removed control.
        Dim oXml As XmlDocument = Harness.SavedXml(moDesigner)
        Assert.AreEqual("3|1|0|", oXml.SelectSingleNode("//*[@Name='Weight2']/@EditInfo").Value)
        Assert.AreEqual(2, oXml.SelectNodes("//@EditInfo").Count)
        ' Exactly three messages are shown in the whole test, all with this same text.
        CollectionAssert.AreEqual({"File layout XML", "File layout XML", "File layout XML"}, MessagesShown)
    End Sub

    <Test>
    Public Sub DatabaseSaveAsksAndAsksAgainBeforeOverwritingAndCustomSaveGivesANewLayoutID()
        Harness.Item(moDesigner, "txtFormName").Text = "ATHLETES_SAVED"
        ' The first save under the new name asks once, and Yes saves.
        Harness.Click(moDesigner, "optSystemFormSave", True)
        Assert.AreEqual(1, MessagesShown.Count)
        Harness.SetProperty(Designed("Weight"), "Name", "Weight3")
        ' After a rename, saving asks again. The second answer, No, refuses the overwrite, so the
        ' reopened layout still has Weight rather than Weight3.
        Harness.Click(moDesigner, "optSystemFormSave", True, False)
        StringAssert.StartsWith("Esiste già un layout salvato per ATHLETES_SAVED/0", MessagesShown.Last)
        Harness.CloseAll()
        Assert.IsNotEmpty(Harness.FormDesigner("ATHLETES_SAVED").Controls.Find("Weight", True))

        ' The designer that FormDesigner just opened on ATHLETES_SAVED.
        moDesigner = Harness.Newest(Of frmDesignForm)()
        Harness.Click(moDesigner, "optCustomSave", True)
        Dim iLayoutID As Integer = CInt(Harness.Item(moDesigner, "txtLayoutID").Text)
        ' Custom save must write a positive layout ID into txtLayoutID, and that ID then opens the
        ' same layout.
        Assert.Greater(iLayoutID, 0)
        Harness.CloseAll()
        Assert.IsNotEmpty(Harness.FormDesigner("ATHLETES_SAVED", iLayoutID).Controls.Find("Weight", True))
    End Sub

    <Test>
    Public Sub ScriptDialogComesFromTheFirstPagesTextBoxesCheckBoxesAndLabels()
        Harness.Click(moDesigner, "optNew")
        For Each sTool As String In {"optTool3", "optTool4", "optTool7"}
            Harness.Click(moDesigner, sTool)
        Next
        ' The label sits 4 lower than the text box, at (10, 14) against (120, 10).
        Harness.SetProperty(Designed("Label1"), "Location", New Point(10, 14))
        Harness.SetProperty(Designed("DorvadexTextBox1"), "Location", New Point(120, 10))
        Harness.SetProperty(Designed("DorvadexTextBox1"), "Tag", "20")
        Harness.SetProperty(Designed("CheckBox1"), "Location", New Point(10, 40))
        Harness.Click(moDesigner, "optScriptDialogForm")
        Dim sScript As String = Harness.ScriptShown
        ' The text that the designer gave the text box is no default.
        StringAssert.IsMatch("""Label1 <10, 14, 0, 0>\|20 <120, 10, \d+, \d+>\|S\|""", sScript)
        StringAssert.Contains("""§ CheckBox1|B <10, 40, ", sScript)
        StringAssert.Contains("If DialogForm(sCaption$, sParams$) Then", sScript)
    End Sub

    <Test>
    Public Sub ScriptObjectsListsTheDataControls()
        Harness.Click(moDesigner, "optScriptText")
        Dim sScript As String = Harness.ScriptShown
        ' Each data control gets a variable read with ValueGet and written back with ValueSet.
        ' Labels such as L_Weight and the navigator are left out.
        StringAssert.Contains("Dim sWeight$ = ValueGet(""Weight"", iDataIndex)", sScript)
        StringAssert.Contains("ValueSet(""Active"", sActive$, iDataIndex)", sScript)
        StringAssert.DoesNotContain("L_Weight", sScript)
        StringAssert.DoesNotContain("tabBack", sScript)
    End Sub

    <Test>
    Public Sub CopyPastesOnTheSelectedPageUnderAFreeNameAndCutMovesTheControl()
        Dim oNavigator As DorvadexNavigator = Harness.Find(Of DorvadexNavigator)(moDesigner, "tabBack")
        Harness.SelectOnly(Designed("Weight"))
        Harness.Click(moDesigner, "optCopy")
        oNavigator.SelectedTab = CType(Designed("Page2"), TabPage)
        ' Pasting twice on Page2 gives Weight_copy, then Weight_copy_copy, each under the first
        ' free name.
        Harness.Click(moDesigner, "optPaste")
        Harness.Click(moDesigner, "optPaste")
        Assert.AreSame(Designed("Page2"), Designed("Weight_copy_copy").Parent)
        ' The first copy is offset by 8 in each direction from Weight's (120, 52).
        Assert.AreEqual(New Point(120 + 8, 52 + 8), Designed("Weight_copy").Location)

        Harness.SelectOnly(Designed("Active"))
        Harness.Click(moDesigner, "optCut")
        Harness.Click(moDesigner, "optPaste")
        Assert.AreSame(Designed("Page2"), Designed("Active").Parent)
        ' Cut then paste moves Active, so exactly one control with that name remains.
        Assert.AreEqual(1, moDesigner.Controls.Find("Active", True).Length)
    End Sub

    <Test>
    Public Sub BlankTextBoxAndCountObjects()
        Harness.SelectOnly(Designed("Surname"), Designed("L_Surname"))
        Harness.SetProperty(Designed("Surname"), "Text", "Rossi")
        Harness.Click(moDesigner, "ToolStripButton9")
        ' Blanking clears the selected text box but leaves the label's text.
        Assert.AreEqual("", Designed("Surname").Text)
        Assert.AreEqual("Cognome", Designed("L_Surname").Text)
        Harness.Click(moDesigner, "ToolStripButton10", "ok")
        ' The seeded layout holds 11 elements. The "ok" dismisses the message.
        Assert.AreEqual("Elementi nel layout: 11", MessagesShown.Last)
    End Sub

    <Test>
    Public Sub ThePictureImageIsSavedAsImageLocationAndShownOnLoad()
        Dim sImage As String = Path.GetTempFileName
        ' A real 4×4 PNG, so the designer can load it. Its path is the answer to cmdImageGet's
        ' file dialog.
        Using oBitmap As New Bitmap(4, 4)
            oBitmap.Save(sImage, Imaging.ImageFormat.Png)
        End Using
        Harness.SelectOnly(Designed("Photo"))
        Harness.Answer(sImage)
        moDesigner.cmdImageGet.PerformClick()
        Dim sFile As String = Path.GetTempFileName
        Harness.Click(moDesigner, "optFileSave", sFile)
        Harness.Click(moDesigner, "optFileOpen", sFile)
        Assert.AreEqual(sImage, Designed("Photo").Tag)
        ' After the round trip through the file, the path is in Tag and the image shows as
        ' BackgroundImage.
        Assert.IsNotNull(Designed("Photo").BackgroundImage)
    End Sub

    <Test>
    Public Sub CloseAsksWhenChangedStaysOnNoAndTellsTheThumbnails()
        ' Adding a label marks the layout changed, so closing must ask.
        Harness.Click(moDesigner, "optTool3")
        ' Closing the host's main window closes the designer first; on No both stay open.
        Harness.Answer(False)
        App.MainForm.Close()
        ' DoEvents lets the queued close run before the asserts.
        Application.DoEvents()
        Assert.IsTrue(moDesigner.Visible)
        Assert.IsTrue(App.MainForm.Visible)
        StringAssert.StartsWith("Il layout corrente non è stato salvato", MessagesShown.Last)
        Harness.Answer(True)
        moDesigner.Close()
        Application.DoEvents()
        ' Once closed with Yes, the thumbnails are told FormClosed and the designer is disposed.
        Assert.AreEqual(AppThumbnailsActionEnum.FormClosed, App.ThumbnailsLastAction)
        Assert.IsTrue(moDesigner.IsDisposed)
    End Sub

End Class
