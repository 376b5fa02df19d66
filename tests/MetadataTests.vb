''' <summary>frmDesignFormMeta: the tables' fields, added to the form designer's page.</summary>
<TestFixture>
Public Class MetadataTests

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    <Test>
    Public Sub PickedFieldsBecomeLabelsAndTextBoxesPlacedByTopLeftSpaceAndNxRWithTheirEditInfo()
        ' Opens the form designer on the stored ATHLETES layout; that layout already holds Surname
        ' and L_Surname.
        Dim oDesigner As frmDesignForm = Harness.FormDesigner("ATHLETES")
        Dim iRows, iFiltered As Integer
        ' The metadata picker is modal, so it is driven from WhenModal; 10 rows before filtering
        ' and 8 after typing "Ath".
        Harness.WhenModal(Sub(f)
                              Dim oMeta As frmDesignFormMeta = CType(f, frmDesignFormMeta)
                              Dim oRows As DataGridView = Harness.FindAll(Of DataGridView)(oMeta.tgData).First
                              iRows = oRows.Rows.Count
                              Harness.FindAll(Of TextBox)(oMeta.tgData).First.Text = "Ath"
                              iFiltered = oRows.Rows.Count
                              oRows.ClearSelection()
                              ' The rows are picked by index in the filtered view, so which fields
                              ' they are depends on the seeded field order.
                              For Each iRow As Integer In {0, 1, 5, 7}
                                  oRows.Rows(iRow).Selected = True
                              Next
                              oMeta.txtStartTop.Text = "10"
                              oMeta.txtXColumn.Text = "3"
                              oMeta.cmdAddOnPage.PerformClick()
                          End Sub)
        Harness.Click(oDesigner, "optAddByMeta", "ok", "ok")
        Assert.AreEqual(10, iRows)
        Assert.AreEqual(8, iFiltered)
        ' Surname exists already: its label and its text box are refused, each with a message.
        StringAssert.StartsWith("Esiste già una Label con nome 'L_Surname'", MessagesShown(0))
        StringAssert.StartsWith("Esiste già un TextBox o CheckBox con nome 'Surname'", MessagesShown(1))
        ' Each text box sits 110 to the right of its label (4 to 114, 244 to 354), the second
        ' column starts 240 further right, and rows start at Top 10 and step by 26 (10 to 36).
        Dim dPlaced As New Dictionary(Of String, Point) From {
            {"L_FirstName", New Point(4, 36)}, {"FirstName", New Point(114, 36)},
            {"L_Club", New Point(244, 10)}, {"Club", New Point(354, 10)}, {"StartTime", New Point(354, 36)}}
        For Each oPlaced In dPlaced
            Assert.AreEqual(oPlaced.Value, Harness.Find(Of Control)(oDesigner, oPlaced.Key).Location, oPlaced.Key)
        Next
        ' The text box takes its MaxLength from the field's metadata, 30 here.
        Assert.AreEqual(30, Harness.Find(Of DorvadexTextBox)(oDesigner, "FirstName").MaxLength)
        Assert.IsInstanceOf(Of CheckBox)(Harness.Find(Of Control)(oDesigner, "StartTime"))
        Assert.IsEmpty(oDesigner.Controls.Find("L_StartTime", True))

        Dim oXml As XmlDocument = Harness.SavedXml(oDesigner)
        ' Each added field's EditInfo reaches the saved layout; Club's value also carries "Clubs".
        Assert.AreEqual("1|0||", oXml.SelectSingleNode("//*[@Name='FirstName']/@EditInfo").Value)
        Assert.AreEqual("1|0||Clubs", oXml.SelectSingleNode("//*[@Name='Club']/@EditInfo").Value)
        Assert.AreEqual("6|0||", oXml.SelectSingleNode("//*[@Name='StartTime']/@EditInfo").Value)
    End Sub

End Class
