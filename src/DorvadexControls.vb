Imports System.ComponentModel

Friend Class DorvadexToolStrip
  Inherits ToolStrip

  Public Sub New()
    MyBase.New(New ToolStripItem() {})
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
''' A PropertyGrid that can show a single object with only some of its properties: those not in
''' HiddenProperties and without any of HiddenAttributes, and those in BrowsableProperties. While
''' the three are Nothing it shows every property.
''' </summary>
Friend Class DorvadexPropertyGrid
  Inherits PropertyGrid

  Private moSelected As Object

  Public Property BrowsableProperties As String()
  Public Property HiddenProperties As String()
  Public Property HiddenAttributes As Attribute()

  Public Shadows Property SelectedObject As Object
    Get
      Return moSelected
    End Get
    Set(value As Object)
      moSelected = value
      If value Is Nothing OrElse (BrowsableProperties Is Nothing AndAlso HiddenProperties Is Nothing AndAlso HiddenAttributes Is Nothing) Then
        MyBase.SelectedObject = value
      Else
        MyBase.SelectedObject = New PropertyFilter(value, Me)
      End If
    End Set
  End Property

  Public Shadows Property SelectedObjects As Object()
    Get
      Return MyBase.SelectedObjects
    End Get
    Set(value As Object())
      moSelected = If(value Is Nothing OrElse value.Length = 0, Nothing, value(0))
      MyBase.SelectedObjects = value
    End Set
  End Property

  Private Function IsShown(ByVal poProperty As PropertyDescriptor) As Boolean
    If BrowsableProperties IsNot Nothing AndAlso BrowsableProperties.Contains(poProperty.Name, StringComparer.OrdinalIgnoreCase) Then Return True
    If HiddenProperties IsNot Nothing AndAlso HiddenProperties.Contains(poProperty.Name, StringComparer.OrdinalIgnoreCase) Then Return False
    If HiddenAttributes IsNot Nothing AndAlso HiddenAttributes.Any(Function(a) poProperty.Attributes.Contains(a)) Then Return False
    Return HiddenProperties IsNot Nothing OrElse HiddenAttributes IsNot Nothing
  End Function

  ''' <summary>Shows the grid an object through the properties that IsShown lets through.</summary>
  Private Class PropertyFilter
    Implements ICustomTypeDescriptor

    Private ReadOnly moObject As Object
    Private ReadOnly moGrid As DorvadexPropertyGrid

    Public Sub New(ByVal poObject As Object, ByVal poGrid As DorvadexPropertyGrid)
      moObject = poObject
      moGrid = poGrid
    End Sub

    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
      Dim oShown = From p As PropertyDescriptor In TypeDescriptor.GetProperties(moObject, attributes) Where moGrid.IsShown(p)
      Return New PropertyDescriptorCollection(oShown.ToArray)
    End Function

    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
      Return GetProperties(Nothing)
    End Function

    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
      Return moObject
    End Function

    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
      Return TypeDescriptor.GetAttributes(moObject)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
      Return TypeDescriptor.GetClassName(moObject)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
      Return TypeDescriptor.GetComponentName(moObject)
    End Function

    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
      Return TypeDescriptor.GetConverter(moObject)
    End Function

    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
      Return TypeDescriptor.GetDefaultEvent(moObject)
    End Function

    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
      Return TypeDescriptor.GetDefaultProperty(moObject)
    End Function

    Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
      Return TypeDescriptor.GetEditor(moObject, editorBaseType)
    End Function

    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
      Return TypeDescriptor.GetEvents(moObject, attributes)
    End Function

    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
      Return TypeDescriptor.GetEvents(moObject)
    End Function
  End Class
End Class
