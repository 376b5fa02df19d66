' Loads field metadata from SystemTableFields, joined to SystemEditTypes, into the tgData grid,
' and sends the selected fields to whoever handles AddOnPage, laid out in columns. Load and the
' refresh button both go through DataRefresh, which rebuilds the adapter and table on each call.
' The add button raises AddOnPage with mode 1 first, then mode 0 once per selected row with its
' computed position, then mode 2, so a handler can treat the batch as one transaction.
Option Compare Text

Imports System.Data.SqlClient

Public Class frmDesignFormMeta
    '
    ' Definizioni eventi
    '
    Friend Event AddOnPage(ByVal objAddStartEnd As Integer, ByVal objName As String, ByVal objCaption As String, ByVal objEditTypeID As Integer, ByVal objMaxLength As Integer, ByVal objQTable As String, ByVal objDefault As String, ByVal objTop As Integer, ByVal objLeft As Integer, ByVal objWidth As Integer)

    '
    ' Definizioni variabili private
    '
    Private moDataTable As DataTable
    Private moDataAdapter As SqlDataAdapter

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterParent
        Call DataRefresh()
    End Sub


    Private Sub cmdAddOnPage_Click(sender As Object, e As EventArgs) Handles cmdAddOnPage.Click
        Dim n As Integer
        Dim sName As String
        Dim sCaption As String
        Dim iEditTypeID As Integer
        Dim iMaxLength As Integer
        Dim sQTable As String
        Dim sDefault As String
        Dim iSelectedRows As Integer = tgData.SelectedRows.Count
        Dim iWidth As Integer

        ' With no selected rows, not even the start and end events are raised.
        If iSelectedRows = 0 Then Exit Sub
        Dim iTopStart As Integer = Val_integer(txtStartTop.Text)
        Dim iLeftStart As Integer = Val_integer(txtStartLeft.Text)
        Dim iSpace As Integer = Val_integer(txtSpace.Text)
        Dim intXColumn As Integer = Val_integer(txtXColumn.Text)
        Dim iElementoTop As Integer
        Dim iElementoLeft As Integer
        '
        iElementoTop = iTopStart
        iElementoLeft = iLeftStart
        '
        ' Default iniziali
        '
        If iElementoTop <= 4 Then iElementoTop = 4
        If iElementoLeft <= 4 Then iElementoLeft = 4
        If iSpace < 6 Then iSpace = 26
        If intXColumn <= 1 Then intXColumn = 15
        '
        Cursor = Cursors.WaitCursor
        ' --- Inizio transazione
        RaiseEvent AddOnPage(1, "", "", 0, 0, "", "", 0, 0, 0)
        ' ---
        For n = 0 To iSelectedRows - 1
            '
            ' Se è multiplo l'indicatore intX deve tornare a 1 e cambio la riga
            '
            If (n + 1) Mod intXColumn = 0 Then
                iElementoLeft += 240
                iElementoTop = Math.Max(iTopStart, 4)
            End If
            Try
                ' Moving the bookmark to the selected row makes the Columns(...).Text reads below
                ' return that row's values.
                tgData.Bookmark = tgData.SelectedRows(n)
                '
                sName = CvStr(tgData.Columns("FieldName").Text)
                sCaption = CvStr(tgData.Columns("FieldCaption").Text)
                iEditTypeID = CvInt(tgData.Columns("FieldEditID").Text)
                iMaxLength = CvInt(tgData.Columns("FieldChars").Text)
                sQTable = CvStr(tgData.Columns("FieldQtScript").Text)
                sDefault = CvStr(tgData.Columns("FieldDefault").Text)
                iWidth = CvInt(tgData.Columns("FieldWidth").Text)
                ' A missing or non-positive width becomes 80.
                If iWidth <= 0 Then iWidth = 80
                '
                If Len(sQTable) <> 0 Then
                    'Default.ShowQT|My_tmpTable.FULLTEXT
                    '
                    TrimAllByRef(sQTable)
                    ' Only scripts starting with ShowQT keep a table name. For example, ShowQT
                    ' "Items" becomes Items once the keyword, the quotes and the spaces are
                    ' removed. Any other script is sent as an empty string.
                    If sQTable.StartsWith("ShowQT", StringComparison.CurrentCultureIgnoreCase) Then
                        sQTable = Replace(sQTable, "ShowQT", "")
                        sQTable = Replace(sQTable, """", "")
                        sQTable = sQTable.Trim
                    Else
                        sQTable = ""
                    End If
                End If
            '
            ' ==================================================
                RaiseEvent AddOnPage(0, sName, sCaption, iEditTypeID, iMaxLength, sQTable, sDefault, iElementoTop, iElementoLeft, iWidth)
                '
                iElementoTop += iSpace
                '
            Catch ex As Exception
                ' A failing row is reported and its top is not advanced, so the next field takes
                ' the same slot. The loop continues, and the end event is still raised.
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
            ' Fill opens and closes the connection itself. On failure the error is shown and the
            ' grid stays unbound.
            moDataAdapter.Fill(moDataTable)
            tgData.SetDataBinding(moDataTable, "", True)
            Call TgStyle(tgData)
        Catch ex As Exception
            Call ShowError(Me, ex.Message)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub tgData_FilterButtonClick(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles tgData.FilterButtonClick
        ' Clicking a column's filter button switches that column to a dropdown filter.
        e.Column.DataColumn.FilterDropdown = True
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Only a form shown non-modally disposes itself on close.
        If Me.Modal = False Then Me.Dispose()
    End Sub
End Class
