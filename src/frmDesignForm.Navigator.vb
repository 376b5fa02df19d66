' Handles the navigator layout being designed: creating an empty one, loading it from an XML file
' or a stored database layout, and saving it back to either place. Loading walks the XML in
' document order and keeps a stack of parent containers indexed by nesting level, so each control
' is attached to the container that encloses it. Saving writes a version marker comment and a
' LAYOUT root, then the navigator and each tab page. The database path passes through a temporary
' file. The file also keeps per-control edit info as pipe-separated strings in mdEditInfo, shown
' and edited in the tgEditInfo grid, and prepares lookup tables: editable property lists and one
' default instance per control type.
Imports System.Data.Common
Imports BpEngine1
Imports C1.Win.C1TrueDBGrid
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Partial Friend Class frmDesignForm
    Inherits Form

#Region " Dichiarazioni "

    ''' <summary>
    ''' Recreated empty at the start of every XML load in NavigatorXmlLoad.
    ''' </summary>
    Private mdControlsAnchored As Dictionary(Of Object, Integer)
    ''' <summary>
    ''' Maps a lower-cased type name to a freshly constructed instance of that type; the instance's
    ''' property values act as defaults for ControlPropertyValueDefault.
    ''' </summary>
    Private mdControlsForDefaults As Dictionary(Of String, Object)

#End Region


#Region " Properties Field Editor "
    ''' <summary>
    ''' Only column 0 (edit type) and column 3 (Quick-Table code) open a lookup dialog; a button
    ''' click in any other column does nothing.
    ''' </summary>
    Private Sub tgEditInfo_ButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles tgEditInfo.ButtonClick
        Dim iCol As Integer = e.ColIndex
        ' sender is declared as Object, so FocusedSplit is resolved by late binding at run time.
        Dim oColumn As C1.Win.C1TrueDBGrid.C1DataColumn = sender.FocusedSplit.DisplayColumns(iCol).DataColumn
        Dim sDataField As String = oColumn.DataField
        Dim sType As String = ""

        Select Case iCol
            Case 0 : sType = "SystemEditType"
            Case 3 : sType = "SystemQTable"
        End Select

        ' Len returns a number that is converted to Boolean, so any non-empty lookup type counts
        ' as True.
        If Len(sType) Then
            Dim sValue As String = oColumn.Text
            If CallBack_ShowModal(Me, sType, sValue, "", AppFormReturnAsEnum.ValueReturn, False, Nothing, Nothing, Nothing) Then
                ' The comparison ignores case, so picking the same value with different casing
                ' writes nothing. Otherwise the new value is stored and the row is persisted under
                ' the name held in column 4.
                If oColumn.Text.ToLower() <> App.ValueReturn.ToLower() Then
                    oColumn.Text = App.ValueReturn
                    tgEditInfo_Update(tgEditInfo.Columns(4).Text)
                    Return
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tips are given only for data rows; a negative row or a non-data row such as a filter bar
    ''' gets no tip.
    ''' </summary>
    Private Sub tgEditInfo_FetchCellTips(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellTipsEventArgs) Handles tgEditInfo.FetchCellTips
        Dim iRow As Integer = e.Row
        If iRow < 0 OrElse tgEditInfo.FocusedSplit.Rows(iRow).RowType <> RowTypeEnum.DataRow Then
            Return
        Else
            Try
                If e.Column Is Nothing Then Return
                Dim iCol As Integer = e.ColIndex
                Dim sTip As String = ""
                ' Column indexes follow the order of the table built in tgEditInfo_Fill: edit
                ' type, optional flag, default, Quick-Table code, name. Any other column gets an
                ' empty tip.
                Select Case iCol
                    Case 0 : sTip = "Codice del tipo di editing per il controllo dei valori digitati"
                    Case 1 : sTip = "Se selezionato indica che l'utente non è obbligato a digitare/scegliere un valore."
                    Case 2 : sTip = "Eventuale valore di default, può essere: valore fisso, %espressione, !store-procedure ({session} = numero di sessione)"
                    Case 3 : sTip = "Codice di modulo Quick-Table"
                    Case 4 : sTip = "Nome dell'elemento sul form"
                End Select
                e.CellTip = sTip
            Catch ex As Exception
            End Try
            Return
        End If
    End Sub

    ''' <summary>
    ''' Keeps the edit info of a control under its current name: a previous name moves its entry to
    ''' the current one, or drops it when there is no current name (a removal). Where the edit-info
    ''' grid exists it then shows the current control's entry: edit type, optional, default,
    ''' Quick-Table code, name.
    ''' </summary>
    Private Sub tgEditInfo_Fill(ByVal psName As String, ByVal psPreviousName As String)
        ' When edit info is off or not loaded, the rename bookkeeping below is skipped as well,
        ' not just the grid refresh.
        If Not mbEditInfoUse OrElse mdEditInfo Is Nothing Then Return

        ' Example: renaming "txtA" to "txtB" moves its string "T1|0|x|Q" to the key "txtB". With
        ' an empty psName the entry is simply dropped.
        If Len(psPreviousName) AndAlso mdEditInfo.ContainsKey(psPreviousName) Then
            Dim sInfo As String = mdEditInfo(psPreviousName)
            mdEditInfo.Remove(psPreviousName)
            If Len(psName) Then mdEditInfo(psName) = sInfo
        End If

        ' With no current name there is no entry to show, so the grid keeps whatever it last
        ' displayed.
        If tgEditInfo Is Nothing OrElse Len(psName) = 0 Then Return
        ' The appended "|||" guarantees at least four fields after the split. An empty string
        ' gives four empty fields, and "T1|1" becomes "T1|1|||", which splits into "T1", "1", "",
        ' "" and "". Items 0 to 3 therefore always exist.
        Dim sItems() As String = (CvStr(mdEditInfo(psName), False) & "|||").Split("|"c)
        Dim oTable As New DataTable
        For Each sColumn As String In {"EditType", "Optional", "Default", "QTable", "Name"}
            oTable.Columns.Add(sColumn)
        Next
        oTable.Rows.Add(sItems(0), sItems(1), sItems(2), sItems(3), psName)
        ' Rebinding to a new one-row table replaces whatever row the grid showed before.
        tgEditInfo.SetDataBinding(oTable, "", True)
    End Sub

    ''' <summary>Writes the edit-info grid's row back as the named control's edit info.</summary>
    Private Sub tgEditInfo_Update(ByVal psName As String)
        If Not mbEditInfoUse OrElse mdEditInfo Is Nothing OrElse tgEditInfo Is Nothing OrElse Len(psName) = 0 Then Return
        With tgEditInfo.Columns
            ' The fields are joined in the same order that tgEditInfo_Fill splits them. The name
            ' in column 4 is not stored because it is the dictionary key.
            mdEditInfo(psName) = .Item(0).Text & "|" & .Item(1).Text & "|" & .Item(2).Text & "|" & .Item(3).Text
        End With
    End Sub
#End Region


#Region " Property lists and defaults "
    ''' <summary>
    ''' Builds a case-insensitive map from item type to its property list. Spaces are removed and
    ''' commas are added at both ends, so "Text, Font" becomes ",Text,Font,". A whole name can then
    ''' be matched as ",Text," without also matching ",TextAlign,".
    ''' </summary>
    Private Sub PropertiesRW()
        Dim rsData As SqlDataReader = Nothing

        ' The map is rebuilt from scratch on every call. StringDictionary.Add throws if the
        ' procedure returns the same item type twice, ignoring case.
        mdPropertiesRW = New Specialized.StringDictionary
        Try
            If DbReaderOpen(rsData, AppDatabaseEnum.Main, "dbo.[uspSystemFormSaveXML]", False) Then
                Do While rsData.Read
                    With rsData
                        Dim key As String = CvStr(!ItemType.ToString(), False)
                        Dim value As String = CvStr(!ItemProperties.ToString(), False)
                        value = Replace(value, " ", "")
                        value = "," & value & ","
                        mdPropertiesRW.Add(key, value)
                    End With
                Loop
            End If
        Finally
            ' Runs even when Add throws, so the reader is closed before the exception leaves the
            ' method.
            DbReaderClose(rsData)
        End Try
    End Sub
    ''' <summary>
    ''' Keys are lower-cased and the Dictionary compares keys case-sensitively, so callers of
    ''' ControlPropertyValueDefault must pass the type name in lower case.
    ''' </summary>
    Private Sub ControlsForDefaults()
        Dim key As String

        If mdControlsForDefaults IsNot Nothing Then
            mdControlsForDefaults.Clear()
            mdControlsForDefaults = Nothing
        End If
        mdControlsForDefaults = New Dictionary(Of String, Object)

        With mdControlsForDefaults
            key = "DorvadexNavigator".ToLower
            .Add(key, New DorvadexNavigator)
            key = "DorvadexHeader".ToLower
            .Add(key, New DorvadexHeader)
            key = "DorvadexTextBox".ToLower
            .Add(key, New DorvadexTextBox)
            key = "DorvadexSplitContainer".ToLower
            .Add(key, New DorvadexSplitContainer)
            key = "TabPage".ToLower
            .Add(key, New System.Windows.Forms.TabPage)
            key = "GroupBox".ToLower
            .Add(key, New System.Windows.Forms.GroupBox)
            key = "Panel".ToLower
            .Add(key, New System.Windows.Forms.Panel)
            key = "Label".ToLower
            .Add(key, New System.Windows.Forms.Label)
            key = "LinkLabel".ToLower
            .Add(key, New System.Windows.Forms.LinkLabel)
            key = "CheckBox".ToLower
            .Add(key, New System.Windows.Forms.CheckBox)
            key = "RadioButton".ToLower
            .Add(key, New System.Windows.Forms.RadioButton)
            key = "Button".ToLower
            .Add(key, New System.Windows.Forms.Button)
            key = "PictureBox".ToLower
            .Add(key, New System.Windows.Forms.PictureBox)
            key = "DorvadexMonthCalendar".ToLower
            .Add(key, New DorvadexMonthCalendar)
        End With
    End Sub
    ''' <summary>
    ''' Reads the named property from the default instance of the given type and returns it as text.
    ''' It returns an empty string when the type is not a key, when the value is Nothing, or when
    ''' the type's converter cannot produce a string.
    ''' </summary>
    Private Function ControlPropertyValueDefault(ByVal psControlType As String, ByVal psPropertyName As String) As String
        Dim sVal As String = ""

        If mdControlsForDefaults.ContainsKey(psControlType) Then
            Dim oCtrl As Object = mdControlsForDefaults(psControlType)
            ' psPropertyName must name a public property of that type; otherwise GetProperty
            ' returns Nothing and the next line throws.
            Dim oProp As PropertyInfo = oCtrl.GetType.GetProperty(psPropertyName)
            Dim oVal As Object = oProp.GetValue(oCtrl, Nothing)
            If oVal IsNot Nothing Then
                Dim c As TypeConverter = TypeDescriptor.GetConverter(oProp.PropertyType)
                ' ConvertToInvariantString produces culture-independent text, so values such as
                ' sizes or colours read the same under any regional settings.
                If c.CanConvertTo(GetType(System.String)) Then sVal = c.ConvertToInvariantString(oVal)
            End If
        End If

        Return sVal
    End Function
#End Region

    ''' <summary>
    ''' Returns False without touching the design when MsgSave returns False. Otherwise it replaces
    ''' any existing navigator with a new one named "tabBack" holding one tab page, docked to fill
    ''' mDForm.
    ''' </summary>
    Private Function NavigatorNew() As Boolean
        Dim bRet As Boolean = True

        bRet = MsgSave()
        If bRet = False Then Return bRet

        Try
            If mNavigator IsNot Nothing Then
                ' The old navigator is removed through mDesigner, the same object that creates
                ' components here.
                mDesigner.DestroyComponent(mNavigator)
                mNavigator = Nothing
            End If
            mNavigator = CType(mDesigner.CreateComponent(GetType(DorvadexNavigator), "tabBack"), DorvadexNavigator)
            Dim oTab As TabPage = CType(mDesigner.CreateComponent(GetType(TabPage)), TabPage)
            ' A new page is captioned with the name it was created with.
            oTab.Text = oTab.Name
            With mNavigator
                .Parent = mDForm
                .Visible = True
                .Dock = DockStyle.Fill
                .TabPages.Add(oTab)
                ' A freshly built layout counts as unchanged, so no save prompt follows until the
                ' user edits it.
                mbChanged = False
            End With

        Catch exc As Exception
            bRet = False
            ShowError(Me, exc.Message)
        End Try

        Return bRet
    End Function

    Private Function NavigatorXmlLoad(pbUseFile As Boolean) As Boolean
        Dim bRet As Boolean = True
        Dim sFilename As String = ""
        Dim sXmlLayout As String = ""

        bRet = MsgSave()
        If bRet Then
            If pbUseFile Then
                MessageSetParams("XML", "xml")
                sFilename = DialogFileOpen(Me, "File layout XML", "", ":#135#:File xml (*.xml)|*.xml|Tutti i file (*.*)|*.*", "")
                ' An empty filename means the dialog was cancelled; the method then returns False
                ' without changing the current layout.
                bRet = Len(sFilename) > 0
            Else
                Dim sFormName As String = txtFormName.Text.Trim
                Dim iDataIndex As Integer = CvInt(txtDataIndex.Text)
                Dim iLayoutID As Integer = CvInt(txtLayoutID.Text)
                Dim sDbCustom As String = txtDbCustom.Text.Trim
                ' Only the form name is required. DataIndex and LayoutID are converted with CvInt
                ' whatever the boxes hold.
                bRet = Len(sFormName) > 0
                If bRet Then
                    sXmlLayout = CStr(DbRead(Me, "dbo.[uspSystemForm_XML_read]", AppConvertAsEnum.ToString, iLayoutID, sFormName, iDataIndex, sDbCustom))
                    bRet = Len(sXmlLayout) > 0
                    If bRet = False Then
                        MessageSetParams(sFormName)
                        ShowMessageOk(Me, ":#1125#:Non trovo il layout in formato XML per costruire la scheda.  (codice ", sFormName, ")")
                    End If
                Else
                    ShowMessageOk(Me, ":#1126#:E' necessario indicare nome, indice e lingua del modulo nelle apposite caselle.")
                End If
            End If
        End If

        ' The wait cursor is set on every path; it is reset to the default at the end whether or
        ' not loading succeeded.
        Me.Cursor = Cursors.WaitCursor

        If bRet Then
            ' The marker is the comment that NavigatorXmlSave writes. For file loads sXmlLayout
            ' stays empty, so mbIsFormV2 is always False there.
            mbIsFormV2 = sXmlLayout.Contains("<!--DorvadexFormatV2-->")
            Try
                If mNavigator IsNot Nothing Then
                    mDesigner.DestroyComponent(mNavigator)
                    mNavigator = Nothing
                End If
                mNavigator = CType(mDesigner.CreateComponent(GetType(DorvadexNavigator), "tabBack"), DorvadexNavigator)

            Catch exc As Exception
                bRet = False
                ShowError(Me, exc.Message)
            End Try
        End If

        If bRet Then
            Dim oXmlDoc As XmlDocument = Nothing
            Try
                oXmlDoc = New XmlDocument
                If pbUseFile Then
                    oXmlDoc.Load(sFilename)
                Else
                    oXmlDoc.LoadXml(sXmlLayout)
                End If
            Catch exc As Exception
                bRet = False
                ShowError(Me, exc.Message)
            End Try

            If bRet Then
                Dim sNodeName As String
                Dim sControlType As String
                ' oParents is the container stack with 20 slots. Level 0 is the navigator, and
                ' each TP--, GB-- or PN-- element pushes one level. Nesting deeper than 19 raises
                ' an index error that the per-node handler reports.
                Dim oParents(19) As Object
                Dim oItem As Object
                Dim iLevel As Integer = 0

                If mdControlsAnchored IsNot Nothing Then
                    mdControlsAnchored.Clear()
                    mdControlsAnchored = Nothing
                End If
                mdControlsAnchored = New Dictionary(Of Object, Integer)

                oParents(iLevel) = mNavigator
                mNavigator.Visible = False
                ' Existing pages are removed so that only the pages read from the XML remain.
                mNavigator.TabPages.Clear()

                Dim oReader As XmlNodeReader = New XmlNodeReader(oXmlDoc)
                While oReader.Read()
                    sNodeName = oReader.Name.ToUpper
                    Try
                        If oReader.NodeType = XmlNodeType.Element Then
                            ' The prefix of the element name decides the control kind: TC-- is the
                            ' navigator itself, TP-- a page, GB-- a group box, PN-- a panel, and
                            ' EL-- a leaf control whose type comes from its TypeName attribute.
                            If sNodeName.StartsWith("TC--") Then
                                Try
                                    oItem = ControlXmlRead("Navigator", mDForm, oReader)
                                Catch ex As Exception
                                    ' If reading the navigator with the "Navigator" type fails,
                                    ' the same node is retried with a second type name.
                                    oItem = ControlXmlRead("KryptonNavigator", mDForm, oReader)
                                End Try
                                oParents(iLevel) = mNavigator
                            ElseIf sNodeName.StartsWith("TP--") Then
                                ' Pages are always attached to mNavigator, whatever the current
                                ' level.
                                oItem = ControlXmlRead("Page", mNavigator, oReader)
                                iLevel += 1
                                oParents(iLevel) = oItem
                            ElseIf sNodeName.StartsWith("GB--") Then
                                oItem = ControlXmlRead("GroupBox", oParents(iLevel), oReader)
                                iLevel += 1
                                oParents(iLevel) = oItem
                            ElseIf sNodeName.StartsWith("PN--") Then
                                oItem = ControlXmlRead("Panel", oParents(iLevel), oReader)
                                iLevel += 1
                                oParents(iLevel) = oItem
                            ElseIf sNodeName.StartsWith("EL--") Then
                                sControlType = oReader.GetAttribute("TypeName")
                                oItem = ControlXmlRead(sControlType, oParents(iLevel), oReader)
                            ElseIf sNodeName = "OnContainer".ToUpper Then
                            End If
                        Else
                            ' Only non-element nodes named OnContainer, that is end tags, pop a
                            ' level. A self-closing <OnContainer/> gives no end tag and would not
                            ' pop. Text and whitespace nodes have other names and are ignored.
                            If sNodeName = "OnContainer".ToUpper Then
                                iLevel -= 1
                            End If
                        End If

                    Catch ex As Exception
                        ' Errors mentioning "statecommon" are ignored silently; any other error is
                        ' shown. In both cases the loop goes on with the next node, so one bad
                        ' control does not stop the load.
                        If ex.Message.ToLower.Contains("statecommon") = False Then ShowError(Me, ex.Message)
                    End Try
                End While

                ' The design form is resized so its client area matches the loaded navigator.
                mDForm.ClientSize = mNavigator.Size
                If mNavigator IsNot Nothing Then
                    mNavigator.SelectedIndex = 0
                    mNavigator.Visible = True
                End If

                mbChanged = False
            End If
        End If

        Me.Cursor = Cursors.Default
        Return bRet
    End Function

    ''' <summary>
    ''' With pbCustom set, a new custom layout is created and its LayoutID is returned by the
    ''' database. Otherwise the layout under the current LayoutID is overwritten, where 0 means the
    ''' standard system layout, after confirming with the user if one already exists.
    ''' </summary>
    Private Function NavigatorXmlSave(pbUseFile As Boolean, Optional pbCustom As Boolean = False) As Boolean
        Dim bRet As Boolean = True
        Dim sFilename As String = ""
        Dim sFormName As String = txtFormName.Text.Trim
        Dim sDataIndex As String = txtDataIndex.Text.Trim
        Dim sLayoutCustom As String = txtDbCustom.Text.Trim
        Dim iDataIndex As Integer = CvInt(sDataIndex)
        Dim iLayoutID As Integer = CvInt(txtLayoutID.Text)
        Dim sText As String

        If pbUseFile Then
            MessageSetParams("XML", "xml")
            sFilename = DialogFileSave(Me, "File layout XML", "", ":#135#:File xml (*.xml)|*.xml|Tutti i file (*.*)|*.*", "xml", "")
            bRet = Len(sFilename) > 0
        Else
            bRet = Len(sFormName) > 0
            If bRet Then
                ' DataIndex is validated as numeric only on the database path; file saves skip all
                ' of these checks.
                bRet = IsNumeric(sDataIndex)
                If bRet = False Then ShowMessageOk(Me, ":#1127#:L'indice del set di dati (DataIndex) deve essere numerico.")
            Else
                ShowMessageOk(Me, ":#1128#:Manca il codice del modulo (FormName)")
            End If
            If bRet Then
                If pbCustom Then
                    bRet = Len(sFormName) > 0
                    If bRet = False Then ShowMessageOk(Me, ":#1129#:Manca il nome del modulo a cui associare il nuovo layout personalizzato.")
                ElseIf iLayoutID = 0 Then
                    bRet = Len(sFormName) > 0
                    If bRet = False Then ShowMessageOk(Me, ":#1130#:E' necessario indicare nome del modulo e la lingua per i layout standard di sistema.")
                Else
                    bRet = Len(sFormName) > 0
                    If bRet = False Then ShowMessageOk(Me, ":#1131#:Manca il nome del modulo a cui il layout è associato.")
                End If
            End If
            If bRet Then
                ' Example: FormName "ORD", DataIndex "1", custom "X" and LayoutID 0 give "ORD/1/X
                ' - LAYOUT STANDARD (LayoutID = 0)" in the confirmation prompt.
                sText = sFormName & "/" & sDataIndex
                If Len(sLayoutCustom) Then
                    sText &= "/" & sLayoutCustom
                End If
                If pbCustom Then
                    sText &= " - NUOVO LAYOUT PERSONALIZZATO"
                ElseIf iLayoutID = 0 Then
                    sText &= " - LAYOUT STANDARD (LayoutID = 0)"
                Else
                    sText &= " - layout personalizzato - LayoutID " & iLayoutID.ToString
                End If

                MessageSetParams(sText)
                bRet = ShowMessage(Me, AppMessageStyleEnum.YesNo, ":#600#:Salvo questo layout per il modulo: ", sText)
                If bRet AndAlso pbCustom = False Then
                    ' The existence check runs only when overwriting, because a custom save always
                    ' creates a new layout.
                    Dim bExist As Boolean = CBool(DbRead(Me, "dbo.[uspSystemForm_XML_exist]", AppConvertAsEnum.Boolean, iLayoutID, sFormName, iDataIndex, sLayoutCustom))
                    If bExist Then
                        bRet = ShowMessage(Me, AppMessageStyleEnum.YesNo, ":#601#:Esiste già un layout salvato per ", sText, ".|Il layout verrà sovrascritto.")
                    End If
                End If
            End If

            ' The database path also writes to disk first: the XML goes to a temporary file whose
            ' text is then read back and sent to the procedure.
            If bRet Then sFilename = My.Computer.FileSystem.GetTempFileName
        End If

        Me.Cursor = Cursors.WaitCursor
        If bRet Then
            Dim oStream As FileStream = New FileStream(sFilename, FileMode.Create, FileAccess.Write)
            Dim oWriter As XmlTextWriter = New XmlTextWriter(oStream, System.Text.Encoding.UTF8)
            ' Reset to 0 before ControlXmlWrite runs.
            miControlID = 0
            With oWriter
                .Formatting = Formatting.Indented
                .WriteStartDocument(True)
                ' NavigatorXmlLoad looks for this marker to set mbIsFormV2.
                .WriteComment("DorvadexFormatV2")
                .WriteStartElement("LAYOUT")
            End With

            ' The navigator is written first with False, then each page with True, matching the
            ' TC-- then TP-- order the loader expects.
            ControlXmlWrite(mNavigator, oWriter, False)

            For Each oPage As TabPage In mNavigator.TabPages
                ' Each page is selected before it is written, so the last page is left selected
                ' once the save finishes.
                mNavigator.SelectedTab = oPage
                ControlXmlWrite(oPage, oWriter, True)
            Next

            With oWriter
                .WriteEndElement()
                .WriteEndDocument()
                ' Closing the writer flushes the XML before the stream itself is closed and
                ' disposed.
                .Close()
            End With
            oStream.Close()
            oStream.Dispose()
            ' Cleared as soon as the XML has been written, before the database step runs.
            mbChanged = False

            If pbUseFile = False Then
                Dim sXmlLayout As String = My.Computer.FileSystem.ReadAllText(sFilename)
                If pbCustom Then
                    ' The new LayoutID is shown in txtLayoutID, so a later non-custom save targets
                    ' this layout.
                    iLayoutID = CInt(DbRead(Me, "dbo.[uspSystemForm_XML_custom]", AppConvertAsEnum.ToInteger, sFormName, iDataIndex, sLayoutCustom, sXmlLayout))
                    txtLayoutID.Text = iLayoutID.ToString
                Else
                    bRet = DbExecute(Me, "dbo.[uspSystemForm_XML_save]", iLayoutID, sFormName, iDataIndex, sLayoutCustom, sXmlLayout)
                End If
                ' Only the temporary file of the database path is deleted; a user-chosen file is
                ' kept.
                My.Computer.FileSystem.DeleteFile(sFilename)
            End If
        End If

        Me.Cursor = Cursors.Default
        Return bRet
    End Function

End Class
