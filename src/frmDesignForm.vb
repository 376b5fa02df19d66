' Hosts a Windows Forms design surface where a layout of pages and controls is built, edited and
' saved. Initialize builds a service container, designer host, menu command service and the root
' form, whose view fills panView. Go then loads the named form, and it decides whether the
' per-control edit-info grid is used. The designer's add, rename, remove and change events keep
' the name-to-component map, the selection combo and the changed flag in step. The toolbars, the
' meta dialog and the selection handler all act on components through the designer host and its
' selection service.
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Windows.Forms.Design

Imports BpEngine1


Partial Class frmDesignForm
  Inherits Form

#Region " componentModel objRef "
  ''' <summary>
  ''' Holds the design-time services, including the selection service that every handler below
  ''' fetches from it.
  ''' </summary>
  Private serviceContainer As ServiceContainer
  ''' <summary>
  ''' Registered as IMenuCommandService so that StandardCommandInvoke can run the standard designer
  ''' commands through GlobalInvoke.
  ''' </summary>
  Private menuService As MenuCommandService
#End Region

#Region " objRef "
  ''' <summary>
  ''' Root component of the design surface. It is created by the designer host and embedded as a
  ''' child, not a top-level window.
  ''' </summary>
  Private WithEvents mDForm As Form

  Private WithEvents mDesigner As DesignerHost
  ''' <summary>
  ''' Field-from-metadata dialog. Its AddOnPage event arrives as one start call, one call per field
  ''' and one end call.
  ''' </summary>
  Private WithEvents mDesignByMeta As frmDesignFormMeta
  Private WithEvents mNavigator As DorvadexNavigator
#End Region

#Region " properties "
  ''' <summary>
  ''' Keyed by control type name. Each value is a comma-separated list of the only properties the
  ''' grid shows for a single selected control of that type.
  ''' </summary>
  Private mdPropertiesRW As StringDictionary
  ''' <summary>
  ''' Keyed by control name. Each value has the form "editType|0|default|table", built in
  ''' mDesignByMeta_AddOnPage. It is created only when edit info is in use.
  ''' </summary>
  Private mdEditInfo As StringDictionary

  ''' <summary>
  ''' Controls added during the current meta batch. The end call selects all of them together.
  ''' </summary>
  Private mcAddOnPageAdded As Collection
#End Region

#Region " call "
  ''' <summary>
  ''' Loads settings for the form named psFormName and shows the designer. An empty name skips the
  ''' edit-info setup and navigator loading, but the window is still shown.
  ''' </summary>
  Friend Sub Go(ByVal psFormName As String,
                ByVal piDataIndex As Integer,
                ByVal psDbCustom As String,
                ByVal piLayoutID As Integer)
    ' Reads the form type for this name and custom database. It decides below whether edit info
    ' applies.
    Dim iFormType As AppFormTypeEnum = DbRead(Me, "dbo.[uspSystemForm_type]", AppConvertAsEnum.I, {psFormName, psDbCustom})

    Dim sLang As String = AppInfoGet(AppInfoEnum.SystemDefaultLang, AppConvertAsEnum.S, "")

    lblSystemCustom.Text = "SystemForm"

    ' Loads the help text in the default system language as RTF.
    txtHelp.Rtf = DbRead(Me, "dbo.[uspSystemText]", AppConvertAsEnum.S, {sLang, "Rtf10"})
    ' The edit-info grid starts hidden and is shown again only if the form type calls for it.
    If tgEditInfo IsNot Nothing Then tgEditInfo.Visible = False
    PropertiesRW()
    ControlsForDefaults()

    mbEditInfoUse = False
    If Len(psFormName) Then


      ' Season result and meeting forms use edit info and embedding only for a positive data
      ' index: index 0 turns both off, index 3 turns both on. Every other form type always turns
      ' both on.
      Select Case iFormType
        Case AppFormTypeEnum.FormForSeasonResult,
             AppFormTypeEnum.FromForSeasonMeeting
          mbEditInfoUse = piDataIndex > 0
          mbIsFormEmbedded = piDataIndex > 0

        Case Else
          mbEditInfoUse = True
          mbIsFormEmbedded = True
      End Select

      If mbEditInfoUse Then
        If tgEditInfo IsNot Nothing Then
          tgEditInfo.Visible = True
          tgEditInfo.Enabled = False

          ' The grid stays disabled until a component is selected. OnSelectionChanged then enables
          ' it and fills it.
          tgEditInfo.SetDataBinding()
        End If

        mdEditInfo = New StringDictionary
      End If

      ' The call arguments are kept in text boxes, where the load and save code can read them.
      txtFormName.Text = psFormName
      txtDataIndex.Text = piDataIndex.ToString
      txtDbCustom.Text = psDbCustom
      txtLayoutID.Text = piLayoutID.ToString

      ' The argument False is passed here, while the File Open toolbar command passes True.
      NavigatorXmlLoad(False)

    End If
    Show()
  End Sub
#End Region

#Region " init "
  ''' <summary>
  ''' The order matters here. The name-creation and UI services go into the container before the
  ''' designer host is built on it. The root form must exist before its designer's view can be taken
  ''' and hosted.
  ''' </summary>
  Private Sub Initialize()

#Region " design host "
    ' Create the DME that will act as the design-time environment.
    serviceContainer = New ServiceContainer

    ' NameCreationService, required for component renaming.
    serviceContainer.AddService(GetType(INameCreationService), New NameCreationService)

    ' UIService, required by the PropertyGrid.
    serviceContainer.AddService(GetType(IUIService), New UIService(Me))

    ' DesignerHost, built on the service container.
    mDesigner = New DesignerHost(serviceContainer)

    ' Owned by the main application form, not by this window.
    mDesignByMeta = New frmDesignFormMeta With {.Owner = App.MainForm}

    menuService = New MenuCommandService
    serviceContainer.AddService(GetType(IMenuCommandService), menuService)

    ' Root form being designed, hosted in the view panel.
    mDForm = CType(mDesigner.CreateComponent(GetType(Form)), Form)
    With mDForm
      ' A form must not be top-level to be placed inside another control.
      .TopLevel = False
      .BackColor = Color.FromKnownColor(KnownColor.Control)
    End With

    ' The root designer gives the visible design surface, which is docked to fill panView.
    Dim view As Control = CType(CType(mDesigner.GetDesigner(mDForm), IRootDesigner).GetView(ViewTechnology.Default), Control)
    view.Dock = DockStyle.Fill
    panView.Controls.Add(view)

    Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)

    ' Hook up our own in class handlers for "events"
    If Not selService Is Nothing Then
      ' Selection changes drive the property grid, the selection label and combo, and the
      ' edit-info grid.
      AddHandler selService.SelectionChanged, AddressOf OnSelectionChanged
    End If

#End Region

    ' Activate the DesignerHost.
    mDesigner.Activate()

    ' Clears the changed flag that the component events set during setup, so a fresh designer does
    ' not count as modified.
    mbChanged = False
    NavigatorNew()
  End Sub
#End Region

#Region " controlli "
#Region " comuni "

  Private Sub mDForm_Shown(sender As Object, e As EventArgs) Handles mDForm.Shown
    ' Lets pending window messages run before the embedded form repaints.
    Application.DoEvents()
    mDForm.Refresh()
  End Sub

  Private Sub mDForm_Resize(sender As Object, e As EventArgs) Handles mDForm.Resize
    lblDFormSize.Text = "W: " & mDForm.Width.ToString & " H: " & mDForm.Height.ToString
  End Sub

  Private Sub mNavigator_MouseMove(sender As Object, e As MouseEventArgs) Handles mNavigator.MouseMove
    lblDFormMouse.Text = "X: " & e.X.ToString & " Y: " & e.Y.ToString
  End Sub

#End Region

#Region " Selez. controlli "
  ''' <summary>
  ''' Mirrors the current selection into the property grid, the name label and combo, the image
  ''' button and the edit-info grid.
  ''' </summary>
  Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    ' Gets reference to current selection from the service container.
    Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)

    If mbEditInfoUse AndAlso tgEditInfo IsNot Nothing Then
      tgEditInfo.Enabled = False
    End If


    ' Support for editing multiple controls.
    If selService.SelectionCount = 0 Then
      ' With nothing selected, the grid is cleared.
      Me.propertyGrid1.SelectedObject = Nothing
    Else
      ' "Grab" the current selection into an array 
      '/ and set the property grid to the array.
      Dim objects(selService.SelectionCount - 1) As Object
      selService.GetSelectedComponents().CopyTo(objects, 0)
      ' A single selection resets the property filter and then reapplies it from mdPropertiesRW. A
      ' multiple selection is shown unfiltered as an array.
      If selService.SelectionCount = 1 Then
        Me.propertyGrid1.BrowsableProperties = Nothing
        Me.propertyGrid1.HiddenProperties = Nothing
        Dim sName As String = objects(0).GetType.Name
        If mdPropertiesRW IsNot Nothing AndAlso mdPropertiesRW.ContainsKey(sName) Then
          ' Spaces are removed and one leading and one trailing comma are trimmed. For example, "
          ' ,Text, Font," becomes "Text,Font", so the grid gets the browsable list
          ' {"Text","Font"}.
          Dim sProps As String = mdPropertiesRW.Item(sName).Replace(" ", "")
          If Len(sProps) Then
            If sProps.StartsWith(",") Then
              sProps = Mid(sProps, 2).Trim
            End If
            If sProps.EndsWith(",") Then
              sProps = Strings.Left(sProps, Len(sProps) - 1).Trim
            End If
          End If
          If Len(sProps) Then
            Dim sHideProps As String = ""

            Dim p As PropertyInfo
            ' Every public property except Name goes into the hidden list. The leading comma is
            ' added on each step and removed once by the Mid that follows.
            For Each p In objects(0).GetType.GetProperties
              If p.Name.ToLower <> "name" Then
                sHideProps &= "," & p.Name
              End If
            Next p
            sHideProps = Mid(sHideProps, 2)

            Me.propertyGrid1.BrowsableProperties = sProps.Split(","c)
            Me.propertyGrid1.HiddenProperties = sHideProps.Split(","c)
          End If

        End If
        ' Assigned after the filters, so the grid builds its rows with the new lists.
        Me.propertyGrid1.SelectedObject = objects(0)
        Me.propertyGrid1.Refresh()
      Else
        Me.propertyGrid1.SelectedObjects = objects
      End If
    End If

    ' The image button stays disabled unless the primary selection is a PictureBox.
    Me.cmdImageGet.Enabled = False

    ' Grab the primary selection component (if any) from the SelectionService.
    Dim component As IComponent = CType(selService.PrimarySelection, IComponent)

    If selService.PrimarySelection Is Nothing Then
      lblSelected.Text = ""
      cmbSelected.SelectedIndex = -1

    Else
      Dim sOName As String

      sOName = ""
      ' A component without a site throws here, and its name is left empty.
      Try
        sOName = component.Site.Name
      Catch ex As Exception
      End Try
      Dim sOType As String = "(" & component.GetType.Name & ")"
      Dim sSelOName As String = sOName & " " & sOType

      lblSelected.Text = sSelOName
      cmbSelected.Text = sOName

      ' The match ignores case. For example, "pic1 (PictureBox)" enables the button.
      Me.cmdImageGet.Enabled = (InStr(sSelOName, "(picturebox)", vbTextCompare) > 0)

      If mbEditInfoUse Then
        If tgEditInfo IsNot Nothing Then
          tgEditInfo.Enabled = True

          With tgEditInfo.FocusedSplit
            ' Each column is shown only when the type text appears in the allowed list, ignoring
            ' case. "(TextBox)" shows all four columns, "(CheckBox)" shows only column 2, and
            ' "(Label)" shows none.
            .DisplayColumns(0).Visible = (InStr("(wcstextbox)(textbox)", sOType, vbTextCompare) > 0)
            .DisplayColumns(1).Visible = (InStr("(wcstextbox)(textbox)", sOType, vbTextCompare) > 0)
            .DisplayColumns(2).Visible = (InStr("(wcstextbox)(textbox)(checkbox)(groupbox)", sOType, vbTextCompare) > 0)
            .DisplayColumns(3).Visible = (InStr("(wcstextbox)(textbox)", sOType, vbTextCompare) > 0)
          End With

          tgEditInfo_Fill(sOName, "")
        End If
      End If
    End If
  End Sub
#End Region

#Region " cmbSelected "
  ''' <summary>
  ''' Selects the component named in the combo once its list closes. Names not found in mdControls
  ''' are ignored.
  ''' </summary>
  Private Sub cmbSelected_DropDownClosed(sender As Object, e As System.EventArgs) Handles cmbSelected.DropDownClosed
    Dim sControlName As String
    sControlName = cmbSelected.Text
    If Len(sControlName) Then
      If mdControls.ContainsKey(sControlName) Then
        Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)

        Dim objects(0) As Object
        objects(0) = mdControls.Item(sControlName)

        ' Going through the selection service raises SelectionChanged, so the grid and labels
        ' update just as they would for a click.
        selService.SetSelectedComponents(objects)
      End If
    End If

  End Sub
#End Region

#Region " toolbars "
  ''' <summary>
  ''' Dispatches on the lower-cased Tag of the clicked item. Any exception from a command is shown
  ''' to the user rather than thrown.
  ''' </summary>
  Private Sub stripMenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles stripMenu.ItemClicked
    Dim sTag As String = CvStr(e.ClickedItem.Tag).ToLower
    Try
      Select Case sTag
        Case "new" : NavigatorNew()
        Case "addbymeta" : mDesignByMeta.ShowDialog(Me)
        Case "fileopen" : NavigatorXmlLoad(True)
        Case "filesave" : NavigatorXmlSave(True)
        Case "systemformsave" : NavigatorXmlSave(False)
        Case "customsave" : NavigatorXmlSave(False, True)
        Case "scriptdialogform" : ScriptDialogForm()
        Case "scripttext" : ScriptText()
        Case "cut", "copy"
          ' Only a cut makes the next paste remove the originals.
          mbCopyPasteIsCut = (sTag = "cut")
          ControlCopy()
        Case "paste" : ControlPaste()
        Case "delete" : ControlRemove()
        ' These tags match field names of StandardCommands, without regard to case.
        Case "bringtofront", "sendtoback", "lockcontrols", "taborder" : StandardCommandInvoke(sTag)
      End Select
    Catch ex As Exception
      ShowError(Me, ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Adds the control that the tool names, of the class ControlXmlRead makes for it, into the
  ''' selected page, group box or panel, else onto the selected page; a page goes to the navigator.
  ''' </summary>
  Private Sub stripTools_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles stripTools.ItemClicked
    ' The tag is lower-cased and "wcs" is replaced with "dorvadex". For example, "wcsTextBox"
    ' becomes the key "dorvadextextbox" in mdControlsForDefaults.
    Dim sKey As String = Replace(CvStr(e.ClickedItem.Tag).ToLower, "wcs", "dorvadex")
    If Not mdControlsForDefaults.ContainsKey(sKey) OrElse mNavigator Is Nothing Then Return
    Try
      ' The new control is created from the type of the stored default instance. The designer host
      ' names it and raises ComponentAdded, which registers it in mdControls.
      Dim oControl As Control = CType(mDesigner.CreateComponent(mdControlsForDefaults(sKey).GetType), Control)
      oControl.Text = oControl.Name
      If TypeOf oControl Is TabPage Then
        mNavigator.TabPages.Add(CType(oControl, TabPage))
        mNavigator.SelectedTab = CType(oControl, TabPage)
      Else
        Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)
        Dim oParent As Control = TryCast(selService.PrimarySelection, Control)
        ' Only a page, group box or panel can take children here. Any other selection, or none,
        ' puts the control on the navigator's current page.
        If Not (TypeOf oParent Is TabPage OrElse TypeOf oParent Is GroupBox OrElse TypeOf oParent Is Panel) Then
          oParent = mNavigator.SelectedTab
        End If
        oControl.Parent = oParent
        oControl.BringToFront()
        ' Selecting the new control shows it at once in the property grid.
        selService.SetSelectedComponents(New Object() {oControl})
      End If
    Catch ex As Exception
      ShowError(Me, ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Runs edit commands on the current selection. An empty tag does nothing, and any tag not named
  ''' below is taken as a standard command name.
  ''' </summary>
  Private Sub stripObjectEdit_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles stripObjectEdit.ItemClicked
    Dim sTag As String = CvStr(e.ClickedItem.Tag)
    Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)
    Try
      Select Case sTag.ToLower
        Case ""
        Case "blanktextbox"
          For Each oControl As Object In selService.GetSelectedComponents
            ' Set through the property descriptor, not by direct assignment, so that the designer
            ' records the change. Only TextBox controls in a mixed selection are blanked.
            If TypeOf oControl Is TextBox Then TypeDescriptor.GetProperties(oControl)("Text").SetValue(oControl, "")
          Next
        Case "countobjects"
          ' Every control of the layout: the navigator's pages and all that they hold.
          Dim iCount As Integer = mdControls.Values.Where(Function(o) o IsNot mDForm AndAlso o IsNot mNavigator).Count
          ShowMessageOk(Me, "Elementi nel layout: ", iCount.ToString)
        Case Else
          ' The other tags are the names of the standard commands for alignment, size and spacing.
          StandardCommandInvoke(sTag)
      End Select
    Catch ex As Exception
      ShowError(Me, ex.Message)
    End Try
  End Sub

  ''' <summary>Invokes the standard command of that name, in any case.</summary>
  Private Sub StandardCommandInvoke(ByVal psName As String)
    ' The field lookup is public, static and ignores case. A name that matches no field does
    ' nothing.
    Dim oCommand As FieldInfo = GetType(StandardCommands).GetField(psName, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.IgnoreCase)
    If oCommand IsNot Nothing Then menuService.GlobalInvoke(CType(oCommand.GetValue(Nothing), CommandID))
  End Sub

  ''' <summary>
  ''' Picks the image of the selected PictureBox. The file goes into Tag, which ControlXmlWrite
  ''' saves as ImageLocation, and is shown as ControlXmlRead shows it.
  ''' </summary>
  Private Sub cmdImageGet_Click(sender As Object, e As EventArgs) Handles cmdImageGet.Click
    Dim oPicture As PictureBox = TryCast(propertyGrid1.SelectedObject, PictureBox)
    If oPicture Is Nothing Then Return
    ' An empty result means the dialog was cancelled, and nothing changes.
    Dim sFilename As String = DialogFileOpen(Me, "Immagine", "", "Immagini|*.png;*.jpg;*.jpeg;*.gif;*.bmp|Tutti i file (*.*)|*.*", "")
    If Len(sFilename) = 0 Then Return
    TypeDescriptor.GetProperties(oPicture)("Tag").SetValue(oPicture, sFilename)
    ' The -1 arguments are the ones the layout loader uses when it shows an image.
    oPicture.BackgroundImage = ImageFromFile(sFilename, -1, -1)
  End Sub

  ''' <summary>
  ''' Removes the property filter. The single selected object is reassigned so the grid rebuilds
  ''' with every property; a multiple selection is left as it is.
  ''' </summary>
  Private Sub cmdNoFiltered_Click(sender As Object, e As EventArgs) Handles cmdNoFiltered.Click
    propertyGrid1.BrowsableProperties = Nothing
    propertyGrid1.HiddenProperties = Nothing
    Dim oSelected As Object = propertyGrid1.SelectedObject
    If propertyGrid1.SelectedObjects.Length = 1 Then propertyGrid1.SelectedObject = Nothing : propertyGrid1.SelectedObject = oSelected
  End Sub
#End Region

#Region " onComponent "
  ''' <summary>
  ''' Registers each new component by name in mdControls and the combo. A name already present is
  ''' not added twice. The edit-info grid is refreshed for the name, and the layout is marked
  ''' changed.
  ''' </summary>
  Private Sub mDesigner_ComponentAdded(sender As Object, e As ComponentEventArgs) Handles mDesigner.ComponentAdded
    Dim sName As String

    sName = CObj(e.Component).name
    If Not mdControls.ContainsKey(sName) Then
      mdControls.Add(sName, e.Component)
      cmbSelected.Items.Add(sName)
    End If
    tgEditInfo_Fill(sName, "")

    mbChanged = True
  End Sub

  Private Sub mDesigner_ComponentChanged(sender As Object, e As ComponentChangedEventArgs) Handles mDesigner.ComponentChanged
    mbChanged = True
  End Sub

  Private Sub mDesigner_ComponentRemoved(sender As Object, e As ComponentEventArgs) Handles mDesigner.ComponentRemoved
    Dim sName As String

    ' The name is read through late binding, so this relies on the component having a Name member.
    sName = CObj(e.Component).name

    If mdControls.ContainsKey(sName) Then
      mdControls.Remove(sName)
      cmbSelected.Items.Remove(sName)
    End If
    ' The grid refresh takes the (current name, previous name) pair. Here the current name is
    ' empty, because the control is gone.
    tgEditInfo_Fill("", sName)

    mbChanged = True
  End Sub

  ''' <summary>
  ''' Moves the map and combo entry from the old name to the new one, and then updates the label and
  ''' the edit-info grid under both names.
  ''' </summary>
  Private Sub mDesigner_ComponentRename(sender As Object, e As ComponentRenameEventArgs) Handles mDesigner.ComponentRename
    Dim sNewName As String = e.NewName
    Dim sOldName As String = e.OldName
    Dim sControlType As String = e.Component.GetType.Name
    Dim sSelName As String = e.NewName & " (" & sControlType & ")"

    If mdControls.ContainsKey(sOldName) Then
      mdControls.Remove(sOldName)
      cmbSelected.Items.Remove(sOldName)
    End If

    If Not mdControls.ContainsKey(sNewName) Then
      mdControls.Add(sNewName, e.Component)
      cmbSelected.Items.Add(sNewName)
    End If

    lblSelected.Text = sSelName
    tgEditInfo_Fill(sNewName, sOldName)

    mbChanged = True
  End Sub
#End Region

#End Region

#Region " navigator "
  ''' <summary>
  ''' objAddStartEnd 1 starts a batch and 2 ends it by selecting what was added. 0 adds one field as
  ''' a caption label plus an input control on the navigator's current page. For example, objName
  ''' "Price" at left 10 and top 20 gives label "L_Price" at (10,20) and text box "Price" at left
  ''' 120.
  ''' </summary>
  Private Sub mDesignByMeta_AddOnPage(ByVal objAddStartEnd As Integer,
                                      ByVal objName As String,
                                      ByVal objCaption As String,
                                      ByVal objEditTypeID As Integer,
                                      ByVal objMaxLength As Integer,
                                      ByVal objQTable As String,
                                      ByVal objDefault As String,
                                      ByVal objTop As Integer,
                                      ByVal objLeft As Integer,
                                      ByVal objWidth As Integer) Handles mDesignByMeta.AddOnPage
    Dim sInfo As String
    Dim obj As Object
    Dim sControlName As String

    If objAddStartEnd = 1 Then
      If mcAddOnPageAdded IsNot Nothing Then
        mcAddOnPageAdded.Clear()
        mcAddOnPageAdded = Nothing
      End If
      ' A fresh collection for each batch, so the end call selects only this batch's controls.
      mcAddOnPageAdded = New Collection
    ElseIf objAddStartEnd = 2 Then
      If mcAddOnPageAdded.Count Then
        Dim selService As ISelectionService = DirectCast(serviceContainer.GetService(GetType(ISelectionService)), ISelectionService)
        selService.SetSelectedComponents(mcAddOnPageAdded)
      End If
    End If

    If objAddStartEnd = 0 Then
      obj = Nothing

      ' An empty caption falls back to the field name.
      If Len(objCaption) = 0 Then
        objCaption = objName
      End If
      Try
        ' The image-only and time-only types get no caption label, because their check box shows
        ' the caption itself.
        If Not (objEditTypeID = AppEditTypeEnum.eTypeOnlyImage OrElse
                objEditTypeID = AppEditTypeEnum.eTypeOnlyTime) Then

          sControlName = "L_" & objName
          ' An existing label name is reported and skipped. The input control is still tried
          ' afterwards.
          If Not mdControls.ContainsKey(sControlName) Then
            obj = mDesigner.CreateComponent(GetType(Label), sControlName)
            If obj IsNot Nothing Then
              ' The properties are set by late binding on the object. Setting Parent places the
              ' label on the current page before it is positioned.
              With obj
                .Visible = True
                .Autosize = True
                .Text = objCaption
                .Tag = ""
                .Cursor = Cursors.Default
                .Parent = mNavigator.SelectedTab
                .Top = objTop
                .Left = objLeft
                .Width = 100
                .BackColor = Color.Transparent
                .BringToFront()
              End With
              mcAddOnPageAdded.Add(obj)
            End If

          Else
            MessageSetParams(sControlName)
            ShowMessageOk(Me, ":#1120#:Esiste già una Label con nome '", sControlName, "'. L'elemento non verrà aggiunto.")
          End If
        End If

        sControlName = objName
        ' An existing input control name is reported, and nothing more is added for this field.
        If Not mdControls.ContainsKey(sControlName) Then

          If objEditTypeID = AppEditTypeEnum.eTypeOnlyImage OrElse
             objEditTypeID = AppEditTypeEnum.eTypeOnlyTime Then

            obj = mDesigner.CreateComponent(GetType(CheckBox), sControlName)
            If obj IsNot Nothing Then
              With obj
                .Visible = True
                .Text = objCaption
                .Tag = ""
                .Cursor = Cursors.Default
                .Parent = mNavigator.SelectedTab
                .Top = objTop
                ' The input sits 110 pixels right of the label's left edge, which leaves room for
                ' the 100-pixel label.
                .Left = objLeft + 110
                .AutoSize = True
                .BackColor = Color.Transparent
                .BringToFront()
              End With

            End If
          Else
            obj = mDesigner.CreateComponent(GetType(DorvadexTextBox), sControlName)
            If obj IsNot Nothing Then
              With obj
                .Visible = True
                .Text = sControlName
                .Tag = ""
                .Cursor = Cursors.Default
                .Parent = mNavigator.SelectedTab
                .Top = objTop
                .Left = objLeft + 110
                .Width = objWidth
                Dim iMax As Int32

                iMax = objMaxLength
                ' A MaxLength of 0 leaves the text box's default limit in place.
                If iMax Then
                  .MaxLength = iMax
                End If

                ' Alignment follows the edit-type category: centred for boolean and image, right
                ' for numeric, left for everything else.
                Select Case EditTypeIs(objEditTypeID, False)
                  Case AppEditTypeIsEnum.IsBool,
                       AppEditTypeIsEnum.IsImageBox
                    .TextAlign = HorizontalAlignment.Center

                  Case AppEditTypeIsEnum.IsNumeric
                    .TextAlign = HorizontalAlignment.Right
                  Case Else
                    .TextAlign = HorizontalAlignment.Left
                End Select

                .BringToFront()
              End With
            End If

          End If

          If obj IsNot Nothing Then
            If mbEditInfoUse Then
              ' For example, type 5 with default "abc" and table "T1" gives "5|0|abc|T1", stored
              ' under the control's name and replacing any earlier value.
              sInfo = objEditTypeID.ToString & "|0|" & objDefault & "|" & objQTable

              If Not mdEditInfo.ContainsKey(sControlName) Then
                mdEditInfo.Add(sControlName, sInfo)
              End If
              mdEditInfo.Item(sControlName) = sInfo
            End If
            mcAddOnPageAdded.Add(obj, Nothing, Nothing, Nothing)
          End If

        Else
          MessageSetParams(sControlName)
          ShowMessageOk(Me, ":#1121#:Esiste già un TextBox o CheckBox con nome '", sControlName, "'. L'elemento non verrà aggiunto.")
        End If
      Catch ex As Exception
        ShowError(Me, ex.Message)
      End Try

    End If
  End Sub
#End Region

End Class
