Option Compare Text

Imports System.Data.SqlClient

Public Class frmDesignFormMeta
    '
    ' Definizioni eventi
    '
    Friend Event AddOnPage(ByVal objAddStartEnd As Integer, ByVal objName As String, ByVal objCaption As String, ByVal objEditTypeID As Integer, ByVal objMaxLenght As Integer, ByVal objQTable As String, ByVal objDefault As String, ByVal objTop As Integer, ByVal objLeft As Integer, ByVal objWidth As Integer)

    '
    ' Definizioni variabili private
    '
    Private moDataTable As DataTable
    Private moDataAdapter As SqlDataAdapter

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterParent
        Call DataRefresh()
    End Sub


    ''' <summary>
    ''' Raises AddOnPage with code 1 first, then 0 once per picked field with its position, then 2
    ''' at the end.
    ''' </summary>
    Private Sub cmdAddOnPage_Click(sender As Object, e As EventArgs) Handles cmdAddOnPage.Click
        Dim n As Integer
        Dim oStrName As String
        Dim oStrCaption As String
        Dim oEditTypeID As Integer
        Dim oMaxLenght As Integer
        Dim oQTable As String
        Dim oDefault As String
        Dim oBookMarks As Integer = tgData.SelectedRows.Count
        Dim oMaxWidth As Integer

        If oBookMarks = 0 Then Exit Sub
        Dim lngTopStart As Integer = Val_integer(txtStartTop.Text)
        Dim lngLeftStart As Integer = Val_integer(txtStartLeft.Text)
        Dim lngSpace As Integer = Val_integer(txtSpace.Text)
        Dim intXColumn As Integer = Val_integer(txtXColumn.Text)
        Dim bElementoHei As Integer
        Dim bElementoLeft As Integer
        '
        bElementoHei = lngTopStart
        bElementoLeft = lngLeftStart
        '
        ' Default iniziali
        '
        If bElementoHei <= 4 Then bElementoHei = 4
        If bElementoLeft <= 4 Then bElementoLeft = 4
        ' A spacing under 6 is replaced by the default 26, not raised to 6.
        If lngSpace < 6 Then lngSpace = 26
        ' Anything up to 1 falls back to 15, which also keeps the Mod below from dividing by zero.
        If intXColumn <= 1 Then intXColumn = 15
        '
        Cursor = Cursors.WaitCursor
        ' --- Inizio transazione
        RaiseEvent AddOnPage(1, "", "", 0, 0, "", "", 0, 0, 0)
        ' ---
        For n = 0 To oBookMarks - 1
            '
            ' Se è multiplo l'indicatore intX deve tornare a 1 e cambio la riga
            '
            If (n + 1) Mod intXColumn = 0 Then
                ' The shift runs before item n is placed, so with the default 15 the 15th, 30th
                ' and later picked fields open a new column 240 pixels further right, back at the
                ' starting top.
                bElementoLeft += 240
                bElementoHei = Math.Max(lngTopStart, 4)
            End If
            Try
                ' Moving the bookmark makes that selected row current, so the column Text reads
                ' below return its values.
                tgData.Bookmark = tgData.SelectedRows(n)
                '
                oStrName = CvStr(tgData.Columns("FieldName").Text)
                oStrCaption = CvStr(tgData.Columns("FieldCaption").Text)
                oEditTypeID = CvInt(tgData.Columns("FieldEditID").Text)
                oMaxLenght = CvInt(tgData.Columns("FieldChars").Text)
                oQTable = CvStr(tgData.Columns("FieldQtScript").Text)
                oDefault = CvStr(tgData.Columns("FieldDefault").Text)
                oMaxWidth = CvInt(tgData.Columns("FieldWidth").Text)
                ' A zero or unreadable width falls back to 80 pixels.
                If oMaxWidth <= 0 Then oMaxWidth = 80
                '
                If Len(oQTable) <> 0 Then
                    'Default.ShowQT|My_tmpTable.FULLTEXT
                    '
                    TrimAllByRef(oQTable)
                    ' Only a script starting with ShowQT keeps a lookup, with the prefix and
                    ' quotes removed: ShowQT "Tab" becomes Tab. Anything else is sent as empty.
                    If oQTable.StartsWith("ShowQT", StringComparison.CurrentCultureIgnoreCase) Then
                        oQTable = Replace(oQTable, "ShowQT", "")
                        oQTable = Replace(oQTable, """", "")
                        oQTable = oQTable.Trim
                    Else
                        oQTable = ""
                    End If
                End If
            '
            ' ==================================================
                RaiseEvent AddOnPage(0, oStrName, oStrCaption, oEditTypeID, oMaxLenght, oQTable, oDefault, bElementoHei, bElementoLeft, oMaxWidth)
                '
                bElementoHei += lngSpace
                '
            Catch ex As Exception
                ' A failing row is reported and skipped without advancing the top, and the closing
                ' event is still raised.
                Call ShowError(Me, ex.Message)
            End Try
        Next
        ' --- Fine transazione
        RaiseEvent AddOnPage(2, "", "", 0, 0, "", "", 0, 0, 0)
        Cursor = Cursors.Default
    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        DataRefresh()
    End Sub

    Private Sub cmdUndo_Click(sender As Object, e As EventArgs) Handles cmdUndo.Click
        Me.Close()
    End Sub

    Private Sub DataRefresh()
        Dim lDbConn As String
        Dim lSQL As String = ""
        '
        Cursor = Cursors.WaitCursor
        '
        lDbConn = DbConnDatabase(AppDatabaseEnum.Bp)
        '
        lSQL =
        "Select TbName, FieldName, FieldCaption, FieldWidth, FieldDataType, B.EditID As FieldEditID, FieldEditType As FieldEditName, FieldVisible, FieldChars, FieldQtScript, FieldDefault, FieldOrdinal" &
        " From dbo.[SystemTableFields] A " &
        " Left Join dbo.[SystemEditTypes] B On B.EditName = A.FieldEditType " &
         " Order By TbName, FieldOrdinal"
        '
        If moDataAdapter IsNot Nothing Then
            ' The old adapter and table are released first, so each refresh holds only one copy.
            moDataAdapter.Dispose()
            moDataAdapter = Nothing
        End If
        If moDataTable IsNot Nothing Then
            moDataTable.Dispose()
            moDataTable = Nothing
        End If
        '
        tgData.DataSource = Nothing
        moDataAdapter = New SqlDataAdapter(lSQL, lDbConn)
        moDataTable = New DataTable
        '
        Try
            moDataTable.Clear()
            moDataAdapter.Fill(moDataTable)
            tgData.SetDataBinding(moDataTable, "", True)
            Call TgStyle(tgData)
        Catch ex As Exception
            Call ShowError(Me, ex.Message)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub tgData_FilterButtonClick(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles tgData.FilterButtonClick
        e.Column.DataColumn.FilterDropdown = True
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' A form shown modeless is disposed on close, while one shown with ShowDialog is left for
        ' its caller.
        If Me.Modal = False Then Me.Dispose()
    End Sub
End Class
