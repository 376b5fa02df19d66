' Lets the user design and save form layouts: it opens a grid or form designer over the main
' window, shows a control's properties in a grid dialog, and exports a navigator and its tab pages
' to an XML layout file. DialogFormLayoutSave resets the shared fields that ControlLayoutWrite
' then reads, and it reloads the per-type property lists with ControlsPropertiesRW before it
' writes. ControlLayoutWrite walks the control tree recursively and gives each element a running
' number. MainFormClosing stops the main window from closing while a designer it owns refuses to
' close on Mono.
Imports BpEngine1.AppConst
Imports BpEngine1.AppEnum
Imports BpEngine1.Glb
Public Class GalbeZa

    Enum LayoutTypeEnum
        '
        Unknown
        GridLayout
        FormLayout

    End Enum

    Private Shared meFormType As BpEngine1.AppFormTypeEnum
    Private Shared miControlID As Integer = 0
    Private Shared mdPropertiesRW As Specialized.StringDictionary
    Private Shared mdEditInfo As Specialized.StringDictionary

    '--------------------------------------------------------------------------------------
    Public Shared Sub DialogDesign(ByRef poOwnerForm As Form, _
                                    ByVal peLayoutType As LayoutTypeEnum, _
                                    ByVal piLayoutID As Integer, _
                                    ByVal psFormName As String, _
                                    ByVal piDataIndex As Integer, _
                                    ByVal psDbCustom As String, _
                                    ByRef poKNavigatorForSize As DorvadexNavigator _
                                    )
        '
        Dim iLayoutType As Integer
        '
        If peLayoutType = LayoutTypeEnum.Unknown Then
            ' The stored procedure returns the layout type as an integer, which is matched against
            ' the implicit enum values (Unknown 0, GridLayout 1, FormLayout 2). A result of 2
            ' selects the form designer. Any other value leaves the type Unknown and falls through
            ' to the message branch.
            iLayoutType = CInt(BpEngine1.DbRead(poOwnerForm, "dbo.[uspSystemFormLayout_type]", BpEngine1.AppConvertAsEnum.cvInteger, _
                                    piLayoutID, psFormName, piDataIndex, psDbCustom))
            If iLayoutType = LayoutTypeEnum.GridLayout Then
                peLayoutType = LayoutTypeEnum.GridLayout
            ElseIf iLayoutType = LayoutTypeEnum.FormLayout Then
                peLayoutType = LayoutTypeEnum.FormLayout
            End If
        End If
        '
        RemoveHandler BpEngine1.App.MainForm.FormClosing, AddressOf MainFormClosing
        ' Removing the handler before adding it keeps exactly one subscription, no matter how many
        ' times DialogDesign runs.
        AddHandler BpEngine1.App.MainForm.FormClosing, AddressOf MainFormClosing
        Select Case peLayoutType
            Case LayoutTypeEnum.GridLayout 'bGrid = True
                Dim newdialog = New frmDesignGrid
                With newdialog
                    .Owner = BpEngine1.App.MainForm
                    .StartPosition = FormStartPosition.Manual
                    .Top = 0
                    .Left = 0
                    .Width = BpEngine1.App.MainForm.Width - 60
                    ' Both designers open at the top-left corner, slightly smaller than the main
                    ' window. For a 1280x800 main window the designer is 1220x620.
                    .Height = BpEngine1.App.MainForm.Height - 180
                    .Go(piLayoutID, psFormName, piDataIndex, psDbCustom)
                End With
            Case LayoutTypeEnum.FormLayout 'bGrid = False
                Dim newdialog = New frmDesignForm
                With newdialog
                    .Owner = BpEngine1.App.MainForm
                    .StartPosition = FormStartPosition.Manual
                    .Top = 0
                    .Left = 0
                    .Width = BpEngine1.App.MainForm.Width - 60
                    .Height = BpEngine1.App.MainForm.Height - 180
                    ' The two Go methods take the layout ID in different positions: first for the
                    ' grid designer, last for the form designer.
                    .Go(psFormName, piDataIndex, psDbCustom, piLayoutID)
                End With
            Case LayoutTypeEnum.Unknown
                BpEngine1.ShowMessageOk(poOwnerForm, ":#1115#:Il formato XML del layout non è riconducibile ad uno dei formati di layout gestiti dall'applicazione.")
        End Select
        '
    End Sub

    ''' <summary>
    ''' Windows Forms closes the designers that the main window owns when it closes, and a designer
    ''' that stays open keeps it open; Mono doesn't, and ends the process disposing them on its
    ''' finalizer thread.
    ''' </summary>
    Private Shared Sub MainFormClosing(sender As Object, e As FormClosingEventArgs)
        ' When not on Mono, the handler does nothing and the standard owner and owned-form closing
        ' behaviour applies.
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        For Each oOwned As Form In CType(sender, Form).OwnedForms.Where(Function(f) f.Visible)
            oOwned.Close()
            ' A designer that cancels its own closing stays undisposed, so the main window's close
            ' is cancelled and the remaining owned forms are left untouched.
            If Not oOwned.IsDisposed Then e.Cancel = True : Return
        Next
    End Sub

    '--------------------------------------------------------------------------------------
    Public Shared Sub DialogDesignObject(ByRef poOwnerForm As Form, _
                                         ByRef poGrid As DorvadexGrid)
        ' The calls with True and then False bracket the modal property dialog, so any change here
        ' should keep both around it.
        BpEngine1.TgColumnsDefaultTagCopy(poGrid, True)
        Using dialog = New frmDesignObject
            ' Go shows the dialog modally, so Close and the disposal by Using run only after the
            ' user dismisses it.
            dialog.Go(poOwnerForm, poGrid)
            dialog.Close()
        End Using
        BpEngine1.TgColumnsDefaultTagCopy(poGrid, False)
    End Sub

    '---------------------------------------------------------------------------------------------------
    Public Shared Function DialogFormLayoutSave( _
                   ByRef poOwnerForm As Form, _
                   ByVal peFormType As BpEngine1.AppFormTypeEnum, _
                   ByRef poKNavigatorForSize As DorvadexNavigator, _
                   Optional ByVal pdEditInfo As Specialized.StringDictionary = Nothing _
                   ) As Boolean
        '
        Dim bOk As Boolean = True
        Dim sLayoutFileName As String = ""
        Dim stW As IO.FileStream
        Dim xmlW As Xml.XmlTextWriter
        Dim oTab As TabPage
        '
        BpEngine1.MessageSetParams("XML", "xml")
        sLayoutFileName = BpEngine1.DialogFileSave(poOwnerForm, "File layout XML", "", _
                                                   ":#135#:File xml (*.xml)|*.xml|Tutti i file (*.*)|*.*", "xml", "")
        ' An empty path means the save dialog was cancelled, so the function returns False without
        ' creating a file.
        bOk = (Len(sLayoutFileName) > 0)
        If bOk Then
            '
            stW = New IO.FileStream(sLayoutFileName, IO.FileMode.Create, IO.FileAccess.Write)
            xmlW = New Xml.XmlTextWriter(stW, System.Text.Encoding.UTF8)
            Try
                ' ControlLayoutWrite reads the property lists, the form type and the edit info
                ' from shared fields, so they must be set before any element is written. Resetting
                ' the counter makes element numbers start at 0001 in every file.
                ControlsPropertiesRW()
                miControlID = 0
                meFormType = peFormType
                mdEditInfo = pdEditInfo
                '
                With xmlW
                    .Formatting = Xml.Formatting.Indented
                    .WriteStartDocument(True)
                    .WriteStartElement("LAYOUT")
                    '
                    ControlLayoutWrite(poKNavigatorForSize, xmlW, False)
                    '
                    For Each oTab In poKNavigatorForSize.TabPages
                        ' Each tab is selected while it is written, and the last tab stays
                        ' selected afterwards.
                        poKNavigatorForSize.SelectedTab = oTab
                        ControlLayoutWrite(oTab, xmlW, True)
                    Next
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            Finally
                ' The Finally block closes the file even when writing throws.
                stW.Close()
                stW.Dispose()
            End Try
        End If
        '
        Return bOk
        '
    End Function

    '------------------------------------------------------------------------------------------------
    Private Shared Sub ControlLayoutWrite(ByRef poControl As Control, _
                                        ByRef poWriter As Xml.XmlTextWriter, _
                                        ByVal pbWriteChildren As Boolean _
                                        )
        '
        Dim oProprieta As System.Reflection.PropertyInfo
        Dim oConverter As System.ComponentModel.TypeConverter
        Dim oControlChild As Control
        '
        Dim oValue As Object
        Dim sValue As String
        Dim sPropName As String
        Dim sLayProp As String
        Dim sSearchKey As String
        Dim sTypeName As String
        Dim sItemName As String
        Dim bIsRW As Boolean
        Dim bIsRadioCheck As Boolean = False
        Dim dWrittenAttributes As Specialized.StringCollection
        '
        dWrittenAttributes = New Specialized.StringCollection
        '
        miControlID = miControlID + 1
        If TypeOf poControl Is DorvadexNavigator Then
            sSearchKey = "TC--"  'TabControl
        ElseIf TypeOf poControl Is TabPage Then
            sSearchKey = "TP--"  'TabPage
        ElseIf TypeOf poControl Is GroupBox Then
            sSearchKey = "GB--"  'GroupBox
        Else
            sSearchKey = "EL--"  'Controllo generico
        End If
        ' The prefix shows the control kind and the number is padded to four digits, so the fifth
        ' control, if it is a GroupBox, becomes GB--0005.
        sSearchKey = sSearchKey & Format(miControlID, "0000")
        poWriter.WriteStartElement(sSearchKey)
        '
        sTypeName = poControl.GetType.Name
        Select Case sTypeName.ToLower
            Case "radiobutton", "checkbox"
                bIsRadioCheck = True
            Case "picturebox"
                Dim pic As PictureBox = poControl
                Dim sTagItemValue As String = BpEngine1.EditParItemGet(BpEngine1.CvStr(pic.Tag), BpEngine1.AppEditParItemEnum.igPictureBox)
                ' The image path stored in the Tag is copied into ImageLocation so that this
                ' property carries the value when it is exported.
                pic.ImageLocation = sTagItemValue
        End Select
        '
        poWriter.WriteAttributeString("TypeName", sTypeName)
        ' TypeName and Name are recorded as written so that the loop below cannot emit a second
        ' Name attribute from the Name property.
        dWrittenAttributes.Add("TypeName")
        '
        sItemName = poControl.Name
        poWriter.WriteAttributeString("Name", sItemName)
        dWrittenAttributes.Add("Name")
        '
        For Each oProprieta In poControl.GetType.GetProperties
            '
            Try
                '
                If oProprieta.CanRead Then
                    sPropName = oProprieta.Name
                    If bIsRadioCheck AndAlso sPropName.ToLower = "tag" Then
                        Dim sTag As String = BpEngine1.CvStr(poControl.Tag)
                        Dim sCheckValue As String = BpEngine1.EditParItemGet(sTag, BpEngine1.AppEditParItemEnum.igSpecial1)
                        Dim sUncheckValue As String = BpEngine1.EditParItemGet(sTag, BpEngine1.AppEditParItemEnum.igSpecial2)
                        ' The Tag of a radio button or check box becomes a CheckValue attribute.
                        ' Check and uncheck values S and N give "S/N", and an empty uncheck value
                        ' gives just "S".
                        If Len(sUncheckValue) Then
                            sLayProp = sCheckValue & "/" & sUncheckValue
                        Else
                            sLayProp = sCheckValue
                        End If
                        poWriter.WriteAttributeString("CheckValue", sLayProp)
                    Else
                        sSearchKey = ""
                        bIsRW = True
                        ' A type with a non-empty list exports only the listed properties, while a
                        ' type with no entry or an empty list exports every readable property.
                        ' Wrapping the name in commas matches whole names case-insensitively, so
                        ' ",Text," is found in ",Text,Width," but ",Tex," is not.
                        If mdPropertiesRW.ContainsKey(sTypeName) Then
                            sSearchKey = mdPropertiesRW.Item(sTypeName)
                            If Len(sSearchKey) Then
                                sLayProp = "," & sPropName & ","
                                bIsRW = (InStr(sSearchKey, sLayProp, CompareMethod.Text) > 0)
                            End If
                        End If
                        '
                        If bIsRW Then
                            'è una proprietà da memorizzare nel layout
                            oValue = oProprieta.GetValue(poControl, Nothing)
                            If oValue IsNot Nothing Then
                                oConverter = System.ComponentModel.TypeDescriptor.GetConverter(oProprieta.PropertyType)
                                ' Null values and properties whose converter cannot produce a
                                ' string are skipped, and a name already written is never emitted
                                ' twice within one element.
                                If oConverter.CanConvertTo(GetType(String)) AndAlso Not dWrittenAttributes.Contains(sPropName) Then
                                    dWrittenAttributes.Add(sPropName)
                                    ' The invariant culture keeps numbers and sizes readable
                                    ' whatever the machine's regional settings are.
                                    sValue = oConverter.ConvertToInvariantString(oValue)
                                    ' Any exception raised while reading or converting one
                                    ' property is caught below, so that property is left out and
                                    ' the rest are still exported.
                                    poWriter.WriteAttributeString(sPropName, sValue)
                                End If
                            End If
                        End If
                        '
                    End If
                    '
                End If
                '
            Catch ex As Exception

            End Try
            '
        Next
        '
        If meFormType = BpEngine1.AppFormTypeEnum.cvFunc_MODIFICA_DATI AndAlso mdEditInfo.ContainsKey(sItemName) Then
            ' Edit info is added only for the data-editing form type, looked up by the control's
            ' name.
            poWriter.WriteAttributeString("EditInfo", mdEditInfo(sItemName))
        End If
        '
        poWriter.WriteEndElement()
        '
        If pbWriteChildren AndAlso poControl.Controls.Count Then
            sSearchKey = "OnContainer"
            poWriter.WriteStartElement(sSearchKey)
            For Each oControlChild In poControl.Controls
                ControlLayoutWrite(oControlChild, poWriter, pbWriteChildren)
            Next
            poWriter.WriteEndElement()
        End If
        '
    End Sub

    '-----------------------------------------------------------------------------------
    Private Shared Sub ControlsPropertiesRW()
        '
        Dim rsData As Data.SqlClient.SqlDataReader = Nothing
        '
        mdPropertiesRW = New Specialized.StringDictionary
        '
        Try
            If BpEngine1.DbReaderOpen(rsData, BpEngine1.AppDatabaseEnum.cvMest, "dbo.[uspSystemFormSaveXML]", False) Then
                While rsData.Read
                    Dim sFieldName As String = BpEngine1.CvStr(rsData("ItemType").ToString)
                    Dim sFormProperties As String = BpEngine1.CvStr(rsData("ItemProperties").ToString)
                    sFormProperties = Replace(sFormProperties, " ", "")
                    sFormProperties = "," & sFormProperties & ","
                    ' Spaces are removed and the list is wrapped in commas, so "Text, Width" is
                    ' stored as ",Text,Width,". StringDictionary keys are case-insensitive, and a
                    ' repeated ItemType makes Add throw, which ends the export.
                    mdPropertiesRW.Add(sFieldName, sFormProperties)
                End While
            End If
        Finally
            BpEngine1.DbReaderClose(rsData)
        End Try
    End Sub

End Class
