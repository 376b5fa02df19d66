' Stand-in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid), which no registry serves: a
' DataGridView with the members that DORVADEX calls, written from those calls.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.IO
Imports System.Xml

Public Enum CellTipEnum
    NoCellTips
    Anchored
    Floating
End Enum

Public Enum DirectionAfterEnterEnum
    MoveNone
    MoveRight
    MoveDown
End Enum

Public Enum TabActionEnum
    ControlNavigation
    ColumnNavigation
    GridNavigation
End Enum

Public Enum RowTypeEnum
    DataRow
    EmptyRow
End Enum

Public Class PreviewInfo
    Public Property Location As Point
    Public Property Size As Size
    Public Property ZoomFactor As Double
End Class

Public Class PrintInfo
    Public Property PageSettings As Printing.PageSettings
End Class

''' <summary>A column: what it shows (Caption, Width, Visible) and which field it binds (DataField).</summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class C1DataColumn
    Friend Owner As C1TrueDBGrid
    Private msCaption As String = ""
    Private msDataField As String = ""
    Private miWidth As Integer = 100
    Private mbVisible As Boolean = True

    Public Property Caption As String
        Get
            Return msCaption
        End Get
        Set(value As String)
            msCaption = value : Changed()
        End Set
    End Property

    Public Property DataField As String
        Get
            Return msDataField
        End Get
        Set(value As String)
            msDataField = value : Changed()
        End Set
    End Property

    Public Property Width As Integer
        Get
            Return miWidth
        End Get
        Set(value As Integer)
            miWidth = value : Changed()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return mbVisible
        End Get
        Set(value As Boolean)
            mbVisible = value : Changed()
        End Set
    End Property

    Public Property DefaultValue As String = ""
    ''' <summary>Edited as text in a property sheet, as a control's Tag is.</summary>
    <TypeConverter(GetType(StringConverter))>
    Public Property Tag As Object

    ''' <summary>The filter cell of this column offers the column's values to pick from.</summary>
    Public Property FilterDropdown As Boolean

    ''' <summary>The value of this column in the current row.</summary>
    <Browsable(False)>
    Public Property Text As String
        Get
            Dim oRow As DataRowView = If(Owner Is Nothing, Nothing, Owner.CurrentRowView)
            If oRow Is Nothing OrElse Not oRow.Row.Table.Columns.Contains(DataField) Then Return ""
            Return Convert.ToString(oRow(DataField))
        End Get
        Set(value As String)
            Dim oRow As DataRowView = If(Owner Is Nothing, Nothing, Owner.CurrentRowView)
            If oRow IsNot Nothing Then oRow(DataField) = value : oRow.EndEdit()
        End Set
    End Property

    Private Sub Changed()
        If Owner IsNot Nothing Then Owner.ColumnsShow()
    End Sub

    Public Overrides Function ToString() As String
        Return If(Caption = "", DataField, Caption)
    End Function
End Class

<Editor(GetType(CollectionEditor), GetType(UITypeEditor))>
Public Class C1DataColumnCollection
    Inherits Collection(Of C1DataColumn)
    Private ReadOnly moOwner As C1TrueDBGrid

    Friend Sub New(ByVal poOwner As C1TrueDBGrid)
        moOwner = poOwner
    End Sub

    ''' <summary>The column whose DataField or Caption is the name, ignoring case.</summary>
    Default Public Overloads ReadOnly Property Item(ByVal psName As String) As C1DataColumn
        Get
            For Each oColumn As C1DataColumn In Me
                If String.Equals(oColumn.DataField, psName, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(oColumn.Caption, psName, StringComparison.OrdinalIgnoreCase) Then Return oColumn
            Next
            Throw New ArgumentException("No column named " & psName)
        End Get
    End Property

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C1DataColumn)
        item.Owner = moOwner
        MyBase.InsertItem(index, item)
        moOwner.ColumnsShow()
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C1DataColumn)
        item.Owner = moOwner
        MyBase.SetItem(index, item)
        moOwner.ColumnsShow()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        moOwner.ColumnsShow()
    End Sub

    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        moOwner.ColumnsShow()
    End Sub
End Class

Public Class C1DisplayColumn
    Public ReadOnly DataColumn As C1DataColumn

    Friend Sub New(ByVal poColumn As C1DataColumn)
        DataColumn = poColumn
    End Sub

    Public Property Visible As Boolean
        Get
            Return DataColumn.Visible
        End Get
        Set(value As Boolean)
            DataColumn.Visible = value
        End Set
    End Property
End Class

Public Class ViewRow
    Public Property RowType As RowTypeEnum
End Class

''' <summary>The grid's one split: its display columns and its rows.</summary>
Public Class Split
    Private ReadOnly moOwner As C1TrueDBGrid

    Friend Sub New(ByVal poOwner As C1TrueDBGrid)
        moOwner = poOwner
    End Sub

    Public ReadOnly Property DisplayColumns(ByVal piIndex As Integer) As C1DisplayColumn
        Get
            ' Each call wraps the data column in a new display column that keeps nothing of its
            ' own and whose Visible is the data column's. C1TrueDBGrid's splits, by contrast, keep
            ' their display columns and those columns' settings.
            Return New C1DisplayColumn(moOwner.Columns(piIndex))
        End Get
    End Property

    Public ReadOnly Property Rows(ByVal piIndex As Integer) As ViewRow
        Get
            Return New ViewRow With {.RowType = If(piIndex < moOwner.DataRowCount, RowTypeEnum.DataRow, RowTypeEnum.EmptyRow)}
        End Get
    End Property
End Class

Public Class ColEventArgs
    Inherits EventArgs
    Public ReadOnly ColIndex As Integer
    Public ReadOnly Column As C1DisplayColumn

    Public Sub New(ByVal piColIndex As Integer, ByVal poColumn As C1DisplayColumn)
        ColIndex = piColIndex
        Column = poColumn
    End Sub
End Class

Public Class FetchCellTipsEventArgs
    Inherits EventArgs
    Public ReadOnly Row As Integer
    Public ReadOnly ColIndex As Integer
    Public ReadOnly Column As C1DisplayColumn
    Public Property CellTip As String = ""

    Public Sub New(ByVal piRow As Integer, ByVal piColIndex As Integer, ByVal poColumn As C1DisplayColumn)
        Row = piRow
        ColIndex = piColIndex
        Column = poColumn
    End Sub
End Class

Public Class C1TrueDBGrid
    Inherits UserControl
    Implements ISupportInitialize

    Public Event ButtonClick As EventHandler(Of ColEventArgs)
    Public Event FetchCellTips As EventHandler(Of FetchCellTipsEventArgs)
    Public Event FilterButtonClick As EventHandler(Of ColEventArgs)

    Private WithEvents moGrid As New RowsGrid With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
                                                       .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .ShowCellToolTips = True}
    Private ReadOnly moFilterBar As New Panel With {.Dock = DockStyle.Top, .Height = 22, .Visible = False}
    Private ReadOnly moCaption As New Label With {.Dock = DockStyle.Top, .Visible = False, .TextAlign = ContentAlignment.MiddleCenter}
    Private moDataSource As Object
    Private mbColumnsShowing As Boolean

    Public Sub New()
        Columns = New C1DataColumnCollection(Me)
        FocusedSplit = New Split(Me)
        Controls.Add(moGrid)
        Controls.Add(moFilterBar)
        Controls.Add(moCaption)
    End Sub

#Region " properties "
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Columns As C1DataColumnCollection
    <Browsable(False)>
    Public ReadOnly Property FocusedSplit As Split
    <Browsable(False)>
    Public ReadOnly Property Images As New List(Of Image)
    Public ReadOnly Property PreviewInfo As New PreviewInfo
    Public ReadOnly Property PrintInfo As New PrintInfo
    Public Property PictureFilterBar As Image
    Public Property PropBag As String = ""
    ''' <summary>
    ''' This property and the others down to GroupByCaption are only stored, and SaveLayout writes
    ''' those a property sheet edits as text. The grid acts on none of them, unlike C1TrueDBGrid,
    ''' where EmptyRows, for example, fills the space below the last row and TabAction chooses where
    ''' Tab moves.
    ''' </summary>
    Public Property AllowHorizontalSplit As Boolean
    Public Property AllowVerticalSplit As Boolean
    Public Property AllowUpdateOnBlur As Boolean
    Public Property MaintainRowCurrency As Boolean
    Public Property WrapCellPointer As Boolean
    Public Property EmptyRows As Boolean
    Public Property CellTips As CellTipEnum
    Public Property DirectionAfterEnter As DirectionAfterEnterEnum
    Public Property TabAction As TabActionEnum
    Public Property GroupByCaption As String = ""

    Public Property Caption As String
        Get
            Return moCaption.Text
        End Get
        Set(value As String)
            moCaption.Text = value
            moCaption.Visible = Len(value) > 0
        End Set
    End Property

    Public Property CaptionHeight As Integer
        Get
            Return moCaption.Height
        End Get
        Set(value As Integer)
            moCaption.Height = value
        End Set
    End Property

    Public Property RowHeight As Integer
        Get
            Return moGrid.RowTemplate.Height
        End Get
        Set(value As Integer)
            ' Never lower than its font needs: a lower row shows no text in Mono's DataGridView.
            moGrid.RowTemplate.Height = Math.Max(value, moGrid.Font.Height + 5)
        End Set
    End Property

    Public Property AllowUpdate As Boolean
        Get
            Return Not moGrid.ReadOnly
        End Get
        Set(value As Boolean)
            moGrid.ReadOnly = Not value
        End Set
    End Property

    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return moGrid.BorderStyle
        End Get
        Set(value As BorderStyle)
            moGrid.BorderStyle = value
        End Set
    End Property

    Public Property AlternatingRows As Boolean
        Get
            Return Not moGrid.AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
        End Get
        Set(value As Boolean)
            ' Turning this on always paints every second row with one fixed color, whereas
            ' C1TrueDBGrid takes the colors from its EvenRow and OddRow styles.
            moGrid.AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.AliceBlue, Color.Empty)
        End Set
    End Property

    Public Property FilterBar As Boolean
        Get
            Return moFilterBar.Visible
        End Get
        Set(value As Boolean)
            moFilterBar.Visible = value
        End Set
    End Property

    <Browsable(False)>
    Public Property DataSource As Object
        Get
            Return moDataSource
        End Get
        Set(value As Object)
            SetDataBinding(value, "", True)
        End Set
    End Property

    ''' <summary>The bookmarks (row numbers) of the selected rows, in row order.</summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedRows As List(Of Integer)
        Get
            ' The list is built anew on each call, so adding to it or removing from it selects
            ' nothing. C1TrueDBGrid's SelectedRows collection selects the rows added to it.
            Return (From oRow As DataGridViewRow In moGrid.SelectedRows Select oRow.Index Order By Index).ToList
        End Get
    End Property

    ''' <summary>The row number of the current row; setting it makes that row current and keeps the selection.</summary>
    <Browsable(False)>
    Public Property Bookmark As Integer
        Get
            Return If(moGrid.CurrentRow Is Nothing, -1, moGrid.CurrentRow.Index)
        End Get
        Set(value As Integer)
            Dim lSelected As List(Of Integer) = SelectedRows
            moGrid.CurrentCell = (From c As DataGridViewCell In moGrid.Rows(value).Cells Where c.Visible).FirstOrDefault
            lSelected.ForEach(Sub(i) moGrid.Rows(i).Selected = True)
        End Set
    End Property

    Friend ReadOnly Property CurrentRowView As DataRowView
        Get
            Return If(moGrid.CurrentRow Is Nothing, Nothing, TryCast(moGrid.CurrentRow.DataBoundItem, DataRowView))
        End Get
    End Property

    Friend ReadOnly Property DataRowCount As Integer
        Get
            Return moGrid.Rows.Count
        End Get
    End Property
#End Region

#Region " binding "
    ''' <summary>Binds the grid again to its data source.</summary>
    Public Sub SetDataBinding()
        SetDataBinding(moDataSource, "", True)
    End Sub

    ''' <summary>
    ''' Shows the rows of a DataTable (or DataView), adding a column for each of its columns where
    ''' the grid has none; holdFields False drops the grid's columns first.
    ''' </summary>
    Public Sub SetDataBinding(ByVal poSource As Object, ByVal psMember As String, ByVal pbHoldFields As Boolean)
        moDataSource = poSource
        ' The member name is ignored, and any source other than a DataTable or DataView binds no
        ' rows. C1TrueDBGrid also takes a DataSet with a member name, and other lists. A DataView
        ' is reduced to its table, so that view's own filter and sort are not used here.
        Dim oTable As DataTable = If(TypeOf poSource Is DataView, CType(poSource, DataView).Table, TryCast(poSource, DataTable))
        If Not pbHoldFields Then Columns.Clear()
        If oTable IsNot Nothing AndAlso Columns.Count = 0 Then
            For Each oDataColumn As DataColumn In oTable.Columns
                Columns.Add(New C1DataColumn With {.Caption = oDataColumn.ColumnName, .DataField = oDataColumn.ColumnName})
            Next
        End If
        moGrid.DataSource = If(oTable Is Nothing, Nothing, New DataView(oTable))
        FilterApply()
    End Sub

    ''' <summary>Shows the Columns collection in the grid and in the filter bar.</summary>
    Friend Sub ColumnsShow()
        If mbColumnsShowing Then Return
        mbColumnsShowing = True
        moGrid.Columns.Clear()
        moFilterBar.Controls.Clear()
        For Each oColumn As C1DataColumn In Columns
            moGrid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = oColumn.Caption, .DataPropertyName = oColumn.DataField,
                                                                  .Width = Math.Max(oColumn.Width, 5), .Visible = oColumn.Visible})
            Dim oFilter As New TextBox With {.Tag = oColumn, .Visible = oColumn.Visible}
            AddHandler oFilter.TextChanged, Sub() FilterApply()
            AddHandler oFilter.DoubleClick, AddressOf Filter_DoubleClick
            moFilterBar.Controls.Add(oFilter)
        Next
        mbColumnsShowing = False
        FilterBarLayout()
    End Sub
#End Region

#Region " filter bar "
    Private Sub FilterBarLayout() Handles moGrid.ColumnWidthChanged, moGrid.Scroll, moGrid.ColumnDisplayIndexChanged
        For i As Integer = 0 To moFilterBar.Controls.Count - 1
            Dim oBounds As Rectangle = moGrid.GetColumnDisplayRectangle(i, False)
            moFilterBar.Controls(i).SetBounds(oBounds.Left, 0, oBounds.Width, moFilterBar.Height)
        Next
    End Sub

    ''' <summary>Keeps the rows whose value in each filtered column starts with what its filter cell holds.</summary>
    Private Sub FilterApply()
        Dim oView As DataView = TryCast(moGrid.DataSource, DataView)
        If oView Is Nothing Then Return
        Dim sFilters As New List(Of String)
        For Each oFilter As Control In moFilterBar.Controls
            Dim sField As String = CType(oFilter.Tag, C1DataColumn).DataField
            If Len(oFilter.Text) AndAlso oView.Table.Columns.Contains(sField) Then
                Dim sText As String = System.Text.RegularExpressions.Regex.Replace(oFilter.Text.Replace("'", "''"), "[\[\]\*%]", "[$0]")
                sFilters.Add("Convert([" & sField.Replace("]", "\]") & "], 'System.String') LIKE '" & sText & "*'")
            End If
        Next
        oView.RowFilter = String.Join(" AND ", sFilters)
    End Sub

    Private Sub Filter_DoubleClick(sender As Object, e As EventArgs)
        Dim oFilter As TextBox = CType(sender, TextBox)
        Dim oColumn As C1DataColumn = CType(oFilter.Tag, C1DataColumn)
        ' A double-click in a filter cell stands in for C1TrueDBGrid's filter button. The event
        ' fires before any drop-down values are offered.
        RaiseEvent FilterButtonClick(Me, New ColEventArgs(Columns.IndexOf(oColumn), New C1DisplayColumn(oColumn)))
        Dim oTable As DataTable = TryCast(CType(moGrid.DataSource, DataView)?.Table, DataTable)
        If oColumn.FilterDropdown AndAlso oTable IsNot Nothing AndAlso oTable.Columns.Contains(oColumn.DataField) Then
            oFilter.AutoCompleteCustomSource.Clear()
            oFilter.AutoCompleteCustomSource.AddRange((From r As DataRow In oTable.Rows Select Convert.ToString(r(oColumn.DataField))).Distinct.ToArray)
            oFilter.AutoCompleteSource = AutoCompleteSource.CustomSource
            oFilter.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        End If
    End Sub
#End Region

#Region " events "
    Private Sub moGrid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles moGrid.CellDoubleClick
        ' Any double-click on a cell raises ButtonClick, whereas C1TrueDBGrid raises it only when
        ' a column's cell button is clicked.
        If e.ColumnIndex >= 0 Then RaiseEvent ButtonClick(Me, New ColEventArgs(e.ColumnIndex, FocusedSplit.DisplayColumns(e.ColumnIndex)))
    End Sub

    Private Sub moGrid_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles moGrid.CellToolTipTextNeeded
        ' Tips are fetched whatever CellTips holds, whereas C1TrueDBGrid raises FetchCellTips only
        ' when CellTips is not NoCellTips.
        If e.ColumnIndex < 0 Then Return
        Dim oArgs As New FetchCellTipsEventArgs(e.RowIndex, e.ColumnIndex, FocusedSplit.DisplayColumns(e.ColumnIndex))
        RaiseEvent FetchCellTips(Me, oArgs)
        e.ToolTipText = oArgs.CellTip
    End Sub
#End Region

#Region " layout files "
    ''' <summary>The grid's own properties that a layout carries: those declared here that a property sheet edits as text.</summary>
    Private Function LayoutProperties() As IEnumerable(Of PropertyDescriptor)
        Dim lDeclared = GetType(C1TrueDBGrid).GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).Select(Function(p) p.Name)
        Return From oProperty As PropertyDescriptor In TypeDescriptor.GetProperties(Me)
               Where lDeclared.Contains(oProperty.Name) AndAlso oProperty.IsBrowsable AndAlso Not oProperty.IsReadOnly AndAlso oProperty.Converter.CanConvertFrom(GetType(String))
    End Function

    ''' <summary>Writes the grid's own properties and its columns (caption, data field, width, visibility) as XML.</summary>
    Public Sub SaveLayout(ByVal poStream As Stream)
        ' The layout holds only the grid's declared text-convertible properties and four
        ' attributes per column. None of the styles that C1TrueDBGrid's own layout files carry are
        ' included, and such files fail in LoadLayout unless their root element is named Layout.
        Using oWriter As XmlWriter = XmlWriter.Create(poStream, New XmlWriterSettings With {.Indent = True, .CloseOutput = False})
            oWriter.WriteStartElement("Layout")
            For Each oProperty As PropertyDescriptor In LayoutProperties()
                oWriter.WriteAttributeString(oProperty.Name, oProperty.Converter.ConvertToInvariantString(oProperty.GetValue(Me)))
            Next
            For Each oColumn As C1DataColumn In Columns
                oWriter.WriteStartElement("Column")
                oWriter.WriteAttributeString("Caption", oColumn.Caption)
                oWriter.WriteAttributeString("DataField", oColumn.DataField)
                oWriter.WriteAttributeString("Width", oColumn.Width.ToString)
                oWriter.WriteAttributeString("Visible", oColumn.Visible.ToString)
                oWriter.WriteEndElement()
            Next
            oWriter.WriteEndElement()
        End Using
    End Sub

    Public Sub SaveLayout(ByVal psFileName As String)
        Using oStream As New FileStream(psFileName, FileMode.Create, FileAccess.Write)
            SaveLayout(oStream)
        End Using
    End Sub

    ''' <summary>Reads the properties and replaces the columns with those of a layout that SaveLayout wrote.</summary>
    Public Sub LoadLayout(ByVal poStream As Stream)
        Dim oDocument As New XmlDocument
        oDocument.Load(poStream)
        If oDocument.DocumentElement.Name <> "Layout" Then Throw New XmlException("The file is not a grid layout.")
        For Each oProperty As PropertyDescriptor In LayoutProperties()
            If oDocument.DocumentElement.HasAttribute(oProperty.Name) Then
                oProperty.SetValue(Me, oProperty.Converter.ConvertFromInvariantString(oDocument.DocumentElement.GetAttribute(oProperty.Name)))
            End If
        Next
        Columns.Clear()
        For Each oNode As XmlElement In oDocument.SelectNodes("/Layout/Column")
            Columns.Add(New C1DataColumn With {.Caption = oNode.GetAttribute("Caption"), .DataField = oNode.GetAttribute("DataField"),
                                               .Width = CInt(oNode.GetAttribute("Width")), .Visible = CBool(oNode.GetAttribute("Visible"))})
        Next
    End Sub

    Public Sub LoadLayout(ByVal psFileName As String)
        Using oStream As New FileStream(psFileName, FileMode.Open, FileAccess.Read)
            LoadLayout(oStream)
        End Using
    End Sub
#End Region

    ''' <summary>The grid's rows: a Ctrl+click adds its row to the selection or takes it out, which Mono's DataGridView doesn't.</summary>
    Private Class RowsGrid
        Inherits DataGridView

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim lSelected As List(Of DataGridViewRow) = SelectedRows.Cast(Of DataGridViewRow).ToList
            Dim iRow As Integer = HitTest(e.X, e.Y).RowIndex
            MyBase.OnMouseDown(e)
            If ModifierKeys <> Keys.Control OrElse iRow < 0 Then Return
            If Not lSelected.Remove(Rows(iRow)) Then lSelected.Add(Rows(iRow))
            ClearSelection()
            lSelected.ForEach(Sub(oRow) oRow.Selected = True)
        End Sub
    End Class

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

End Class
