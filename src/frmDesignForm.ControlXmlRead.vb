' Builds one designer-hosted control from the attributes of the reader's current XML element.
' First it collects the attributes, filtered per type by mdPropertiesRW, keeping each name once in
' document order. Then the lowercased type name picks the control: mDesigner creates it, or
' mNavigator is reused for navigator-like names. Finally it applies the stored attributes in
' order. A few names are handled specially, Anchor is deferred to mdControlsAnchored, and the rest
' are set through reflection and a TypeConverter; for non-V2 forms, per-type styling is reapplied
' after each of these.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms


Imports BpEngine1

Partial Friend Class frmDesignForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one control from the attributes of the reader's current element and returns it. For
    ''' any type name not listed below nothing is built and Nothing is returned.
    ''' </summary>
    Private Function ControlXmlRead(psTypeName As String,
                                    ByRef poParent As Object,
                                    ByRef poReader As Xml.XmlNodeReader)

        Dim liInd As Integer
        Dim lsPropertyName As String
        Dim lsValue As String
        Dim lsPropRW As String
        Dim lbOk As Boolean
        Dim lsTemp As String
        Dim loValue As Object
        Dim lo As Object = Nothing
        Dim ldDataControl As New Specialized.StringDictionary
        Dim loPropInfo As Reflection.PropertyInfo
        Dim loTypeConverter As TypeConverter
        Dim lsAttributeOrder As New System.Text.StringBuilder


        'legge tutti gli attributi della property ritenuta valida
        For liInd = 0 To poReader.AttributeCount - 1
            poReader.MoveToAttribute(liInd)
            lsPropertyName = poReader.Name
            ' The typename attribute is never applied as a property.
            If lsPropertyName.ToLower = "typename" Then Continue For

            lsPropRW = "" : lbOk = True
            ' When mdPropertiesRW has a non-empty list for the type, only attributes named in it
            ' pass. The test is case-insensitive, and wrapping the name in commas stops partial
            ' matches: "Text" does not match ",TextAlign,". The first and last names in the list
            ' match only if the list itself starts and ends with a comma.
            If mdPropertiesRW.ContainsKey(psTypeName) Then
                lsPropRW = mdPropertiesRW(psTypeName)
                If Len(lsPropRW) <> 0 Then
                    'se sono definite solo certe property del controllo
                    lsTemp = "," + lsPropertyName + ","
                    lbOk = InStr(lsPropRW, lsTemp, CompareMethod.Text) > 0
                End If
            End If

            If lbOk = False Then Continue For


            ' StringDictionary keys are case-insensitive, so if two attributes differ only in
            ' case, the first one wins. lsAttributeOrder records document order because the
            ' dictionary's enumeration order is not guaranteed.
            If ldDataControl.ContainsKey(lsPropertyName) = False Then
                'recupera il valore dell'attributo
                lsValue = poReader.GetAttribute(liInd)
                ldDataControl.Add(lsPropertyName, lsValue)
                lsAttributeOrder.Append(",")
                lsAttributeOrder.Append(lsPropertyName)
            End If
        Next

        '----------------------------------------------------
        If ldDataControl.ContainsKey("name") Then
            lsTemp = ldDataControl("name")
            If mbIsFormV2 = False Then
                ' Every "krypton" is removed, ignoring case, so "kryptonLabel1" becomes "Label1";
                ' this stripped name is used for creation and for edit info.
                lsTemp = Replace(lsTemp, "krypton", "", 1, -1, CompareMethod.Text) 'si toglie il prefisso non piu' valido al nome del controllo krypton
            End If
        Else
            lsTemp = ""
        End If

        'per i tipi istanziabili
        psTypeName = psTypeName.ToLower
        Select Case psTypeName
            Case "wcsnavigator", "navigator", "kryptonnavigator", "tabcontrol"
                ' Navigator types create nothing: the existing mNavigator is reparented and docked
                ' to fill its parent.
                lo = mNavigator
                lo.Parent = poParent
                lo.Dock = DockStyle.Fill

            Case "tabpage", "page"
                ' Tab pages go straight into mNavigator's TabPages, so they depend on mNavigator
                ' being set up.
                lo = mDesigner.CreateComponent(GetType(TabPage), lsTemp)
                mNavigator.TabPages.Add(lo)


            Case "wcsheader", "kryptonheader", "dorvadexheader" : lo = mDesigner.CreateComponent(GetType(DORVADEX.DorvadexHeader), lsTemp)
            Case "groupbox" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.GroupBox), lsTemp)
            Case "panel", "kryptonpanel" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.Panel), lsTemp)
            Case "label", "kryptonlabel" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.Label), lsTemp)
            Case "linklabel", "kryptonlinklabel" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.LinkLabel), lsTemp)
            Case "wcstextbox", "textbox", "kryptontextbox", "dorvadextextbox" : lo = mDesigner.CreateComponent(GetType(DORVADEX.DorvadexTextBox), lsTemp)
            Case "combobox", "kryptoncombobox" : lo = mDesigner.CreateComponent(GetType(DORVADEX.DorvadexTextBox), lsTemp)
            Case "checkbox", "kryptoncheckbox" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.CheckBox), lsTemp)
            Case "radiobutton", "kryptonradiobutton" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.RadioButton), lsTemp)
            Case "button", "kryptonbutton" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.Button), lsTemp)
            Case "picturebox" : lo = mDesigner.CreateComponent(GetType(System.Windows.Forms.PictureBox), lsTemp)
            Case "wcsmonthcalendar", "dorvadexmonthcalendar" : lo = mDesigner.CreateComponent(GetType(DORVADEX.DorvadexMonthCalendar), lsTemp)
        End Select
        ' Unknown type names produce no control and apply no attributes.
        If lo Is Nothing Then Return Nothing

        Dim lsNameXml = lsTemp
        ' Under a DorvadexNavigator the Parent is not assigned here.
        If TypeOf poParent Is DorvadexNavigator = False Then
            lo.Parent = poParent
        End If

        ' Mid drops the leading comma. With no stored attributes the loop still runs once, with an
        ' empty name.
        For Each lsPropertyName In Mid(lsAttributeOrder.ToString, 2).Split(",")

            ' The name was already used when creating the control.
            If lsPropertyName.ToLower = "name" Then Continue For

            lsValue = ldDataControl(lsPropertyName)

            Try
                ' Both checkvalue and imagelocation write Tag, so whichever comes later in the
                ' element wins.
                If lsPropertyName.ToLower = "checkvalue" Then
                    lo.Tag = lsValue
                ElseIf lsPropertyName.ToLower = "imagelocation" Then
                    lo.Tag = lsValue
                    lo.ImageLocation = ""
                    lo.ErrorImage = Nothing
                    If Len(lsValue) Then
                        ' A value containing a backslash is a file path, with {PathServer}
                        ' expanded; any other value is a media store key.
                        If lsValue.Contains("\") Then
                            lsValue = Replace(lsValue, "{PathServer}", AppInfoGet(AppInfoEnum.PathServer, AppConvertAsEnum.AsString, ""), 1, -1, CompareMethod.Text)
                            lo.BackgroundImage = ImageFromFile(lsValue, -1, -1)
                        Else
                            lo.BackgroundImage = MediaStoreImage(lsValue, True, -1, -1)
                        End If
                    End If
                ElseIf lsPropertyName.ToLower = "editinfo" Then
                    ' Edit info is keyed by the stripped control name, and a repeated name
                    ' overwrites the earlier value.
                    If mbEditInfoUse Then
                        If mdEditInfo.ContainsKey(lsNameXml) Then
                            mdEditInfo(lsNameXml) = lsValue
                        Else
                            mdEditInfo.Add(lsNameXml, lsValue)
                        End If
                    End If

                Else
                    loPropInfo = lo.GetType.GetProperty(lsPropertyName)
                    If loPropInfo IsNot Nothing Then
                        'se la property non è in sola lettura
                        If loPropInfo.CanWrite Then
                            loTypeConverter = TypeDescriptor.GetConverter(loPropInfo.PropertyType)
                            If loTypeConverter.CanConvertFrom(GetType(String)) Then
                                ' Invariant-culture conversion makes values such as sizes and
                                ' colors parse the same on every locale.
                                loValue = loTypeConverter.ConvertFromInvariantString(lsValue)
                                If lsPropertyName.ToLower = "anchor" Then
                                    ' Anchor is held back in mdControlsAnchored instead of being
                                    ' applied now.
                                    mdControlsAnchored.Add(lo, loValue)
                                Else
                                    loPropInfo.SetValue(lo, loValue, Nothing)
                                End If
                            End If
                        End If
                    End If
                    ' For non-V2 forms, this styling runs after every ordinary attribute, so it
                    ' overrides XML values for the same properties. For example, a label's
                    ' BackColor from the XML is reset to Transparent.
                    If mbIsFormV2 = False Then
                        Select Case psTypeName
                            Case "wcsnavigator", "navigator", "kryptonnavigator", "tabcontrol"
                                lo.LayoutAsPanel = mbIsFormEmbedded
                                lo.backcolor = Color.FromKnownColor(KnownColor.Control)

                            Case "tabpage", "page"
                                lo.backcolor = Color.FromKnownColor(KnownColor.Control)

                            Case "wcsheader", "kryptonheader"
                            Case "groupbox"
                                lo.font = SystemFonts.DefaultFont
                                lo.Forecolor = Color.SteelBlue

                            Case "panel", "kryptonpanel"
                            Case "label", "kryptonlabel"
                                lo.Autosize = True
                                lo.BackColor = Color.Transparent
                                ' A GroupBox gets a SteelBlue ForeColor, which child labels would
                                ' otherwise inherit as an ambient value, so labels inside one are
                                ' set back to ControlText.
                                If TypeOf lo.parent Is GroupBox Then
                                    lo.Forecolor = Color.FromKnownColor(KnownColor.ControlText)
                                End If
                            Case "linklabel", "kryptonlinklabel"
                                lo.Autosize = True
                                lo.BackColor = Color.Transparent

                            Case "wcstextbox", "textbox", "kryptontextbox"
                                lo.backcolor = Color.FromKnownColor(KnownColor.Window)

                            Case "combobox", "kryptoncombobox"
                            Case "checkbox", "kryptoncheckbox" : lo.Autosize = True : lo.BackColor = Color.Transparent
                            Case "radiobutton", "kryptonradiobutton" : lo.Autosize = True : lo.BackColor = Color.Transparent

                            Case "button", "kryptonbutton"
                            Case "picturebox"
                            Case "wcsmonthcalendar"

                        End Select
                    End If

                End If

            Catch ex As Exception
                ' A failure on one attribute is reported, and the loop goes on with the next
                ' attribute.
                ShowError(Me, ex.Message)
            End Try

        Next lsPropertyName

        ldDataControl = Nothing
        lsAttributeOrder = Nothing

        Return lo

    End Function

End Class
