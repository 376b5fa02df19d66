' Lets the user design a TrueDBGrid layout tied to a form name, data index and custom database
' key, then store it as XML in a file or in the database. Go copies those keys into the form's
' text boxes, loads any stored XML into tgDesign and shows the form. The menu handler dispatches
' on the clicked item's tag. GridLayoutSave reads the keys back from the text boxes, so it depends
' on Go having filled them. mdFormInfo is the state shared by the thumbnail calls in Shown and
' FormClosed.
Imports System.IO
Imports System.Text
Imports C1.Win.C1TrueDBGrid
Imports BpEngine1
Partial Public Class frmDesignGrid
    ''' <summary>
    ''' Passed to AppThumbnailsAction both when the form is shown and when it is closed, starting
    ''' with the two keys it holds here.
    ''' </summary>
    Private mdFormInfo As New System.Collections.Specialized.StringDictionary From {{"ThumbnailID", ""}, {"ThumbnailTooltip", ""}}
    Friend Sub Go(piLayoutID As Integer, psFormName As String, piDataIndex As Integer, psDbCustom As String)
        Dim lsSystemName = CStr(AppInfoGet(AppInfoEnum.AppInstanceName, AppConvertAsEnum.String, ""))
        lblSystemCustom.Text = "SystemForm"
        txtHelp.Rtf = DbRead(Me, "dbo.[uspSystemText]", AppConvertAsEnum.String, lsSystemName, "Rtf11")
        Me.txtLayoutID.Text = piLayoutID.ToString
        Me.txtFormName.Text = psFormName
        Me.txtDataIndex.Text = piDataIndex.ToString
        Me.txtDbCustom.Text = psDbCustom
        ' Len returns a count, so a non-zero length counts as True; an empty or Nothing name skips
        ' the database read entirely.
        If Len(psFormName) Then
            Dim lsXml = CStr(DbRead(Me, "dbo.[uspSystemForm_XML_read]", AppConvertAsEnum.String, piLayoutID, psFormName, piDataIndex, psDbCustom))
            If Len(lsXml) Then
                Try
                    ' The XML string is turned into UTF-8 bytes because LoadLayout reads from a
                    ' stream; GridLayoutSave decodes with UTF-8 as well, so the two directions
                    ' match.
                    Using stream = New MemoryStream(Encoding.UTF8.GetBytes(lsXml))
                        tgDesign.LoadLayout(stream)
                    End Using
                Catch ex As Exception
                    ' A failed load is only reported; the form is still shown with the grid as it
                    ' stood before the load.
                    ShowError(Me, ex.Message)
                End Try
            End If
        End If
        ' Set after any load, so this value holds whatever the loaded layout contained.
        tgDesign.EmptyRows = True
        If tgDesign.Columns.Count = 0 Then tgDesign.Caption = "TrueDBGrid - agire sull'insieme Columns per disegnare la griglia"
        ' The property grid edits tgDesign directly, so changes made there are what gets saved.
        Me.propertyGrid1.SelectedObject = tgDesign
        MyBase.Show()
    End Sub
    Private Sub stripMenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles stripMenu.ItemClicked
        Dim lsTag As String
        Try
            ' CStr throws on a tag it cannot convert, and such a click is ignored.
            lsTag = CStr(e.ClickedItem.Tag)
        Catch ex As Exception
            Return
        End Try
        If String.IsNullOrEmpty(lsTag) Then Return
        ' Lowercasing makes the tag comparisons below case-insensitive.
        lsTag = lsTag.ToLower
        Try
            If lsTag = "fileopen" Then
                MessageSetParams("XML", "xml")
                Dim lsFileName = DialogFileOpen(Me, "File layout XML", "", ":#135#:File di layout (*.xml)|*.xml|Tutti i file (*.*)|*.*", "")
                If Len(lsFileName) Then
                    Try
                        ' ridisegno dato che prosegue il caricamento degli items..
                        tgDesign.SuspendLayout()
                        ' The grid is hidden while the layout loads; the Finally block shows it
                        ' again even when loading fails.
                        tgDesign.Visible = False
                        tgDesign.LoadLayout(lsFileName)
                        tgDesign.EmptyRows = True
                    Catch ex As Exception
                        ShowError(Me, ex.Message)
                    Finally
                        tgDesign.ResumeLayout()
                        tgDesign.Visible = True
                    End Try
                End If
            ElseIf lsTag = "filesave" Then
                Dim lsFileName = ""
                MessageSetParams("XML", "xml")
                lsFileName = DialogFileSave(Me, "File layout XML", "", ":#135#:File di layout (*.xml)|*.xml|Tutti i file (*.*)|*.*", "xml", "")
                ' A non-zero length counts as True, so an empty file name skips saving.
                If lsFileName.Length Then
                    Try
                        tgDesign.Visible = False
                        tgDesign.SaveLayout(lsFileName)
                    Catch ex As Exception
                        ShowError(Me, ex.Message)
                    Finally
                        tgDesign.Visible = True
                    End Try
                End If
            ElseIf lsTag = "systemformsave" Then
                GridLayoutSave()
            ElseIf lsTag = "customsave" Then
                GridLayoutSave(True)
            End If
        Catch ex As Exception
            ShowError(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when a form name exists, the user confirms, any overwrite is confirmed
    ''' and, for a standard save, DbExecute succeeds. For example, form "Orders", index 2, custom
    ''' "X" and LayoutID 0 build the tag "Orders/2/X - LAYOUT STANDARD (LayoutID = 0)".
    ''' </summary>
    Private Function GridLayoutSave(Optional pbCustom As Boolean = False) As Boolean
        Dim lbRit As Boolean = True
        Dim llLayoutID As Integer = CvInt(txtLayoutID.Text)
        Dim lsFormName As String = txtFormName.Text.Trim
        Dim liDataIndex As Integer = CvInt(txtDataIndex.Text)
        Dim lsDbCustom As String = txtDbCustom.Text.Trim
        lbRit = Len(lsFormName) > 0
        If Not lbRit Then ShowMessageOk(Me, ":#1138#:Manca il nome del modulo a cui il layout è associato.")
        If lbRit Then
            Dim lsFormNameTag = lsFormName & "/" & liDataIndex.ToString
            If Len(lsDbCustom) Then lsFormNameTag &= "/" & lsDbCustom
            If pbCustom Then
                lsFormNameTag &= " - NUOVO LAYOUT PERSONALIZZATO"
            Else
                If llLayoutID = 0 Then
                    lsFormNameTag &= " - LAYOUT STANDARD (LayoutID = 0)"
                Else
                    lsFormNameTag &= " - layout personalizzato - LayoutID " & llLayoutID.ToString
                End If
            End If
            MessageSetParams(lsFormNameTag)
            lbRit = MessageAsk(Me, ":#600#:Salvo questo layout per il modulo: ", lsFormNameTag)
            ' The existence check runs only for a standard save, since a custom save creates a new
            ' layout instead of overwriting one.
            If lbRit AndAlso Not pbCustom Then
                If DbRead(Me, "dbo.[uspSystemForm_XML_exist]", AppConvertAsEnum.Boolean, llLayoutID, lsFormName, liDataIndex, lsDbCustom) Then
                    lbRit = MessageAsk(Me, ":#601#:Esiste già un layout salvato per ", lsFormNameTag, ".|Il layout verrà sovrascritto.")
                End If
            End If
        End If
        ' The wait cursor is set even when the save was declined, and it is reset below on both
        ' paths.
        Cursor = Cursors.WaitCursor
        If lbRit Then
            Dim lsXml As String = ""
            Using stream = New MemoryStream()
                tgDesign.SaveLayout(stream)
                lsXml = Encoding.UTF8.GetString(stream.ToArray)
            End Using
            If pbCustom Then
                ' The ID returned for the new custom layout is written back to txtLayoutID, so a
                ' later standard save targets that layout.
                llLayoutID = DbRead(Me, "dbo.[uspSystemForm_XML_custom]", AppConvertAsEnum.Integer, lsFormName, liDataIndex, lsDbCustom, lsXml)
                txtLayoutID.Text = llLayoutID.ToString
            Else
                lbRit = DbExecute(Me, "dbo.[uspSystemForm_XML_save]", llLayoutID, lsFormName, liDataIndex, lsDbCustom, lsXml)
            End If
        End If
        Cursor = Cursors.Default
        Return lbRit
    End Function
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AppThumbnailsAction(AppThumbnailsActionEnum.Show, mdFormInfo, Me)
    End Sub
    ''' <summary>
    ''' When the window is minimized, it is hidden if thumbnails are visible and brought to the
    ''' front otherwise.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        '
        ' nascondo la finestra se minimizzata e richiesto
        '
        If WindowState = FormWindowState.Minimized Then
            '
            ' thumbnails
            '
            If App.ThumbnailsVisible Then
                MyBase.Visible = False
            Else
                MyBase.BringToFront()
            End If
        End If
    End Sub
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        AppThumbnailsAction(AppThumbnailsActionEnum.Hide, mdFormInfo, Me)
        ' Only modeless instances are disposed here; a modal form is left for its caller to
        ' dispose.
        If Not MyBase.Modal Then MyBase.Dispose()
    End Sub

End Class
