' Stand-in for the DevExpress WinForms controls: the data grid (DevExpress.XtraGrid). GridControl
' hosts a DataGridView; its GridView turns the GridColumns into DataGridView columns, sorts and
' filters the rows through a BindingSource, and answers row questions by DataGridView row index
' (the "row handle").
Imports System.Xml.Linq
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Public Enum FormatConditionEnum
        None
        Expression
    End Enum

    Public Enum ColumnSortMode
        [Default]
        Value
    End Enum

    Public Enum ColumnGroupInterval
        [Default]
        DateMonth
    End Enum

    ''' <summary>Row styling rule; kept, not drawn.</summary>
    Public Class StyleFormatCondition
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property ApplyToRow As Boolean
        Public Property Condition As FormatConditionEnum
        Public Property Expression As String = ""
    End Class

    Public Class StyleFormatConditionCollection
        Inherits Collection(Of StyleFormatCondition)

        Public Sub AddRange(conditions As StyleFormatCondition())
            For Each c In conditions : Add(c) : Next
        End Sub
    End Class

    Public Class ViewCollection
        Inherits Collection(Of BaseView)

        Public Sub AddRange(views As BaseView())
            For Each v In views : Add(v) : Next
        End Sub
    End Class

    Public Class RepositoryItemCollection
        Inherits Collection(Of RepositoryItem)

        Public Sub AddRange(items As RepositoryItem())
            For Each i In items : Add(i) : Next
        End Sub
    End Class

    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Private _dataSource As Object, _mainView As BaseView, _init As Integer
        Friend ReadOnly Grid As New DataGridView
        Friend Source As BindingSource

        Public Sub New()
            With Grid
                .Dock = DockStyle.Fill
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .RowHeadersWidth = 24
                .BackgroundColor = SystemColors.Window
            End With
            AddHandler Grid.KeyUp, Sub(s, e) TryCast(_mainView, GridView)?.RaiseKeyUp(e)
            AddHandler Grid.ColumnWidthChanged, Sub(s, e) TryCast(_mainView, GridView)?.ColumnMoved(e.Column)
            AddHandler Grid.ColumnDisplayIndexChanged, Sub(s, e) TryCast(_mainView, GridView)?.ColumnMoved(e.Column)
            AddHandler Grid.Sorted, Sub(s, e) TryCast(_mainView, GridView)?.UserSorted()
            AddHandler Grid.CellFormatting, AddressOf FormatCell
            AddHandler Grid.DataError, Sub(s, e) e.ThrowException = False
            ' Validating the control (ValidateChildren) posts the editor and the focused row, as the real grid does.
            AddHandler Validating, Sub(s, e)
                                       Grid.EndEdit()
                                       Source?.EndEdit()
                                   End Sub
            Controls.Add(Grid)
        End Sub

        Public ReadOnly Property ViewCollection As New ViewCollection
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Property MenuManager As Object

        ''' <summary>DataTable, BindingSource or list whose rows the grid shows.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Bind()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing AndAlso value.GridControl IsNot Me Then value.GridControl = Me
                Bind()
            End Set
        End Property

        Friend ReadOnly Property Initializing As Boolean
            Get
                Return _init > 0
            End Get
        End Property

        Private Sub Bind()
            If _init > 0 Then Return
            Source = TryCast(_dataSource, BindingSource)
            If Source Is Nothing AndAlso _dataSource IsNot Nothing Then Source = New BindingSource(_dataSource, "")
            TryCast(_mainView, GridView)?.Rebuild()
            Grid.DataSource = Source
        End Sub

        ''' <summary>Shows the item text of an image combo column instead of the raw value.</summary>
        Private Sub FormatCell(sender As Object, e As DataGridViewCellFormattingEventArgs)
            Dim col = TryCast(Grid.Columns(e.ColumnIndex).Tag, GridColumn)
            Dim combo = TryCast(col?.ColumnEdit, RepositoryItemImageComboBox)
            If combo Is Nothing Then Return
            For Each item In combo.Items.OfType(Of XtraEditors.Controls.ImageComboBoxItem)()
                If Stub.SameValue(item.Value, e.Value) Then
                    e.Value = item.Description
                    e.FormattingApplied = True
                    Return
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _init > 0 Then _init -= 1
            Bind()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String
        Public MustOverride Property GridControl As GridControl
        Public MustOverride Sub BeginInit() Implements ISupportInitialize.BeginInit
        Public MustOverride Sub EndInit() Implements ISupportInitialize.EndInit
    End Class

    ''' <summary>The filter of a view: the column filters together.</summary>
    Public Class ViewFilter
        Private ReadOnly _view As GridView

        Friend Sub New(view As GridView)
            _view = view
        End Sub

        Public Sub Clear()
            For Each c In _view.Columns
                c.ClearFilter()
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum DrawFocusRectStyle
        [Default]
        RowFocus
    End Enum

    Public Class GridOptionsView
        ''' <summary>
        ''' None of these options is read anywhere, so no auto filter row or group panel ever
        ''' appears. In DevExpress, ShowAutoFilterRow adds a filter row above the data, and
        ''' ShowGroupPanel shows the group panel by default.
        ''' </summary>
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowChildrenInGroupPanel As Boolean
    End Class

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class GridOptionsBehavior
        Public Property AutoExpandAllGroups As Boolean
    End Class

    Public Class OptionsColumnLayout
        Public Property AddNewColumns As Boolean = True
        Public Property StoreAllOptions As Boolean
        Public Property StoreAppearance As Boolean
    End Class

    Public Class GridOptionsLayout
        Public ReadOnly Property Columns As New OptionsColumnLayout
    End Class

    Public Class GridView
        Inherits BaseView
        Private _grid As GridControl, _init As Integer, _building As Boolean, _filtered, _sorted As Boolean
        ''' <summary>Sort chosen by a header click or a restored layout; it replaces SortInfo.</summary>
        Private _userSort As String

        Public Event KeyUp As KeyEventHandler

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            SortInfo = New GridColumnSortInfoCollection(Me)
            ActiveFilter = New ViewFilter(Me)
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property SortInfo As GridColumnSortInfoCollection
        Public ReadOnly Property ActiveFilter As ViewFilter
        Public ReadOnly Property FormatConditions As New StyleFormatConditionCollection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsLayout As New GridOptionsLayout
        Public Property CustomizationFormBounds As Rectangle
        Public Property FocusRectStyle As DrawFocusRectStyle
        ''' <summary>Kept; rows are not grouped.</summary>
        Public Property GroupCount As Integer

        Public Overrides Property GridControl As GridControl
            Get
                Return _grid
            End Get
            Set(value As GridControl)
                _grid = value
                If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me Else Rebuild()
            End Set
        End Property

        Private ReadOnly Property Grid As DataGridView
            Get
                Return _grid?.Grid
            End Get
        End Property

        Friend Sub RaiseKeyUp(e As KeyEventArgs)
            RaiseEvent KeyUp(Me, e)
        End Sub

        Public Overrides Sub BeginInit()
            _init += 1
        End Sub

        Public Overrides Sub EndInit()
            If _init > 0 Then _init -= 1
            Rebuild()
        End Sub

        ''' <summary>Remembers a column width or position the user changed in the grid.</summary>
        Friend Sub ColumnMoved(dc As DataGridViewColumn)
            Dim col = TryCast(dc.Tag, GridColumn)
            If Not _building AndAlso col IsNot Nothing Then col.SetLayout(col.Visible, dc.DisplayIndex, dc.Width)
        End Sub

        Friend Sub UserSorted()
            Dim dc = Grid.SortedColumn
            If _building OrElse dc Is Nothing Then Return
            _userSort = dc.DataPropertyName & If(Grid.SortOrder = SortOrder.Descending, " DESC", " ASC")
        End Sub

        Private Function CurrentSort() As String
            If _userSort IsNot Nothing Then Return _userSort
            Return String.Join(", ", SortInfo.Select(Function(s) s.Column.FieldName & If(s.SortOrder = Data.ColumnSortOrder.Descending, " DESC", " ASC")))
        End Function

        ''' <summary>Makes the DataGridView columns from the visible GridColumns and applies sort and filter.</summary>
        Friend Sub Rebuild()
            If _grid Is Nothing OrElse _init > 0 OrElse _grid.Initializing OrElse _building Then Return
            _building = True
            Try
                Dim props = _grid.Source?.GetItemProperties(Nothing)
                If Columns.Count = 0 AndAlso props IsNot Nothing Then
                    For Each pd As PropertyDescriptor In props
                        Columns.Add(New GridColumn With {.FieldName = pd.Name, .Caption = pd.DisplayName, .Visible = True})
                    Next
                End If
                Grid.MultiSelect = OptionsSelection.MultiSelect
                Grid.Columns.Clear()
                For Each col In Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
                    Dim pd = props?.Find(col.FieldName, True)
                    Dim check = TypeOf col.ColumnEdit Is RepositoryItemCheckEdit OrElse
                        (pd IsNot Nothing AndAlso pd.PropertyType Is GetType(Boolean) AndAlso Not TypeOf col.ColumnEdit Is RepositoryItemImageComboBox)
                    Dim dc As DataGridViewColumn = If(check, New DataGridViewCheckBoxColumn(), New DataGridViewTextBoxColumn())
                    dc.Name = If(col.Name, col.FieldName)
                    dc.DataPropertyName = col.FieldName
                    dc.HeaderText = If(col.OptionsColumn.ShowCaption, If(String.IsNullOrEmpty(col.Caption), col.FieldName, col.Caption), "")
                    dc.Width = col.Width
                    dc.ReadOnly = col.OptionsColumn.ReadOnly
                    dc.DefaultCellStyle.Format = col.DisplayFormat.FormatString
                    dc.Tag = col
                    Grid.Columns.Add(dc)
                Next
                ApplySortAndFilter()
            Finally
                _building = False
            End Try
        End Sub

        ''' <summary>Sorts (user sort, else SortInfo) and filters by the column filters (DataView syntax).</summary>
        Friend Sub ApplySortAndFilter()
            Dim bs = _grid?.Source
            If bs Is Nothing Then Return
            Dim sort = CurrentSort()
            Dim filter = String.Join(" AND ", Columns.Where(Function(c) c.FilterInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(c.FilterInfo.FilterString)).
                                                         Select(Function(c) "(" & c.FilterInfo.FilterString & ")"))
            Try
                If sort <> "" OrElse _sorted Then bs.Sort = sort : _sorted = sort <> ""
            Catch ex As Exception
            End Try
            Try
                If filter <> "" OrElse _filtered Then bs.Filter = filter : _filtered = filter <> ""
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Row handles of the selected rows; without MultiSelect (or none selected) the focused row.</summary>
        Public Function GetSelectedRows() As Integer()
            If Grid Is Nothing Then Return New Integer() {}
            Dim rows As New List(Of Integer)
            If OptionsSelection.MultiSelect Then rows.AddRange(Grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index).OrderBy(Function(i) i))
            If rows.Count = 0 AndAlso Grid.CurrentCell IsNot Nothing Then rows.Add(Grid.CurrentCell.RowIndex)
            Return rows.ToArray()
        End Function

        ''' <summary>The data item of a row: a DataRowView for tables, the list item otherwise.</summary>
        Public Function GetRow(rowHandle As Integer) As Object
            If Grid Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= Grid.Rows.Count Then Return Nothing
            Return Grid.Rows(rowHandle).DataBoundItem
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Return TryCast(GetRow(rowHandle), DataRowView)?.Row
        End Function

        Public Property FocusedRowHandle As Integer
            Get
                If Grid?.CurrentCell Is Nothing Then Return Integer.MinValue
                Return Grid.CurrentCell.RowIndex
            End Get
            Set(value As Integer)
                If Grid Is Nothing OrElse value < 0 OrElse value >= Grid.Rows.Count OrElse Grid.Columns.Count = 0 Then Return
                Dim firstColumn = Grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
                If firstColumn IsNot Nothing Then Grid.CurrentCell = Grid.Rows(value).Cells(firstColumn.Index)
            End Set
        End Property

        ''' <summary>Removes the selected rows from the data source (data rows are deleted).</summary>
        Public Sub DeleteSelectedRows()
            Dim bs = _grid?.Source
            If bs Is Nothing Then Return
            For Each item In GetSelectedRows().Select(Function(h) GetRow(h)).Where(Function(o) o IsNot Nothing).ToList()
                bs.Remove(item)
            Next
        End Sub

        ''' <summary>Shows the current values of the data source again.</summary>
        Public Sub RefreshData()
            ' Control.Refresh only repaints the DataGridView. A DevExpress GridView's RefreshData
            ' re-reads the values from its data source.
            Grid?.Refresh()
        End Sub

        ''' <summary>Writes the columns (visibility, order, width) and the sort to an XML file.</summary>
        Public Sub SaveLayoutToXml(path As String)
            ' The file holds only each column's name, field name, visibility, visible index and
            ' width, plus the sort, in a format of its own. DevExpress writes its layout XML in
            ' its own serializer schema with many more options, so a layout file from DevExpress
            ' has none of the Column elements that RestoreLayoutFromXml reads.
            Dim doc = <GridLayout Sort=<%= CurrentSort() %>>
                          <%= From c In Columns Select <Column Name=<%= If(c.Name, "") %> FieldName=<%= c.FieldName %>
                                                              Visible=<%= c.Visible %> VisibleIndex=<%= c.VisibleIndex %> Width=<%= c.Width %>/> %>
                      </GridLayout>
            doc.Save(path)
        End Sub

        ''' <summary>Applies a layout written by SaveLayoutToXml to the columns of the same name.</summary>
        Public Sub RestoreLayoutFromXml(path As String)
            Dim doc = XElement.Load(path)
            For Each e In doc.<Column>
                Dim col = Columns.FirstOrDefault(Function(c) If(c.Name, "") = e.@Name AndAlso c.FieldName = e.@FieldName)
                col?.SetLayout(CBool(e.@Visible), CInt(e.@VisibleIndex), CInt(e.@Width))
            Next
            If Not String.IsNullOrEmpty(doc.@Sort) Then _userSort = doc.@Sort
            Rebuild()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Enum AutoFilterCondition
        [Default]
        Contains
    End Enum

    Public Class ColumnFilterInfo
        Public Sub New()
        End Sub

        ''' <summary>A filter in DataView syntax, e.g. "[Typ] = 'In' OR [Typ] = 'Out'".</summary>
        Public Sub New(filterString As String)
            Me.FilterString = filterString
        End Sub

        Public Property FilterString As String = ""
    End Class

    Public Class OptionsColumn
        Public Property AllowShowHide As Boolean = True
        Public Property FixedWidth As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property ShowCaption As Boolean = True
    End Class

    Public Class OptionsColumnFilter
        Public Property AutoFilterCondition As AutoFilterCondition
    End Class

    Public Class GridColumn
        Inherits Component
        Private _caption As String = "", _fieldName As String = "", _visible As Boolean, _visibleIndex As Integer = -1, _width As Integer = 75
        Private _filter As ColumnFilterInfo, _edit As RepositoryItem
        Friend View As GridView

        Public Property Name As String
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property OptionsFilter As New OptionsColumnFilter
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public Property GroupInterval As ColumnGroupInterval
        Public Property SortMode As ColumnSortMode
        Public Property Image As Image

        Private Sub Changed()
            View?.Rebuild()
        End Sub

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Changed()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(value As String)
                _fieldName = value : Changed()
            End Set
        End Property

        Public Property ColumnEdit As RepositoryItem
            Get
                Return _edit
            End Get
            Set(value As RepositoryItem)
                _edit = value : Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Changed()
            End Set
        End Property

        ''' <summary>Setting True puts the column after the visible ones; False hides it.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Return
                _visible = value
                _visibleIndex = If(value, If(View Is Nothing, 0, View.Columns.Where(Function(c) c.Visible).Count() - 1), -1)
                Changed()
            End Set
        End Property

        ''' <summary>Position among the visible columns; -1 hides the column.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = value
                _visible = value >= 0
                Changed()
            End Set
        End Property

        Friend Sub SetLayout(visible As Boolean, visibleIndex As Integer, width As Integer)
            _visible = visible : _visibleIndex = If(visible, visibleIndex, -1) : _width = width
        End Sub

        Public Property FilterInfo As ColumnFilterInfo
            Get
                Return _filter
            End Get
            Set(value As ColumnFilterInfo)
                _filter = value
                View?.ApplySortAndFilter()
            End Set
        End Property

        Public Sub ClearFilter()
            FilterInfo = Nothing
        End Sub
    End Class

    Public Class GridColumnCollection
        Inherits Collection(Of GridColumn)
        Private ReadOnly _view As GridView

        Friend Sub New(view As GridView)
            _view = view
        End Sub

        Public Sub AddRange(columns As GridColumn())
            For Each c In columns : Add(c) : Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.Rebuild()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
            _view.Rebuild()
        End Sub
    End Class

    Public Class GridColumnSortInfo
        Public Sub New(column As GridColumn, sortOrder As Data.ColumnSortOrder)
            Me.Column = column
            Me.SortOrder = sortOrder
        End Sub

        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property SortOrder As Data.ColumnSortOrder
    End Class

    Public Class GridColumnSortInfoCollection
        Inherits Collection(Of GridColumnSortInfo)
        Private ReadOnly _view As GridView

        Friend Sub New(view As GridView)
            _view = view
        End Sub

        Public Sub AddRange(infos As GridColumnSortInfo())
            For Each i In infos : Add(i) : Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumnSortInfo)
            MyBase.InsertItem(index, item)
            _view.ApplySortAndFilter()
        End Sub
    End Class

End Namespace
