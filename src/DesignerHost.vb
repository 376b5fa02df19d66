Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Windows.Forms.Design

''' <summary>
''' The design-time host of frmDesignForm: it creates, names and removes the designed components,
''' gives each a site and a designer, and tells of every change. It puts itself and the selection
''' service into the service container it is built on, so the designers and frmDesignForm share
''' the same services.
''' </summary>
Friend Class DesignerHost
  Implements IDesignerHost, IContainer, IComponentChangeService, ITypeDescriptorFilterService

  ''' <summary>
  ''' The container the host is built on; the host registers itself in it and forwards every
  ''' GetService and AddService to it, so asking the host or the container gives the same objects.
  ''' </summary>
  Private ReadOnly moServices As IServiceContainer
  ''' <summary>
  ''' Sited components in the order they were added; the first one is the root, and Components hands
  ''' out a copy.
  ''' </summary>
  Private ReadOnly mlComponents As New List(Of IComponent)
  ''' <summary>
  ''' Holds only the components for which a designer was created or chosen; GetDesigner gives
  ''' Nothing for the rest.
  ''' </summary>
  Private ReadOnly mdDesigners As New Dictionary(Of IComponent, IDesigner)
  ''' <summary>
  ''' Set by the first Add and given the root designer.
  ''' </summary>
  Private moRoot As IComponent
  ''' <summary>
  ''' Count of open transactions; InTransaction is True while it is above zero, and it never drops
  ''' below zero.
  ''' </summary>
  Private miTransactions As Integer
  ''' <summary>
  ''' Holds the description of the most recently opened transaction; closing one does not restore
  ''' the previous description.
  ''' </summary>
  Private msTransactionDescription As String = ""

  Public Event Activated As EventHandler Implements IDesignerHost.Activated
  Public Event Deactivated As EventHandler Implements IDesignerHost.Deactivated
  Public Event LoadComplete As EventHandler Implements IDesignerHost.LoadComplete
  Public Event TransactionClosed As DesignerTransactionCloseEventHandler Implements IDesignerHost.TransactionClosed
  Public Event TransactionClosing As DesignerTransactionCloseEventHandler Implements IDesignerHost.TransactionClosing
  Public Event TransactionOpened As EventHandler Implements IDesignerHost.TransactionOpened
  Public Event TransactionOpening As EventHandler Implements IDesignerHost.TransactionOpening
  Public Event ComponentAdded As ComponentEventHandler Implements IComponentChangeService.ComponentAdded
  Public Event ComponentAdding As ComponentEventHandler Implements IComponentChangeService.ComponentAdding
  Public Event ComponentChanged As ComponentChangedEventHandler Implements IComponentChangeService.ComponentChanged
  Public Event ComponentChanging As ComponentChangingEventHandler Implements IComponentChangeService.ComponentChanging
  Public Event ComponentRemoved As ComponentEventHandler Implements IComponentChangeService.ComponentRemoved
  Public Event ComponentRemoving As ComponentEventHandler Implements IComponentChangeService.ComponentRemoving
  Public Event ComponentRename As ComponentRenameEventHandler Implements IComponentChangeService.ComponentRename

  Public Sub New(ByVal poServices As IServiceContainer)
    moServices = poServices
    ' Add with an empty name needs an INameCreationService in this container, and the host does
    ' not register one itself.
    moServices.AddService(GetType(IDesignerHost), Me)
    moServices.AddService(GetType(IContainer), Me)
    moServices.AddService(GetType(IComponentChangeService), Me)
    moServices.AddService(GetType(ITypeDescriptorFilterService), Me)
    ' The selection service gets the host so it can watch ComponentRemoving.
    moServices.AddService(GetType(ISelectionService), New SelectionService(Me))
  End Sub

#Region " components "
  Public Function CreateComponent(ByVal componentClass As Type) As IComponent Implements IDesignerHost.CreateComponent
    ' A Nothing name makes Add create one.
    Return CreateComponent(componentClass, Nothing)
  End Function

  Public Function CreateComponent(ByVal componentClass As Type, ByVal name As String) As IComponent Implements IDesignerHost.CreateComponent
    ' The type needs a public parameterless constructor and must implement IComponent.
    Dim oComponent As IComponent = CType(Activator.CreateInstance(componentClass), IComponent)
    Add(oComponent, name)
    Return oComponent
  End Function

  Public Sub Add(ByVal component As IComponent) Implements IContainer.Add
    Add(component, Nothing)
  End Sub

  ''' <summary>Sites the component under the name (a new one when empty) and gives it its designer; the first is the root.</summary>
  Public Sub Add(ByVal component As IComponent, ByVal name As String) Implements IContainer.Add
    ' A second Add of the same component raises no events and keeps its first name.
    If mlComponents.Contains(component) Then Return
    If String.IsNullOrEmpty(name) Then
      ' The name service checks existing site names, so with Label1 and Label3 sited a new Label
      ' becomes Label2.
      name = CType(GetService(GetType(INameCreationService)), INameCreationService).CreateName(Me, component.GetType)
    End If
    ' ComponentAdding is raised before the component has a site.
    RaiseEvent ComponentAdding(Me, New ComponentEventArgs(component))
    component.Site = New Site(Me, component, name)
    ' The control's own Name is kept equal to the site name, as the Site.Name setter does later.
    If TypeOf component Is Control Then CType(component, Control).Name = name
    mlComponents.Add(component)
    If moRoot Is Nothing Then moRoot = component

    ' The root asks TypeDescriptor for an IRootDesigner, every other component for an IDesigner.
    Dim oDesigner As IDesigner = TypeDescriptor.CreateDesigner(component, If(moRoot Is component, GetType(IRootDesigner), GetType(IDesigner)))
    ' Most of Mono's control designers are missing: containers get a parent designer, the rest a plain one.
    If oDesigner Is Nothing AndAlso (TypeOf component Is GroupBox OrElse TypeOf component Is Panel OrElse TypeOf component Is TabPage) Then
      ' ParentControlDesigner lets the container take child controls.
      oDesigner = New ParentControlDesigner
    ElseIf oDesigner Is Nothing AndAlso TypeOf component Is Control Then
      ' A component that is not a Control and has no designer stays without one; the filters then
      ' leave its members unchanged.
      oDesigner = New PlainDesigner
    End If
    If oDesigner IsNot Nothing Then
      ' The control keeps its text: Mono's designers put the name in it.
      Dim sText As String = If(TypeOf component Is Control, CType(component, Control).Text, Nothing)
      ' The designer is stored before Initialize, so GetDesigner and the filters already find it
      ' while it initializes.
      mdDesigners(component) = oDesigner
      oDesigner.Initialize(component)
      If sText IsNot Nothing Then CType(component, Control).Text = sText
    End If
    ' Drops the cached descriptors so the next query goes through the filters with the new
    ' designer.
    TypeDescriptor.Refresh(component)
    RaiseEvent ComponentAdded(Me, New ComponentEventArgs(component))
  End Sub

  Public Sub Remove(ByVal component As IComponent) Implements IContainer.Remove
    ' An unknown component is ignored without events.
    If Not mlComponents.Contains(component) Then Return
    ' Removing comes first, so the selection service drops the component while it is still sited;
    ' the site is cleared only after ComponentRemoved.
    RaiseEvent ComponentRemoving(Me, New ComponentEventArgs(component))
    mlComponents.Remove(component)
    If mdDesigners.ContainsKey(component) Then
      mdDesigners(component).Dispose()
      mdDesigners.Remove(component)
    End If
    RaiseEvent ComponentRemoved(Me, New ComponentEventArgs(component))
    component.Site = Nothing
  End Sub

  ''' <summary>Removes and disposes the component, and first the sited controls that it holds.</summary>
  Public Sub DestroyComponent(ByVal component As IComponent) Implements IDesignerHost.DestroyComponent
    ' Sited children are destroyed first, depth first; children that were never sited are disposed
    ' by the container's own Dispose.
    If TypeOf component Is Control Then
      ' A copy of the list is walked because disposing a child takes it out of its parent's
      ' Controls.
      For Each oChild As Control In CType(component, Control).Controls.Cast(Of Control).ToList
        If mlComponents.Contains(oChild) Then DestroyComponent(oChild)
      Next
    End If
    Remove(component)
    component.Dispose()
  End Sub

  Public ReadOnly Property Components As ComponentCollection Implements IContainer.Components
    Get
      ' A fresh array on each call, so callers cannot change the host's list and may add or remove
      ' while they enumerate.
      Return New ComponentCollection(mlComponents.ToArray)
    End Get
  End Property

  Public Function GetDesigner(ByVal component As IComponent) As IDesigner Implements IDesignerHost.GetDesigner
    Dim oDesigner As IDesigner = Nothing
    ' A Nothing component gives Nothing instead of a dictionary error.
    If component IsNot Nothing Then mdDesigners.TryGetValue(component, oDesigner)
    Return oDesigner
  End Function

  Public ReadOnly Property RootComponent As IComponent Implements IDesignerHost.RootComponent
    Get
      Return moRoot
    End Get
  End Property

  Public ReadOnly Property RootComponentClassName As String Implements IDesignerHost.RootComponentClassName
    Get
      ' An empty string until a component has been added.
      Return If(moRoot Is Nothing, "", moRoot.GetType.FullName)
    End Get
  End Property

  Public ReadOnly Property Container As IContainer Implements IDesignerHost.Container
    Get
      Return Me
    End Get
  End Property

  Public ReadOnly Property Loading As Boolean Implements IDesignerHost.Loading
    Get
      ' The host has no loading phase.
      Return False
    End Get
  End Property

  Private Function TypeGet(ByVal typeName As String) As Type Implements IDesignerHost.GetType
    ' A name that is not assembly-qualified is found only in the calling assembly and the core
    ' library.
    Return Type.GetType(typeName)
  End Function

  ''' <summary>Activates the host: the standard commands that no designer offers are added.</summary>
  Public Sub Activate() Implements IDesignerHost.Activate
    ' Commands are added here, after the designers have registered theirs, so only the missing
    ' standard commands get the basic versions.
    BasicCommandsAdd(Me)
    RaiseEvent Activated(Me, EventArgs.Empty)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' A copy is walked because Remove edits the list; the components are removed and their
    ' designers disposed, but the components themselves are not disposed.
    For Each oComponent As IComponent In mlComponents.ToArray
      Remove(oComponent)
    Next
  End Sub
#End Region

#Region " changes "
  Public Sub OnComponentChanging(ByVal component As Object, ByVal member As MemberDescriptor) Implements IComponentChangeService.OnComponentChanging
    RaiseEvent ComponentChanging(Me, New ComponentChangingEventArgs(component, member))
  End Sub

  Public Sub OnComponentChanged(ByVal component As Object, ByVal member As MemberDescriptor, ByVal oldValue As Object, ByVal newValue As Object) Implements IComponentChangeService.OnComponentChanged
    ' A moved or resized control's container is painted again, without the frames drawn on the way.
    If TypeOf component Is Control AndAlso CType(component, Control).Parent IsNot Nothing Then CType(component, Control).Parent.Invalidate(True)
    RaiseEvent ComponentChanged(Me, New ComponentChangedEventArgs(component, member, oldValue, newValue))
  End Sub

  ''' <summary>
  ''' Called by Site.Name once the new name is stored.
  ''' </summary>
  Friend Sub OnComponentRename(ByVal component As Object, ByVal oldName As String, ByVal newName As String)
    RaiseEvent ComponentRename(Me, New ComponentRenameEventArgs(component, oldName, newName))
  End Sub
#End Region

#Region " transactions "
  Public ReadOnly Property InTransaction As Boolean Implements IDesignerHost.InTransaction
    Get
      Return miTransactions > 0
    End Get
  End Property

  Public ReadOnly Property TransactionDescription As String Implements IDesignerHost.TransactionDescription
    Get
      Return msTransactionDescription
    End Get
  End Property

  Public Function CreateTransaction() As DesignerTransaction Implements IDesignerHost.CreateTransaction
    Return CreateTransaction("")
  End Function

  Public Function CreateTransaction(ByVal description As String) As DesignerTransaction Implements IDesignerHost.CreateTransaction
    RaiseEvent TransactionOpening(Me, EventArgs.Empty)
    ' Transactions nest: opening two and committing one leaves the count at 1 and InTransaction
    ' True.
    miTransactions += 1
    msTransactionDescription = description
    RaiseEvent TransactionOpened(Me, EventArgs.Empty)
    Return New Transaction(Me, description)
  End Function

  Private Sub TransactionClose(ByVal pbCommit As Boolean)
    ' The last flag is taken before the count drops for Closing and after it for Closed, so both
    ' are True when the outermost closes; with the count already 0, Closing says False and Closed
    ' says True.
    RaiseEvent TransactionClosing(Me, New DesignerTransactionCloseEventArgs(pbCommit, miTransactions = 1))
    miTransactions = Math.Max(miTransactions - 1, 0)
    RaiseEvent TransactionClosed(Me, New DesignerTransactionCloseEventArgs(pbCommit, miTransactions = 0))
  End Sub

  Private Class Transaction
    Inherits DesignerTransaction
    Private ReadOnly moHost As DesignerHost

    Public Sub New(ByVal poHost As DesignerHost, ByVal psDescription As String)
      MyBase.New(psDescription)
      moHost = poHost
    End Sub

    Protected Overrides Sub OnCommit()
      moHost.TransactionClose(True)
    End Sub

    Protected Overrides Sub OnCancel()
      moHost.TransactionClose(False)
    End Sub
  End Class
#End Region

#Region " services "
  Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
    ' Services added later through the host or the container are seen here alike.
    Return moServices.GetService(serviceType)
  End Function

  Public Sub AddService(ByVal serviceType As Type, ByVal serviceInstance As Object) Implements IServiceContainer.AddService
    moServices.AddService(serviceType, serviceInstance)
  End Sub

  Public Sub AddService(ByVal serviceType As Type, ByVal serviceInstance As Object, ByVal promote As Boolean) Implements IServiceContainer.AddService
    moServices.AddService(serviceType, serviceInstance, promote)
  End Sub

  Public Sub AddService(ByVal serviceType As Type, ByVal callback As ServiceCreatorCallback) Implements IServiceContainer.AddService
    moServices.AddService(serviceType, callback)
  End Sub

  Public Sub AddService(ByVal serviceType As Type, ByVal callback As ServiceCreatorCallback, ByVal promote As Boolean) Implements IServiceContainer.AddService
    moServices.AddService(serviceType, callback, promote)
  End Sub

  Public Sub RemoveService(ByVal serviceType As Type) Implements IServiceContainer.RemoveService
    moServices.RemoveService(serviceType)
  End Sub

  Public Sub RemoveService(ByVal serviceType As Type, ByVal promote As Boolean) Implements IServiceContainer.RemoveService
    moServices.RemoveService(serviceType, promote)
  End Sub

  ' The designers filter their components' attributes, events and properties (Locked, shadowed
  ' Location and Name, grid settings).
  Public Function FilterAttributes(ByVal component As IComponent, ByVal attributes As IDictionary) As Boolean Implements ITypeDescriptorFilterService.FilterAttributes
    Dim oFilter As IDesignerFilter = TryCast(GetDesigner(component), IDesignerFilter)
    ' Returning True lets TypeDescriptor cache the filtered result, which is why Add calls
    ' TypeDescriptor.Refresh after a designer is attached.
    If oFilter IsNot Nothing Then oFilter.PreFilterAttributes(attributes) : oFilter.PostFilterAttributes(attributes)
    Return True
  End Function

  Public Function FilterEvents(ByVal component As IComponent, ByVal events As IDictionary) As Boolean Implements ITypeDescriptorFilterService.FilterEvents
    Dim oFilter As IDesignerFilter = TryCast(GetDesigner(component), IDesignerFilter)
    If oFilter IsNot Nothing Then oFilter.PreFilterEvents(events) : oFilter.PostFilterEvents(events)
    Return True
  End Function

  Public Function FilterProperties(ByVal component As IComponent, ByVal properties As IDictionary) As Boolean Implements ITypeDescriptorFilterService.FilterProperties
    Dim oFilter As IDesignerFilter = TryCast(GetDesigner(component), IDesignerFilter)
    If oFilter IsNot Nothing Then oFilter.PreFilterProperties(properties) : oFilter.PostFilterProperties(properties)
    ' The Name descriptor is wrapped after the designer's filters, so a shadowed Name still shows
    ' as browsable "(Name)".
    If properties.Contains("Name") Then properties("Name") = New NameProperty(CType(properties("Name"), PropertyDescriptor))
    Return True
  End Function

  ''' <summary>A component's name as the property grid offers it, "(Name)"; setting it renames the component.</summary>
  Private Class NameProperty
    Inherits PropertyDescriptor
    Private ReadOnly moName As PropertyDescriptor

    Public Sub New(ByVal poName As PropertyDescriptor)
      ' The given attributes are merged over the wrapped descriptor's, so BrowsableAttribute.Yes
      ' wins over a hidden Name.
      MyBase.New(poName, {BrowsableAttribute.Yes, New ParenthesizePropertyNameAttribute(True)})
      moName = poName
    End Sub

    Public Overrides ReadOnly Property ComponentType As Type
      Get
        Return moName.ComponentType
      End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly As Boolean
      Get
        Return moName.IsReadOnly
      End Get
    End Property

    Public Overrides ReadOnly Property PropertyType As Type
      Get
        Return moName.PropertyType
      End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
      ' The name has no default to go back to, so reset is off and ResetValue does nothing.
      Return False
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
      Return moName.GetValue(component)
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
      moName.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
      ' False keeps the property grid from showing the name in bold as a changed value.
      Return False
    End Function
  End Class
#End Region

  ''' <summary>A designed component's place in the host; setting Name renames it.</summary>
  Private Class Site
    Implements ISite

    Private ReadOnly moHost As DesignerHost
    Private ReadOnly moComponent As IComponent
    Private msName As String

    Public Sub New(ByVal poHost As DesignerHost, ByVal poComponent As IComponent, ByVal psName As String)
      moHost = poHost
      moComponent = poComponent
      msName = psName
    End Sub

    Public ReadOnly Property Component As IComponent Implements ISite.Component
      Get
        Return moComponent
      End Get
    End Property

    Public ReadOnly Property Container As IContainer Implements ISite.Container
      Get
        Return moHost
      End Get
    End Property

    Public ReadOnly Property DesignMode As Boolean Implements ISite.DesignMode
      Get
        ' Every sited component reports design mode.
        Return True
      End Get
    End Property

    Public Property Name As String Implements ISite.Name
      Get
        Return msName
      End Get
      Set(value As String)
        ' Setting the same name raises no rename.
        If value = msName Then Return
        Dim sOldName As String = msName
        msName = value
        If TypeOf moComponent Is Control Then CType(moComponent, Control).Name = value
        ' The rename is raised after both the site and the control hold the new name.
        moHost.OnComponentRename(moComponent, sOldName, value)
      End Set
    End Property

    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
      ' A component asking its site gets the host's services.
      Return moHost.GetService(serviceType)
    End Function
  End Class

End Class

''' <summary>The designed components that are selected; the first is the primary selection.</summary>
Friend Class SelectionService
  Implements ISelectionService

  ''' <summary>
  ''' In selection order; index 0 is the primary selection.
  ''' </summary>
  Private ReadOnly mlSelected As New List(Of Object)

  Public Event SelectionChanged As EventHandler Implements ISelectionService.SelectionChanged
  Public Event SelectionChanging As EventHandler Implements ISelectionService.SelectionChanging

  Public Sub New(ByVal poHost As DesignerHost)
    ' A component that leaves the host leaves the selection.
    AddHandler poHost.ComponentRemoving, Sub(sender, e) SetSelectedComponents(New Object() {e.Component}, SelectionTypes.Remove)
  End Sub

  Public ReadOnly Property PrimarySelection As Object Implements ISelectionService.PrimarySelection
    Get
      ' Nothing when the selection is empty.
      Return If(mlSelected.Count, mlSelected(0), Nothing)
    End Get
  End Property

  Public ReadOnly Property SelectionCount As Integer Implements ISelectionService.SelectionCount
    Get
      Return mlSelected.Count
    End Get
  End Property

  Public Function GetComponentSelected(ByVal component As Object) As Boolean Implements ISelectionService.GetComponentSelected
    Return mlSelected.Contains(component)
  End Function

  Public Function GetSelectedComponents() As ICollection Implements ISelectionService.GetSelectedComponents
    ' A copy, so callers may change the selection while walking it.
    Return mlSelected.ToArray
  End Function

  Public Sub SetSelectedComponents(ByVal components As ICollection) Implements ISelectionService.SetSelectedComponents
    ' Auto counts as a click, so a call from code while Control or Shift is held toggles.
    SetSelectedComponents(components, SelectionTypes.Auto)
  End Sub

  ''' <summary>
  ''' Remove, Add and Toggle change the selection by the components; otherwise they replace it,
  ''' but with Control or Shift held a click toggles, and a click on a selected component only
  ''' makes it the primary one.
  ''' </summary>
  Public Sub SetSelectedComponents(ByVal components As ICollection, ByVal selectionType As SelectionTypes) Implements ISelectionService.SetSelectedComponents
    ' A Nothing collection becomes an empty list; in the replace case this clears the selection.
    Dim lComponents As List(Of Object) = If(components Is Nothing, New List(Of Object), components.Cast(Of Object).ToList)
    Dim lBefore As New List(Of Object)(mlSelected)
    Dim bClick As Boolean = (selectionType And (SelectionTypes.Auto Or SelectionTypes.Primary)) <> 0
    ' Control.ModifierKeys reads the keyboard at the moment of the call.
    If bClick AndAlso (Control.ModifierKeys And (Keys.Control Or Keys.Shift)) <> 0 Then selectionType = SelectionTypes.Toggle

    RaiseEvent SelectionChanging(Me, EventArgs.Empty)
    If (selectionType And SelectionTypes.Remove) <> 0 Then
      mlSelected.RemoveAll(Function(o) lComponents.Contains(o))
    ElseIf (selectionType And SelectionTypes.Add) <> 0 Then
      mlSelected.AddRange(lComponents.Where(Function(o) Not mlSelected.Contains(o)))
    ElseIf (selectionType And SelectionTypes.Toggle) <> 0 Then
      For Each oComponent As Object In lComponents
        If Not mlSelected.Remove(oComponent) Then mlSelected.Add(oComponent)
      Next
    ElseIf bClick AndAlso lComponents.Count = 1 AndAlso mlSelected.Contains(lComponents(0)) Then
      mlSelected.Remove(lComponents(0))
      mlSelected.Insert(0, lComponents(0))
    Else
      mlSelected.Clear()
      ' Distinct keeps a component listed twice only once.
      mlSelected.AddRange(lComponents.Distinct)
    End If
    ' SelectionChanging has already been raised even when nothing changed; a new order alone
    ' counts as a change, since SequenceEqual compares positions.
    If mlSelected.SequenceEqual(lBefore) Then Return
    ' The containers paint their controls' grab handles: they are painted again.
    For Each oControl As Control In lBefore.Concat(mlSelected).OfType(Of Control).Where(Function(c) c.Parent IsNot Nothing)
      oControl.Parent.Invalidate(True)
    Next
    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
  End Sub
End Class

''' <summary>Names a new component after its type with the first free number: Label1, Label2, …</summary>
Friend Class NameCreationService
  Implements INameCreationService

  Public Function CreateName(ByVal container As IContainer, ByVal dataType As Type) As String Implements INameCreationService.CreateName
    Dim iNumber As Integer = 1
    ' The collection is looked up by site name; a Nothing container gives number 1 at once.
    Do While container IsNot Nothing AndAlso container.Components(dataType.Name & iNumber.ToString) IsNot Nothing
      iNumber += 1
    Loop
    Return dataType.Name & iNumber.ToString
  End Function

  Public Function IsValidName(ByVal name As String) As Boolean Implements INameCreationService.IsValidName
    ' A Nothing or empty name has Len 0 and is invalid; IsLetter accepts letters outside ASCII
    ' too.
    Return Len(name) > 0 AndAlso (Char.IsLetter(name(0)) OrElse name(0) = "_"c) AndAlso name.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c)
  End Function

  Public Sub ValidateName(ByVal name As String) Implements INameCreationService.ValidateName
    If Not IsValidName(name) Then Throw New ArgumentException("Nome non valido: " & name)
  End Sub
End Class

''' <summary>What the designers and the property grid ask of the window that hosts them.</summary>
Friend Class UIService
  Implements IUIService

  Private ReadOnly moOwner As Form
  ''' <summary>
  ''' DialogFont and HighlightColor are the style keys offered to the designers and the property
  ''' grid.
  ''' </summary>
  Private ReadOnly mdStyles As New Hashtable

  Public Sub New(ByVal poOwner As Form)
    moOwner = poOwner
    mdStyles("DialogFont") = poOwner.Font
    mdStyles("HighlightColor") = SystemColors.Highlight
  End Sub

  Public ReadOnly Property Styles As IDictionary Implements IUIService.Styles
    Get
      Return mdStyles
    End Get
  End Property

  Public Function CanShowComponentEditor(ByVal component As Object) As Boolean Implements IUIService.CanShowComponentEditor
    ' No component editor is offered, so ShowComponentEditor always reports False.
    Return False
  End Function

  Public Function ShowComponentEditor(ByVal component As Object, ByVal parent As IWin32Window) As Boolean Implements IUIService.ShowComponentEditor
    Return False
  End Function

  Public Function GetDialogOwnerWindow() As IWin32Window Implements IUIService.GetDialogOwnerWindow
    Return moOwner
  End Function

  Public Sub SetUIDirty() Implements IUIService.SetUIDirty
  End Sub

  Public Function ShowDialog(ByVal form As Form) As DialogResult Implements IUIService.ShowDialog
    ' Dialogs open modally, owned by the hosting window.
    Return form.ShowDialog(moOwner)
  End Function

  Public Sub ShowError(ByVal message As String) Implements IUIService.ShowError
    BpEngine1.ShowError(moOwner, message)
  End Sub

  Public Sub ShowError(ByVal ex As Exception) Implements IUIService.ShowError
    BpEngine1.ShowError(moOwner, ex.Message)
  End Sub

  Public Sub ShowError(ByVal ex As Exception, ByVal message As String) Implements IUIService.ShowError
    ' The given message is shown in place of the exception's own.
    BpEngine1.ShowError(moOwner, message)
  End Sub

  Public Sub ShowMessage(ByVal message As String) Implements IUIService.ShowMessage
    ShowMessageOk(moOwner, message)
  End Sub

  Public Sub ShowMessage(ByVal message As String, ByVal caption As String) Implements IUIService.ShowMessage
    ' The caption is not passed on.
    ShowMessageOk(moOwner, message)
  End Sub

  Public Function ShowMessage(ByVal message As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult Implements IUIService.ShowMessage
    Return MessageBox.Show(moOwner, message, caption, buttons)
  End Function

  Public Function ShowToolWindow(ByVal toolWindow As Guid) As Boolean Implements IUIService.ShowToolWindow
    Return False
  End Function
End Class

''' <summary>The menu commands of the designed form, made without a service provider.</summary>
Friend Class MenuCommandService
  Inherits System.ComponentModel.Design.MenuCommandService

  Public Sub New()
    ' Services the base class looks up come from this empty container, not from the host's.
    MyBase.New(New ServiceContainer)
  End Sub
End Class

''' <summary>A plain control's designer. Mono's drag loop hands the dragged control the drag's own mouse moves,
''' and its ControlDesigner would begin a second drag inside the first: one drag at a time.</summary>
Friend Class PlainDesigner
  Inherits ControlDesigner
  Private mbDragging As Boolean

  Protected Overrides Sub OnMouseDragBegin(ByVal x As Integer, ByVal y As Integer)
    If mbDragging Then Return
    mbDragging = True
    Try
      MyBase.OnMouseDragBegin(x, y)
    Finally
      ' Finally clears the flag even when the base call throws, so later drags can begin.
      mbDragging = False
    End Try
  End Sub
End Class

''' <summary>The navigator's designer: a click on a tab header goes to the navigator, which shows that page.</summary>
Friend Class NavigatorDesigner
  Inherits PlainDesigner

  ''' <summary>Mono's designers pass the mouse message's point, in the navigator's client coordinates.</summary>
  Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean
    ' Returning True hands the mouse to the control itself, so a click on a tab header switches
    ' the page while a click elsewhere stays with the designer for selecting and dragging.
    Dim oNavigator As TabControl = CType(Control, TabControl)
    ' With no pages the range is empty and every point is the designer's.
    Return Enumerable.Range(0, oNavigator.TabCount).Any(Function(i) oNavigator.GetTabRect(i).Contains(point))
  End Function
End Class
