''' <summary>The form designer's design surface: its host, selection, property grid and standard commands.</summary>
<TestFixture>
Public Class DesignSurfaceTests

    ''' <summary>
    ''' The designer opened on the seeded ATHLETES layout before each test, so every test starts
    ''' from the same controls and names.
    ''' </summary>
    Private moDesigner As frmDesignForm

    <SetUp>
    Public Sub Open()
        moDesigner = Harness.FormDesigner("ATHLETES")
    End Sub

    <TearDown>
    Public Sub Close()
        ' Closes every window after each test, so a designer left open or dirty by one test cannot
        ' answer for the next.
        Harness.CloseAll()
    End Sub

    Private Function Designed(ByVal psName As String) As Control
        ' Looks a designed control up by the name it has in the layout, searching under the
        ' designer.
        Return Harness.Find(Of Control)(moDesigner, psName)
    End Function

    ''' <summary>Whether the layout counts as changed: New then asks before dropping it (answered No here).</summary>
    Private Function AsksBeforeNew() As Boolean
        ' Counts messages before clicking New with the answer No. A new message means the designer
        ' asked, so the layout counts as changed. The No keeps the layout, so the test can go on
        ' working with it.
        Dim iShown As Integer = MessagesShown.Count
        Harness.Click(moDesigner, "optNew", False)
        Return MessagesShown.Count > iShown
    End Function

    <Test>
    Public Sub AddingRenamingRemovingAndMovingKeepTheListInStepAndMarkTheLayoutChanged()
        ' The host comes from the site of a control already on the surface, so components it
        ' creates join the same layout that fills cmbSelected.
        Dim oHost As IDesignerHost = CType(Designed("Weight").Site.GetService(GetType(IDesignerHost)), IDesignerHost)
        ' The first Label created gets the name Label1, which must reach the list at once.
        Dim oLabel As IComponent = oHost.CreateComponent(GetType(Label))
        CollectionAssert.Contains(moDesigner.cmbSelected.Items, "Label1")
        Assert.IsTrue(AsksBeforeNew())

        ' Saves between steps, so that each following AsksBeforeNew is about the step that comes
        ' after the save.
        Harness.SavedXml(moDesigner)
        ' Renames through the site rather than the control. Both the list entry and Control.Name
        ' must follow, as the next asserts check.
        oLabel.Site.Name = "L_New"
        CollectionAssert.DoesNotContain(moDesigner.cmbSelected.Items, "Label1")
        CollectionAssert.Contains(moDesigner.cmbSelected.Items, "L_New")
        Assert.AreEqual("L_New", CType(oLabel, Label).Name)
        Assert.IsTrue(AsksBeforeNew())

        Harness.SavedXml(moDesigner)
        oHost.DestroyComponent(oLabel)
        CollectionAssert.DoesNotContain(moDesigner.cmbSelected.Items, "L_New")
        Assert.IsTrue(AsksBeforeNew())

        ' A drag moves a control through its Location, as this does.
        Harness.SavedXml(moDesigner)
        Harness.SetProperty(Designed("Weight"), "Location", New Point(130, 52))
        Assert.IsTrue(AsksBeforeNew())
        ' Left of 130 shows that the new Location reached the control itself.
        Assert.AreEqual(130, Designed("Weight").Left)
    End Sub

    <Test>
    Public Sub SelectingShowsNameAndTheSaveablePropertiesAndNamesTheControl()
        Dim oWeight As Control = Designed("Weight")
        Harness.SelectOnly(oWeight)
        Assert.AreEqual("Weight (DorvadexTextBox)", Harness.Find(Of Label)(moDesigner, "lblSelected").Text)
        Assert.IsFalse(moDesigner.cmdImageGet.Enabled)
        ' The names of the control's own runtime properties; the grid entries are cut to these.
        Dim lOwn = oWeight.GetType.GetProperties.Select(Function(p) p.Name)
        ' Filtered, the grid shows exactly these nine of Weight's own properties. Anything else it
        ' lists is outside the intersection and not judged.
        CollectionAssert.AreEquivalent({"Name", "Text", "Location", "Size", "TabIndex", "MaxLength", "TextAlign", "ReadOnly", "Tag"},
                                       Harness.GridShown(moDesigner.propertyGrid1).Intersect(lOwn))

        ' Without the lists the grid shows all the control's properties.
        moDesigner.cmdNoFiltered.PerformClick()
        ' A subset check, since the unfiltered grid lists everything. Dock is one the filtered
        ' list left out.
        CollectionAssert.IsSubsetOf({"BackColor", "Name", "Text", "Dock"}, Harness.GridShown(moDesigner.propertyGrid1))

        ' A name picked in the list selects that control.
        moDesigner.cmbSelected.SelectedItem = "Photo"
        ' Setting SelectedItem alone is not enough; the designer acts when the drop-down closes,
        ' so the test raises that event.
        Harness.Raise(moDesigner.cmbSelected, "OnDropDownClosed")
        ' Photo, unlike Weight, turns cmdImageGet on.
        Assert.AreSame(Designed("Photo"), Harness.Selection(oWeight).PrimarySelection)
        Assert.IsTrue(moDesigner.cmdImageGet.Enabled)

        ' A type without a list of its own (the designed form) shows all its properties.
        Harness.SelectOnly(oWeight.FindForm)
        CollectionAssert.IsSubsetOf({"BackColor", "Name", "Text"}, Harness.GridShown(moDesigner.propertyGrid1))
    End Sub

    <Test>
    Public Sub DeleteRemovesTheSelectionButNotTheNavigatorNorTheLastPage()
        ' Two controls selected together go in one Delete.
        Harness.SelectOnly(Designed("Weight"), Designed("L_Weight"))
        Harness.Click(moDesigner, "optDelete")
        Assert.IsEmpty(moDesigner.Controls.Find("Weight", True))
        CollectionAssert.DoesNotContain(moDesigner.cmbSelected.Items, "L_Weight")

        Harness.SelectOnly(Designed("tabBack"))
        ' The navigator cannot be deleted. The "ok" dismisses the message and tabBack stays.
        Harness.Click(moDesigner, "optDelete", "ok")
        StringAssert.StartsWith("Il contenitore primario non può", MessagesShown.Last)
        Assert.IsNotEmpty(moDesigner.Controls.Find("tabBack", True))

        Harness.SelectOnly(Designed("Page2"))
        ' Deleting a page asks first: with No, Page2 stays; with Yes, it goes.
        Harness.Click(moDesigner, "optDelete", False)
        Assert.IsNotEmpty(moDesigner.Controls.Find("Page2", True))
        Harness.Click(moDesigner, "optDelete", True)
        Assert.IsEmpty(moDesigner.Controls.Find("Page2", True))

        Harness.SelectOnly(Designed("Page1"))
        ' With Page2 gone, Page1 is the only page. Even after Yes, the designer refuses with a
        ' message and keeps it.
        Harness.Click(moDesigner, "optDelete", True, "ok")
        StringAssert.StartsWith("Il contenitore primario deve contenere", MessagesShown.Last)
        Assert.IsNotEmpty(moDesigner.Controls.Find("Page1", True))
    End Sub

    <Test>
    Public Sub AlignAndSizeFollowThePrimarySelection()
        Dim oGroup As Control = Designed("grpPerson"), oPanel As Control = Designed("panNotes")
        ' The panel is moved away from the group box, whose bounds are (8, 8, 400, 100), so every
        ' align visibly moves it. grpPerson is the primary, as the expected values show.
        Harness.SetProperty(oPanel, "Bounds", New Rectangle(30, 150, 200, 60))
        Harness.SelectOnly(oGroup, oPanel)
        Harness.Click(moDesigner, "optAlignLeft")
        Assert.AreEqual(8, oPanel.Left)
        Harness.Click(moDesigner, "optAlignRight")
        ' The right edges meet: 8 + 400 − 200 = 208.
        Assert.AreEqual(8 + 400 - 200, oPanel.Left)
        Harness.Click(moDesigner, "optAlignTop")
        Assert.AreEqual(8, oPanel.Top)
        Harness.Click(moDesigner, "optAlignBottom")
        ' The bottom edges meet: 8 + 100 − 60 = 48.
        Assert.AreEqual(8 + 100 - 60, oPanel.Top)
        ' The two size buttons give the panel the primary's width and height, 400×100, while the
        ' primary keeps its bounds.
        Harness.Click(moDesigner, "ToolStripButton2")
        Harness.Click(moDesigner, "ToolStripButton1")
        Assert.AreEqual(New Size(400, 100), oPanel.Size)
        Assert.AreEqual(New Rectangle(8, 8, 400, 100), oGroup.Bounds)
    End Sub

    <Test>
    Public Sub SpacingGrowsShrinksAndEvensTheGapsKeepingTheEnds()
        Dim oHost As IDesignerHost = CType(Designed("Page1").Site.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim lLabels As New List(Of Control)
        ' Lefts 0, 50, 200 with tops at half of these (0, 25, 100), all 20×20. The horizontal gaps
        ' are 30 and 130.
        For Each iLeft As Integer In {0, 50, 200}
            Dim oLabel As Label = CType(oHost.CreateComponent(GetType(Label)), Label)
            oLabel.Parent = Designed("Page1")
            oLabel.Bounds = New Rectangle(iLeft, iLeft \ 2, 20, 20)
            lLabels.Add(oLabel)
        Next
        ' Selected out of positional order, so the spacing commands must work by position rather
        ' than selection order.
        Harness.SelectOnly(lLabels(2), lLabels(0), lLabels(1))
        Harness.Click(moDesigner, "ToolStripButton3")
        ' Each gap grows by 8 and the first label stays put: 50 + 8 = 58 and 200 + 16 = 216.
        CollectionAssert.AreEqual({0, 58, 216}, lLabels.Select(Function(c) c.Left))
        Harness.Click(moDesigner, "ToolStripButton4")
        CollectionAssert.AreEqual({0, 50, 200}, lLabels.Select(Function(c) c.Left))
        Harness.Click(moDesigner, "ToolStripButton5")
        ' Even spacing keeps the ends at 0 and 200. The 220 span less 60 of width leaves two gaps
        ' of 80, which puts the middle label at 20 + 80 = 100.
        CollectionAssert.AreEqual({0, 100, 200}, lLabels.Select(Function(c) c.Left))
        Harness.Click(moDesigner, "ToolStripButton6")
        ' Vertically, each gap grows by 8: 25 + 8 = 33 and 100 + 16 = 116.
        CollectionAssert.AreEqual({0, 33, 116}, lLabels.Select(Function(c) c.Top))
        Harness.Click(moDesigner, "ToolStripButton8")
        ' Even spacing keeps 0 and 116. The 136 span less 60 leaves gaps of 38, which puts the
        ' middle label at 58.
        CollectionAssert.AreEqual({0, 58, 116}, lLabels.Select(Function(c) c.Top))
        Harness.Click(moDesigner, "ToolStripButton7")
        CollectionAssert.AreEqual({0, 50, 100}, lLabels.Select(Function(c) c.Top))
    End Sub

    <Test>
    Public Sub FrontBackLockAndTabOrder()
        Dim oLabel As Control = Designed("L_Weight")
        Harness.SelectOnly(oLabel)
        Harness.Click(moDesigner, "optBringToFront")
        ' In a Controls collection, index 0 is the front of the z-order and the last index is the
        ' back.
        Assert.AreEqual(0, oLabel.Parent.Controls.GetChildIndex(oLabel))
        Harness.Click(moDesigner, "optSendToBack")
        Assert.AreEqual(oLabel.Parent.Controls.Count - 1, oLabel.Parent.Controls.GetChildIndex(oLabel))

        Dim lAll = {"tabBack", "Page1", "grpPerson", "Surname", "Active", "Photo"}.Select(AddressOf Designed).ToList
        Harness.Click(moDesigner, "optLockControls")
        ' Locked is a design-time property the designer adds, so it is read through
        ' TypeDescriptor. The same button turns it on, then off.
        Assert.IsTrue(lAll.All(Function(c) CBool(TypeDescriptor.GetProperties(c)("Locked").GetValue(c))))
        Harness.Click(moDesigner, "optLockControls")
        Assert.IsFalse(lAll.Any(Function(c) CBool(TypeDescriptor.GetProperties(c)("Locked").GetValue(c))))

        Harness.Click(moDesigner, "optTabOrder")
        ' Top to bottom, then left to right, within the group box: Surname (20), L_Surname (24), Weight (52), L_Weight (56).
        CollectionAssert.AreEqual({1, 0, 3, 2}, {"L_Surname", "Surname", "L_Weight", "Weight"}.Select(Function(n) Designed(n).TabIndex))
        ' These are counted 0, 1, 2 on their own, apart from the numbering inside the group box.
        CollectionAssert.AreEqual({0, 1, 2}, {"grpPerson", "Active", "panNotes"}.Select(Function(n) Designed(n).TabIndex))
    End Sub

End Class
