Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.PropertyGridInternal

Friend Class DorvadexToolStrip
  Inherits ToolStrip

  Public Sub New()
    MyBase.New(New ToolStripItem() {})
  End Sub

  ''' <summary>
  ''' Mono sizes a hosted text box by its text, not by the size that the designer file gives it,
  ''' and leaves it 1 pixel wide when its text is set after it joined the strip: each hosted
  ''' control keeps the width it has at the first layout and is given its item's bounds.
  ''' </summary>
  Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
    For Each oHost As ToolStripControlHost In Items.OfType(Of ToolStripControlHost)
      If oHost.Control.MinimumSize.IsEmpty Then
        oHost.Control.MinimumSize = New Size(oHost.Width, 0)
        oHost.Control.MaximumSize = oHost.Control.MinimumSize
      End If
    Next
    MyBase.OnLayout(e)
    For Each oHost As ToolStripControlHost In Items.OfType(Of ToolStripControlHost)
      oHost.Control.Bounds = oHost.Bounds
    Next
  End Sub
End Class

Friend Class DorvadexSplitContainer
  Inherits SplitContainer
End Class

Friend Class DorvadexRichTextBox
  Inherits RichTextBox
End Class

Friend Class DorvadexMonthCalendar
  Inherits MonthCalendar
End Class

Friend Class DorvadexTextBox
  Inherits TextBox

  ''' <summary>Room kept free at the right of the text, in pixels.</summary>
  Public Property MarginRight As Integer
End Class

''' <summary>A heading bar: its text on the caption colours.</summary>
Friend Class DorvadexHeader
  Inherits Label

  Public Sub New()
    AutoSize = False
    Height = 24
    TextAlign = ContentAlignment.MiddleLeft
    BackColor = SystemColors.ActiveCaption
    ForeColor = SystemColors.ActiveCaptionText
    Font = New Font(Font, FontStyle.Bold)
  End Sub
End Class

''' <summary>The navigator that holds a layout's pages.</summary>
<Designer(GetType(NavigatorDesigner))>
Public Class DorvadexNavigator
  Inherits TabControl

  ''' <summary>The layout is shown embedded in its form, as a panel.</summary>
  Public Property LayoutAsPanel As Boolean
End Class

Public Class DorvadexGrid
  Inherits C1.Win.C1TrueDBGrid.C1TrueDBGrid
End Class

''' <summary>
''' A PropertyGrid that can show a single object with only some of its properties: those in
''' BrowsableProperties, and the others unless they are in HiddenProperties or have one of
''' HiddenAttributes (with only BrowsableProperties set, just those). While the three are Nothing
''' it shows every property.
''' </summary>
Friend Class DorvadexPropertyGrid
  Inherits PropertyGrid

  Private moChanges As IComponentChangeService

  Public Property BrowsableProperties As String()
  Public Property HiddenProperties As String()
  Public Property HiddenAttributes As Attribute()

  ''' <summary>The grid shows again each change made to a designed component it shows (a drag, a command).</summary>
  Protected Overrides Sub OnSelectedObjectsChanged(ByVal e As EventArgs)
    If moChanges IsNot Nothing Then RemoveHandler moChanges.ComponentChanged, AddressOf Component_Changed
    Dim oSite As ISite = If(TypeOf SelectedObject Is IComponent, CType(SelectedObject, IComponent).Site, Nothing)
    moChanges = If(oSite Is Nothing, Nothing, TryCast(oSite.GetService(GetType(IComponentChangeService)), IComponentChangeService))
    If moChanges IsNot Nothing Then AddHandler moChanges.ComponentChanged, AddressOf Component_Changed
    MyBase.OnSelectedObjectsChanged(e)
  End Sub

  Private Sub Component_Changed(ByVal sender As Object, ByVal e As ComponentChangedEventArgs)
    If SelectedObjects.Contains(e.Component) Then Refresh()
  End Sub

  Protected Overrides Function CreatePropertyTab(ByVal tabType As Type) As PropertyTab
    Return If(tabType Is GetType(PropertiesTab), New FilteredTab(Me), MyBase.CreatePropertyTab(tabType))
  End Function

  Private Function IsShown(ByVal poProperty As PropertyDescriptor) As Boolean
    If BrowsableProperties IsNot Nothing AndAlso BrowsableProperties.Contains(poProperty.Name, StringComparer.OrdinalIgnoreCase) Then Return True
    If HiddenProperties IsNot Nothing AndAlso HiddenProperties.Contains(poProperty.Name, StringComparer.OrdinalIgnoreCase) Then Return False
    If HiddenAttributes IsNot Nothing AndAlso HiddenAttributes.Any(Function(a) poProperty.Attributes.Contains(a)) Then Return False
    Return BrowsableProperties Is Nothing OrElse HiddenProperties IsNot Nothing OrElse HiddenAttributes IsNot Nothing
  End Function

  ''' <summary>The grid's properties tab: it lists the single object shown through IsShown.</summary>
  Private Class FilteredTab
    Inherits PropertiesTab

    Private ReadOnly moGrid As DorvadexPropertyGrid

    Public Sub New(ByVal poGrid As DorvadexPropertyGrid)
      moGrid = poGrid
    End Sub

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal component As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
      Dim oProperties As PropertyDescriptorCollection = MyBase.GetProperties(context, component, attributes)
      If moGrid.SelectedObjects.Length <> 1 OrElse component IsNot moGrid.SelectedObject Then Return oProperties
      Return New PropertyDescriptorCollection(oProperties.Cast(Of PropertyDescriptor).Where(AddressOf moGrid.IsShown).ToArray)
    End Function
  End Class
End Class
