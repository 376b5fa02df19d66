' Turns a form under design into XML, runs the designer's delete, copy and paste commands, writes
' script text from the designed layout, and handles the form's show, resize and close events.
' ControlXmlWrite calls itself down the control tree and uses the shared counter miControlID and
' the whitelist mdPropertiesRW. ControlPaste uses that same whitelist to copy properties onto new
' designer components. The copy buffer App.ObjectCopyPaste is filled by ControlCopy and read by
' ControlPaste, and mbCopyPasteIsCut decides whether a paste also destroys the source components.
' Both script builders put their text in shared slot 0 before asking CallBack_ScriptCommand to
' open the script editor.
#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Text.RegularExpressions
Imports C1.Win.C1TrueDBGrid
Imports BpEngine1

#End Region

Partial Friend Class frmDesignForm
   Inherits Form

#Region "Declarations"

#Region "Strutture dati"

   ''' <summary>
   ''' Handed unchanged to CallBack_ThumbnailsManage, both when the form is shown and after it
   ''' closes.
   ''' </summary>
   Private mdFormInfo As System.Collections.Specialized.StringDictionary

#End Region

#End Region

#Region "Metodi Informazioni Controllo"

   ''' <summary>
   ''' Writes one XML element for a control and then, if asked, its children. A property becomes an
   ''' attribute only when it passes the type's whitelist, can be turned into a string, and differs
   ''' from its default. Children go into an "OnContainer" element placed after the control's own
   ''' element, not inside it.
   ''' </summary>
   Private Sub ControlXmlWrite(ByRef poControl As Control, _
                               ByRef poWriter As Xml.XmlTextWriter, _
                               ByVal pbWriteChildren As Boolean)
      Dim vValue As Object
      Dim loProperty As System.Reflection.PropertyInfo
      Dim loTypeConverter As TypeConverter
      Dim lsValue$
      Dim lsValueDefault$
      Dim lsPropertiesRW$
      Dim lsFind$
      Dim lsProperty$
      Dim loControl As Control
      Dim lsTagName$
      Dim lsControlName$
      Dim lsControlType$
      Dim lsControlTypeL$
      Dim lbPropertyRW As Boolean
      Dim lbPropertyIsValued As Boolean
      Dim lbCheckValued As Boolean = False
      Dim loHashProperties As New System.Collections.Specialized.StringCollection

      'Identifico tipo controllo
      lsTagName = ""
      ' TabPage is tested before Panel because TabPage derives from Panel, so swapping them would
      ' tag every page "PN--". Scroll bars get no tag, so nothing is written for them, and their
      ' children are skipped too.
      If TypeOf poControl Is DorvadexNavigator Then
         lsTagName = "TC--"
      ElseIf TypeOf poControl Is TabPage Then
         lsTagName = "TP--"
      ElseIf TypeOf poControl Is GroupBox Then
         lsTagName = "GB--"
      ElseIf TypeOf poControl Is Panel Then
         lsTagName = "PN--"
      ElseIf TypeOf poControl Is HScrollBar OrElse TypeOf poControl Is VScrollBar Then
         'Escludo i contenitori della form
      Else
         lsTagName = "EL--"
      End If

      ' miControlID is shared by every recursive call, so tags are numbered across the whole tree:
      ' the third control written as a Panel gets "PN--0003". Nothing here resets the counter.
      If Len(lsTagName) Then
         'aggiorno parametro esterno
         miControlID += 1
         lsTagName &= Format(miControlID, "0000")
         poWriter.WriteStartElement(lsTagName)
         lsControlType = poControl.GetType.Name
         lsControlTypeL = lsControlType.ToLower
         ' For radio buttons and check boxes, the Tag is written as a "CheckValue" attribute in
         ' place of a plain Tag attribute.
         If lsControlTypeL = "radiobutton" OrElse _
             lsControlTypeL = "checkbox" Then
            lbCheckValued = True
         ElseIf lsControlTypeL = "picturebox" Then
            ' This changes the live PictureBox, copying its Tag into ImageLocation so that the
            ' property loop below writes the path out.
            CType(poControl, PictureBox).ImageLocation = CStr(poControl.Tag)
         End If

         'scrivo proprietà obbligatorie
         poWriter.WriteAttributeString("TypeName", lsControlType)
         ' loHashProperties holds the attribute names already written. A name that reflection
         ' returns more than once is written only the first time, which avoids a repeated
         ' attribute on the same element.
         loHashProperties.Add("TypeName")

         'scrivo nome del controllo
         lsControlName = poControl.Name
         poWriter.WriteAttributeString("Name", lsControlName)
         loHashProperties.Add("Name")

         'scrivo le proprietà del controllo looggabili
         For Each loProperty In poControl.GetType.GetProperties
            ' Each property has its own Try, so a getter or converter that throws drops only that
            ' one attribute.
            Try
               If loProperty.CanRead Then
                  lsProperty = loProperty.Name
                  If lbCheckValued AndAlso lsProperty.ToLower = "tag" Then
                     poWriter.WriteAttributeString("CheckValue", CvStr(poControl.Tag, False))
                  Else
                     'verifico se le proprietà di questo tipo di controllo possono essere scritte 
                     lsPropertiesRW = ""
                     lbPropertyRW = True
                     ' A whitelist entry is a comma-wrapped list compared without regard to case.
                     ' With ",Text,Left,Top," the property Text is written and Width is not. If
                     ' the type has no entry, or its list is empty, every readable property is a
                     ' candidate.
                     If mdPropertiesRW.ContainsKey(lsControlType) Then
                        lsPropertiesRW = mdPropertiesRW(lsControlType)
                        If Len(lsPropertiesRW) Then
                           lsFind = "," & lsProperty & ","
                           lbPropertyRW = InStr(lsPropertiesRW, lsFind, CompareMethod.Text) > 0
                        End If
                     End If
                     If lbPropertyRW Then
                        vValue = loProperty.GetValue(poControl, Nothing)
                        If vValue IsNot Nothing Then
                           ' ConvertToInvariantString keeps numbers and sizes in a form that does
                           ' not depend on the user's culture.
                           loTypeConverter = TypeDescriptor.GetConverter(loProperty.PropertyType)
                           If loTypeConverter.CanConvertTo(GetType(String)) Then
                              If Not loHashProperties.Contains(lsProperty) Then
                                 loHashProperties.Add(lsProperty)
                                 'trasformo il valore della proprietà in stringa
                                 lsValue = loTypeConverter.ConvertToInvariantString(vValue)
                                 lbPropertyIsValued = True
                                 ' TabIndex is always written. Every other property is written
                                 ' only when its string differs from ControlPropertyValueDefault,
                                 ' so an unchanged default adds no attribute.
                                 Select Case lsProperty.ToLower
                                    Case "tabindex"
                                       'gestiti a parte
                                    Case Else
                                       lsValueDefault = ControlPropertyValueDefault(lsControlTypeL, lsProperty)
                                       lbPropertyIsValued = lsValue <> lsValueDefault
                                 End Select
                                 If lbPropertyIsValued Then
                                    poWriter.WriteAttributeString(lsProperty, lsValue)
                                 End If
                              End If
                           End If
                        End If
                     End If
                  End If
               End If
            Catch ex As Exception
            End Try
         Next

         ' Edit information is stored by control name and added only when mbEditInfoUse is on.
         If mbEditInfoUse AndAlso mdEditInfo.ContainsKey(lsControlName) Then
            poWriter.WriteAttributeString("EditInfo", mdEditInfo.Item(lsControlName))
         End If

         ' The control's element is closed before its children are visited, so the OnContainer
         ' element ends up as its next sibling.
         poWriter.WriteEndElement()

         ' The children of a DorvadexHeader are never written.
         If lsControlTypeL = "wcsheader" OrElse lsControlTypeL = "dorvadexheader" Then
            pbWriteChildren = False
         End If

         'verifico se procedere con i figli
         If pbWriteChildren Then
            'la ricerca dei figli dipende dal tipo controllo
            If poControl.Controls.Count Then
               lsTagName = "OnContainer"
               poWriter.WriteStartElement(lsTagName)
               For Each loControl In poControl.Controls
                  ControlXmlWrite(loControl, poWriter, pbWriteChildren)
               Next
               poWriter.WriteEndElement()
            ElseIf lsControlTypeL = "groupbox" OrElse lsControlTypeL = "panel" Then
               'scrivo figlio inesistente, necessario per ricostruire il parent del controllo
               lsTagName = "OnContainer"
               poWriter.WriteStartElement(lsTagName)
               loControl = New Label
               With loControl
                  .Name = Guid.NewGuid.ToString
                  .Top = 15
                  .Left = 15
                  .Text = "dummy-placeholder"
               End With
               ControlXmlWrite(loControl, poWriter, pbWriteChildren)
               poWriter.WriteEndElement()
            End If
         End If

      End If

   End Sub

#End Region

#Region "Metodi Clipboard"

   ''' <summary>
   ''' Deletes the current designer selection. The checks run only when exactly one item is
   ''' selected: the navigator itself cannot be deleted, and a TabPage needs the user's confirmation
   ''' and at least two pages. A selection of several items goes straight to Delete.
   ''' </summary>
   Private Sub ControlRemove()
      Dim lbRemoveOk As Boolean = True
      Dim lsel As ISelectionService
      Dim lnCount%

      lsel = CType(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)
      lnCount = lsel.SelectionCount
      If lnCount = 1 Then
         Try
            ' If reading the selected object throws, the deletion is refused.
            lbRemoveOk = Not TypeOf propertyGrid1.SelectedObject Is DorvadexNavigator
            If Not lbRemoveOk Then ShowMessageOk(Me, ":#1132#:Il contenitore primario non può essere eliminato.")
         Catch ex As Exception
            lbRemoveOk = False
         End Try
         ' The page count is checked only after the user has said yes, so the refusal message
         ' follows the confirmation.
         If lbRemoveOk AndAlso TypeOf propertyGrid1.SelectedObject Is TabPage Then
            lbRemoveOk = ShowMessage(Me, AppMessageStyleEnum.btnYesNo, ":#602#:Elimino l'intera pagina?")
            If lbRemoveOk Then
               lbRemoveOk = mNavigator.TabPages.Count > 1
               If Not lbRemoveOk Then ShowMessageOk(Me, ":#1133#:Il contenitore primario deve contenere " & _
                                                        "almeno una pagina, questa pagina non può essere eliminata.")
            End If
         End If
      End If

      If Not lbRemoveOk Then Return

      menuService.GlobalInvoke(StandardCommands.Delete)
      ' When one item was selected and the property grid then shows a GroupBox, Delete is invoked
      ' a second time, and any error from that second call is ignored.
      If lnCount = 1 AndAlso TypeOf propertyGrid1.SelectedObject Is GroupBox Then
         Try
            menuService.GlobalInvoke(StandardCommands.Delete)
         Catch
         End Try
      End If

   End Sub

   ''' <summary>
   ''' Puts references to the selected components into the shared buffer; no copies are made here.
   ''' An empty selection returns early and leaves the previous buffer as it was.
   ''' </summary>
   Private Sub ControlCopy()
      Dim lsel As ISelectionService
      Dim lnCount%

      lsel = CType(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)
      lnCount = lsel.SelectionCount
      If lnCount = 0 Then Return
      ' The array is sized to the selection count, so its upper bound is count minus one.
      App.ObjectCopyPaste = New Object(lnCount - 1) {}
      lsel.GetSelectedComponents.CopyTo(CType(App.ObjectCopyPaste, Object()), 0)

   End Sub

   ''' <summary>
   ''' Creates a new designer component for each buffered object, copies its whitelisted properties,
   ''' and places it on the selected tab page. On a cut it also destroys the source. At the end it
   ''' selects everything it pasted.
   ''' </summary>
   Private Sub ControlPaste()
      ' The buffer must already hold an Object array. An empty array has an upper bound of -1 and
      ' only clears the cut flag; a buffer of three items gives 2.
      Dim lnLast% = CType(App.ObjectCopyPaste, Object()).GetUpperBound(0)

      If lnLast = -1 Then
         mbCopyPasteIsCut = False
         Return
      End If
      If mNavigator.SelectedTab Is Nothing Then
         ShowMessageOk(Me, ":#1134#:Selezionare la pagina su cui incollare gli elementi copiati.")
         Return
      End If

      Dim loControl As Object = Nothing
      Dim loControlCopy As Object = Nothing
      Dim lsControlName$
      Dim lsControlType$
      Dim lsPropertyName$
      Dim lsProperties$
      Dim lsFind$
      Dim lbFound As Boolean
      Dim lxValue As Object
      Dim lxProperty As Reflection.PropertyInfo
      Dim lxPropertyToSet As Reflection.PropertyInfo
      Dim loColl As New Collection

      For i% = 0 To lnLast
         loControl = CType(App.ObjectCopyPaste, Object())(i)
         If loControl Is Nothing Then Continue For
         'Elaboro Control
         lsControlType = loControl.GetType.Name
         lsControlName = loControl.Name
         ' The name is made unique by adding suffixes until it is free: if "Text1" and
         ' "Text1_copy" both exist, the copy is named "Text1_copy_copy".
         Do While mdControls.ContainsKey(lsControlName)
            lsControlName &= "_copy"
         Loop
         loControlCopy = mDesigner.CreateComponent(loControl.GetType, lsControlName)
         If loControlCopy Is Nothing Then Continue For
         'imposto proprietà
         For Each lxProperty In loControl.GetType.GetProperties
            Try
               If lxProperty.CanRead Then
                  lsPropertyName = lxProperty.Name
                  'verifico se le proprietà di questo tipo di controllo possono essere scritte 
                  lbFound = True
                  If mdPropertiesRW.ContainsKey(lsControlType) Then
                     lsProperties = mdPropertiesRW(lsControlType)
                     If Len(lsProperties) Then
                        lsFind = "," & lsPropertyName & ","
                        lbFound = InStr(lsProperties, lsFind, CompareMethod.Text) > 0
                     End If
                  End If
                  If lbFound Then
                     'ok trovato, ora valorizzo
                     lxValue = lxProperty.GetValue(loControl, Nothing)
                     If lxValue IsNot Nothing Then
                        'write Value
                        If lsPropertyName.ToLower <> "name" Then
                           ' The copy has the same runtime type, so the lookup normally finds the
                           ' property. A lookup that throws, for example on an ambiguous name, is
                           ' swallowed by the Try.
                           lxPropertyToSet = loControlCopy.GetType.GetProperty(lsPropertyName)
                           If lxPropertyToSet.CanWrite Then
                              lxPropertyToSet.SetValue(loControlCopy, lxValue, Nothing)
                           End If
                        End If
                     End If
                  End If
               End If
            Catch
            End Try
         Next

         ' These are late-bound calls on Object. Every paste lands on the selected tab page
         ' whatever its original container was, moved 8 pixels right and down so it does not
         ' exactly cover its source.
         With loControlCopy
            .Visible = True
            .Parent = mNavigator.SelectedTab
            .Top += 8
            .Left += 8
            .BringToFront()
         End With

         ' On a cut the source is destroyed. The copy takes back the source's name only if
         ' mdControls no longer holds that name afterwards; otherwise it keeps its "_copy" name.
         If mbCopyPasteIsCut Then
            lsControlName = loControl.Name
            mDesigner.DestroyComponent(loControl)
            If Not mdControls.ContainsKey(lsControlName) Then
               CType(loControlCopy, IComponent).Site.Name = lsControlName
            End If
         End If

         loColl.Add(loControlCopy)

      Next

      ' Errors from selecting the pasted components are ignored, so the paste itself still stands.
      Try
         CType(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService).SetSelectedComponents(loColl)
      Catch ex As Exception
      End Try

      ' Only the cut flag is cleared. The buffer keeps its contents, so the same items can be
      ' pasted again.
      mbCopyPasteIsCut = False

   End Sub


#End Region

#Region "Metodi Salvataggio"

#Region "Metodi Script"

   ''' <summary>
   ''' Builds a DialogForm script from the controls on the first tab page. A first pass checks the
   ''' names and sorts text boxes and check boxes by where they sit. A second pass turns each one
   ''' into a "title|format|S|default" parameter, joined as continued string lines.
   ''' </summary>
   Private Sub ScriptDialogForm()

      If mNavigator IsNot Nothing Then
         If mNavigator.TabPages.Count Then
            Me.Cursor = Cursors.WaitCursor
            Dim loControl As Object
            Dim lsControlName$
            Dim lnNum% = 0
            Dim lsOrd$ = ""
            Dim lsCh$ = ""
            Dim lsScript$ = ""
            Dim lsQT$ = """"
            Dim lsData$ = ""
            Dim lsIntesta$ = ""
            Dim lsGuide$ = ""
            Dim lsParam$ = ""
            Dim lsTitle$ = ""
            Dim lsTypeLabel$ = ""
            Dim lsDefault$ = ""
            Dim lsComboValues$ = ""
            Dim loLabel As Label = Nothing
            Dim loTextBox As DorvadexTextBox = Nothing
            Dim loCheckbox As CheckBox = Nothing
            ' Only the first tab page is read; controls on any other page never reach the script.
            Dim loTab1 As TabPage = mNavigator.TabPages.Item(0)
            Dim loHash As New SortedList(Of String, Object)
            Dim lsStartDelimitator$ = "<"
            Dim lsEndDelimitator$ = ">"
            Dim loTrack As Object = Nothing

            'loop in all'elenco controlli presenti in Tab1
            For Each loControl In loTab1.Controls
               If TypeOf loControl Is DorvadexTextBox Then
                  loTextBox = CType(loControl, DorvadexTextBox)
                  ' The key is top then left, each padded to six digits, so the SortedList runs
                  ' top to bottom and then left to right. Top 40 and Left 120 give
                  ' "E000040000120". Two controls at exactly the same place give the same key, and
                  ' Add raises an exception.
                  lsOrd = "E" & Format(loTextBox.Top, "000000") & Format(loTextBox.Left, "000000")
                  ' Removing every non-digit leaves the numeric suffix: "L_Item21" becomes "21". A
                  ' name with no digits only produces a warning, and the control is still added.
                  lsCh = Regex.Replace(loControl.Name, "\D", "")
                  If IsNumeric(lsCh) = False Then
                     ShowMessageOk(Me, ":#1135#:" & _
                                       "I nomi di Label e TextBox " & _
                                       "devono avere un suffisso numerico " & _
                                       "che ne identifichi la relazione " & _
                                       "(ad esempio: Label1-Text1, L_Item21 - Item21)")
                  End If
                  loHash.Add(lsOrd, loTextBox)
               ElseIf TypeOf loControl Is CheckBox Then
                  loCheckbox = CType(loControl, CheckBox)
                  lsOrd = "E" & Format(loCheckbox.Top, "000000") & Format(loCheckbox.Left, "000000")
                  loHash.Add(lsOrd, loCheckbox)
               ElseIf TypeOf loControl Is Label Then
                  lsCh = Regex.Replace(loControl.Name, "\D", "")
                  If IsNumeric(lsCh) = False Then
                     ShowMessageOk(Me, ":#1135#:" & _
                                       "I nomi di Label e TextBox " & _
                                       "devono avere un suffisso numerico " & _
                                       "che ne identifichi la relazione " & _
                                       "(ad esempio: Label1-Text1, L_Item21 - Item21)")
                  End If
               Else
                  ' Any other control type gets an incompatibility message, and the loop goes on.
                  MessageSetParams(New String() {CStr(loControl.name)})
                  ShowMessageOk(Me, ":#1136#:L'elemento ", CStr(loControl.name), " non è compatibile con DialogForm()")
               End If
            Next

            lnNum = 0
            For Each loControl In loHash.Values
               lsControlName = loControl.name
               If TypeOf loControl Is DorvadexTextBox Then
                  'TextBox
                  loTextBox = CType(loControl, DorvadexTextBox)
                  ' The label chosen is the first one, in Controls order, whose name ends with the
                  ' text box's digits. "Item21" pairs with "L_Item21", but a "Label121" met
                  ' earlier would also match.
                  lsCh = Regex.Replace(lsControlName, "\D", "")
                  loLabel = Nothing
                  If Len(lsCh) Then
                     For Each loTrack In loTab1.Controls
                        'cerco la label
                        If TypeOf loTrack Is Label AndAlso CType(loTrack, Label).Name.EndsWith(lsCh) Then
                           loLabel = CType(loTrack, Label)
                           Exit For
                        End If
                     Next
                  End If
                  lnNum += 1
                  lsTitle = ""
                  lsDefault = ""
                  If loLabel IsNot Nothing Then
                     ' The title carries the label's position with zero width and height: "Name
                     ' <12, 40, 0, 0>".
                     lsTitle = loLabel.Text & " " & _
                               lsStartDelimitator & loLabel.Left.ToString & ", " & _
                                                    loLabel.Top.ToString & ", 0, 0" & lsEndDelimitator
                  End If

                  ' The Tag holds a format code, optionally followed by "[" and combo values. A
                  ' "[" is added first so that Split always has a second item: a Tag of "10"
                  ' becomes "10[", giving format "10" and no combo values.
                  lsTypeLabel = CvStr(loTextBox.Tag, False)
                  lsTypeLabel &= "["
                  lsComboValues = lsTypeLabel.Split(New Char() {"["c})(1).Trim
                  lsTypeLabel = lsTypeLabel.Split(New Char() {"["c})(0).Trim
                  ' A password character takes precedence over read-only; either one replaces the
                  ' format code taken from the Tag.
                  If loTextBox.PasswordChar <> vbNullChar Then
                     lsTypeLabel = "*"
                  ElseIf loTextBox.ReadOnly Then
                     lsTypeLabel = "R"
                  End If
                  lsDefault = loTextBox.Text.Trim
                  ' Default designer text such as "DorvadexTextBox1" is not carried over as a
                  ' default value.
                  If lsDefault.ToLower.TrimEnd("0123456789".ToCharArray).EndsWith("textbox") Then lsDefault = ""
                  lsGuide = lsTypeLabel & " " & _
                            lsStartDelimitator & loTextBox.Left.ToString & ", " & _
                                                 loTextBox.Top.ToString & ", " & _
                                                 loTextBox.Width.ToString & ", " & _
                                                 loTextBox.Height.ToString & lsEndDelimitator
                  If Len(lsComboValues) Then
                     lsComboValues = " [" & lsComboValues & "]"
                  End If
                  ' The default value and the combo values come last. Trim removes the trailing
                  ' space when both are empty.
                  lsParam = lsTitle & "|" & lsGuide & "|S|" & lsDefault & " " & lsComboValues
                  lsParam = lsParam.Trim
                  ' The first parameter is a plain quoted string. Each later one is joined with a
                  ' line continuation, and its quoted text begins with "§ ", so the generated
                  ' sParams$ is one concatenated string.
                  If lnNum = 1 Then
                     lsData = lsData & lsQT & lsParam & lsQT
                  Else
                     lsData = lsData & " & _" & vbCrLf & vbTab & _
                              lsQT & "§ " & lsParam & lsQT
                  End If
               ElseIf TypeOf loControl Is CheckBox Then
                  'Checkbox
                  loCheckbox = CType(loControl, CheckBox)
                  lnNum += 1
                  lsTitle = loCheckbox.Text
                  lsTypeLabel = "B"
                  ' A check box always uses format "B", and its default is "1" or "0" depending on
                  ' whether it is checked.
                  lsDefault = IIf(loCheckbox.Checked, "1", "0")
                  lsGuide = lsTypeLabel & " " & _
                            lsStartDelimitator & loCheckbox.Left.ToString & ", " & _
                                                 loCheckbox.Top.ToString & ", " & _
                                                 loCheckbox.Width.ToString & ", " & _
                                                 loCheckbox.Height.ToString & lsEndDelimitator
                  lsParam = lsTitle & "|" & lsGuide & "|S|" & lsDefault
                  lsParam = lsParam.Trim
                  If lnNum = 1 Then
                     lsData = lsData & lsQT & lsParam & lsQT
                  Else
                     lsData = lsData & " & _" & vbCrLf & vbTab & _
                              lsQT & "§ " & lsParam & lsQT
                  End If
               End If
            Next

            ' The caption line carries the size of mDForm, not the size of this designer window.
            lsIntesta = "intestazione § help " & lsStartDelimitator & _
                     mDForm.Width.ToString & ", " & _
                     mDForm.Height.ToString & lsEndDelimitator
            lsScript = _
               "<script>" & _
               "Dim sCaption$ = " & lsQT & lsIntesta & lsQT & vbCrLf & _
               "Dim sParams$ = " & vbTab & lsData & vbCrLf & vbCrLf & _
               "' sCaption$: intestazione § help <formWidth, formHeight>" & vbCrLf & _
               "' Param1-N: descrizione <left, top, width, height>| formato <left, top, width, height>| opzionale | valore [codice QT]" & vbCrLf & _
               "' Formato: # numero (##0.00), D data,  B CheckBox, * password, R read-only, nn = testo di nn caratteri"
            ' TrimAllByRef is applied to the header and parameter block only; the DialogForm call
            ' block added after it is not passed through it.
            TrimAllByRef(lsScript)
            lsScript = lsScript & vbCrLf & vbCrLf & _
               "If DialogForm(sCaption$, sParams$) Then" & vbCrLf & _
               "" & vbTab & "' print ReturnGet(0)" & vbCrLf & _
               "" & vbTab & "' print ReturnGet(1)" & vbCrLf & _
               "" & vbTab & "' print ReturnGet(2)" & vbCrLf & _
               "End If" & vbCrLf
            ' The script must be in shared slot 0 before the callback opens the script editor.
            AppSharedSet(0, lsScript)
            Me.Cursor = Cursors.Default
            'Pubblico il form direttamente nella work area attiva
            CallBack_ScriptCommand(Me, AppScriptCommandEventEnum.EditScript, "(scripteditor)")
         End If
      End If

   End Sub

   ''' <summary>
   ''' Builds a script skeleton for every control in mdControls except the skipped container and
   ''' decorative types. It writes three sections, each in key order: the control names as comments,
   ''' a Dim loaded through ValueGet, and a ValueSet call.
   ''' </summary>
   Private Sub ScriptText()
      Dim lsQT$ = """"
      Dim lsHead$
      Dim lsItem$
      Dim loControl As Object
      Dim lsControlType$
      ' Each type name is wrapped in commas before it is searched for, so only whole names match:
      ' ",Label," is skipped, while a name that merely contains "Label" is not.
      Dim lsTypesSkipped$ = ",Form,DorvadexNavigator,TabPage,Button,Label,DorvadexHeader,"
      Dim lsScript$

      If mNavigator Is Nothing OrElse _
            mNavigator.TabPages.Count = 0 Then Return

      Me.Cursor = Cursors.WaitCursor

      lsHead = "<script>Dim iDataIndex = 0" & vbCrLf & _
               "Dim sValue$"

      lsScript = lsHead & vbCrLf & vbCrLf & _
                 "'-------- Names"

      'Info Names() 
      For Each lsItem In mdControls.Keys
         loControl = mdControls(lsItem)
         lsControlType = "," & loControl.GetType.Name & ","
         ' InStr returns a position, and any nonzero position counts as True, which skips the
         ' control.
         If InStr(lsTypesSkipped, lsControlType, CompareMethod.Text) Then
            Continue For
         End If
         lsScript &= vbCrLf & "' " & lsItem
      Next

      'Info Dim - ValueGet
      lsScript &= vbCrLf & vbCrLf & _
                  "'-------- Dim - ValueGet()"
      For Each lsItem In mdControls.Keys
         loControl = mdControls(lsItem)
         lsControlType = "," & loControl.GetType.Name & ","
         If InStr(lsTypesSkipped, lsControlType, CompareMethod.Text) Then
            Continue For
         End If
         ' A control named "Item21" produces: Dim sItem21$ = ValueGet("Item21", iDataIndex).
         lsScript &= vbCrLf & _
                     "Dim s" & lsItem & "$ = ValueGet(" & lsQT & lsItem & lsQT & ", iDataIndex)"
      Next

      'Info ValueSet
      lsScript &= vbCrLf & vbCrLf & _
                  "'-------- ValueSet()"
      For Each lsItem In mdControls.Keys
         loControl = mdControls(lsItem)
         lsControlType = "," & loControl.GetType.Name & ","
         If InStr(lsTypesSkipped, lsControlType, CompareMethod.Text) Then
            Continue For
         End If
         lsScript &= vbCrLf & _
                     "ValueSet(" & lsQT & lsItem & lsQT & ", s" & lsItem & "$, iDataIndex)"
      Next

      AppSharedSet(0, lsScript)
      Me.Cursor = Cursors.Default
      'Pubblico il form direttamente nella work area attiva
      CallBack_ScriptCommand(Me, AppScriptCommandEventEnum.EditScript, "(scripteditor)")

   End Sub

#End Region

#Region "Metodi Check Save State"

   ''' <summary>
   ''' Returns True when there are no unsaved changes, or when the user agrees to lose them; used to
   ''' decide whether closing goes ahead.
   ''' </summary>
   Private Function MsgSave() As Boolean
      Dim lbOk As Boolean = True

      'Verifico se ci sono variazioni effettuate e non salvate
      If mbChanged Then
         lbOk = ShowMessage(Me, AppMessageStyleEnum.btnYesNo, _
                            ":#605#:" & _
                            "Il layout corrente non è stato salvato, " & _
                            "rispondendo Ok le modifiche apportate andranno perse.")
      End If

      Return lbOk

   End Function

#End Region

#End Region

#Region "Eventi"

#Region "Gestione Form"

   ''' <summary>
   ''' Puts back the anchors that were stored per control in mdControlsAnchored, using late binding.
   ''' The dictionary is then cleared and set to Nothing, so a later Shown event skips this step.
   ''' Any error while restoring is ignored.
   ''' </summary>
   Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
      Dim loCtl As Object

      Try
         'ripristino ancoraggi ai controlli a fine disegno
         If mdControlsAnchored IsNot Nothing Then
            For Each loCtl In mdControlsAnchored.Keys
               loCtl.anchor = mdControlsAnchored.Item(loCtl)
            Next
            mdControlsAnchored.Clear()
            mdControlsAnchored = Nothing
         End If
      Catch ex As Exception
      End Try

      'Invio al gestore la richiesta di thumbnail per la disposizione sotto il FORM attivo
      CallBack_ThumbnailsManage(AppThumbnailsActionEnum.FormResizedByThumbnails, mdFormInfo, Me, 0)

      Me.Refresh()

   End Sub

   ''' <summary>
   ''' A minimized designer is hidden while thumbnails are visible; otherwise it is brought to the
   ''' front.
   ''' </summary>
   Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
      If Me.WindowState = FormWindowState.Minimized Then
         If App.ThumbnailsVisible Then
            Me.Visible = False
         Else
            Me.BringToFront()
         End If
      End If
   End Sub

   ''' <summary>
   ''' Closing is cancelled whenever MsgSave returns False.
   ''' </summary>
   Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      e.Cancel = Not MsgSave()
   End Sub

   ''' <summary>
   ''' Tells the thumbnail manager that the form closed, then closes and disposes mDesignByMeta,
   ''' ignoring any error.
   ''' </summary>
   Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      'Invio al gestore la richiesta di thumbnail per la disposizione sotto il FORM attivo
      CallBack_ThumbnailsManage(AppThumbnailsActionEnum.FormClosed, mdFormInfo, Me, 0)

      Try
         mDesignByMeta.Close()
         mDesignByMeta.Dispose()
      Catch ex As Exception
      End Try

      ' The form disposes itself only when it was not shown modally; a modal instance is left for
      ' the code that showed it.
      If Not MyBase.Modal Then MyBase.Dispose()

   End Sub

#End Region

#End Region

End Class
