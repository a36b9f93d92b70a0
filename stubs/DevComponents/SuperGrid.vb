' Stand-in for the DevComponents DotNetBar SuperGrid control (namespace DevComponents.DotNetBar.SuperGrid):
' an unbound grid model (columns, rows, cells) shown and edited through a DataGridView.
Imports System.Collections.ObjectModel

Namespace DevComponents.DotNetBar.SuperGrid.Style

    Public Enum StyleType
        [Default]
    End Enum

End Namespace

Namespace DevComponents.DotNetBar.SuperGrid

    Public Enum ActiveRowIndicatorStyle
        None
    End Enum

    Public Enum CellDragBehavior
        None
    End Enum

    Public Enum ColumnAutoSizeMode
        NotSet
        Fill
    End Enum

    Public Enum ColumnHeaderClickBehavior
        None
    End Enum

    Public Enum ExpandButtonType
        None
    End Enum

    Public Enum FilterLevel
        Master
    End Enum

    Public Enum FilterMatchType
        Both
    End Enum

    Public Enum GridLines
        Horizontal
    End Enum

    Public Enum ImageVisibility
        NotSet
    End Enum

    Public Enum RelativeSelection
        LastColumn
    End Enum

    Public Enum RowHeaderVisibility
        Checks
    End Enum

    Public Enum SelectionGranularity
        Row
    End Enum

    Public Enum SortCycle
        AscDescNone
    End Enum

    Public Enum TabSelection
        Row
    End Enum

    ''' <summary>Date editor type named by a column's EditorType.</summary>
    Public Class GridDateTimeInputEditControl
        Inherits DateTimePicker
    End Class

    Public Class CellVisualStyle
        ''' <summary>
        ''' TextColor and Image are only stored in this stub and never reach the DataGridView cells.
        ''' In SuperGrid these cell styles change how the cell is drawn.
        ''' </summary>
        Public Property TextColor As Color
        Public Property Image As Image
    End Class

    Public Class CellVisualStyles
        Public ReadOnly Property [Default] As New CellVisualStyle
        Public ReadOnly Property [ReadOnly] As New CellVisualStyle
    End Class

    ''' <summary>Collection that reports inserts, removals and clearing to its grid.</summary>
    Public Class GridElementCollection(Of T)
        Inherits Collection(Of T)

        Private ReadOnly _inserted As Action(Of Integer, T)
        Private ReadOnly _removed As Action(Of Integer)
        Private ReadOnly _cleared As Action

        Friend Sub New(inserted As Action(Of Integer, T), removed As Action(Of Integer), cleared As Action)
            _inserted = inserted : _removed = removed : _cleared = cleared
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            _inserted(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _removed(index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _cleared()
        End Sub
    End Class

    Public Class GridColumn
        Private _name As String = ""
        Private _width As Integer = 100
        Private _visible As Boolean = True
        Private _autoSize As ColumnAutoSizeMode

        Friend Panel As GridPanel

        ''' <summary>
        ''' EditorType is only stored in this stub, because ShowAll always creates a
        ''' DataGridViewTextBoxColumn, so every cell is edited as text. In SuperGrid, EditorType
        ''' chooses the editing control of the column's cells, such as a date input.
        ''' </summary>
        Public Property EditorType As Type
        Public Property SortCycle As SortCycle

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value : Panel?.ShowColumn(Me)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Panel?.ShowColumn(Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Panel?.ShowColumn(Me)
            End Set
        End Property

        Public Property AutoSizeMode As ColumnAutoSizeMode
            Get
                Return _autoSize
            End Get
            Set(value As ColumnAutoSizeMode)
                _autoSize = value : Panel?.ShowColumn(Me)
            End Set
        End Property
    End Class

    Public Class GridCell
        Private _value As Object

        Friend Row As GridRow

        Public Sub New()
        End Sub

        Friend Sub New(value As Object)
            _value = value
        End Sub

        Public ReadOnly Property CellStyles As New CellVisualStyles

        ''' <summary>The value; for a row shown in the grid, as it stands in the grid (edits included).</summary>
        Public Property Value As Object
            Get
                Dim shown As Object = Nothing
                If Row?.Panel IsNot Nothing AndAlso Row.Panel.ShownValue(Row, Row.Cells.IndexOf(Me), shown) Then _value = shown
                Return _value
            End Get
            Set(value As Object)
                _value = value
                Row?.Panel?.ShowCell(Row, Row.Cells.IndexOf(Me))
            End Set
        End Property

        Friend ReadOnly Property Stored As Object
            Get
                Return _value
            End Get
        End Property
    End Class

    Public Class GridRow
        Friend Panel As GridPanel

        ''' <summary>A row with one cell per value, in column order.</summary>
        Public Sub New(ParamArray values As Object())
            For Each v In values
                Cells.Add(New GridCell(v) With {.Row = Me})
            Next
        End Sub

        Public ReadOnly Property Cells As New List(Of GridCell)
        Public Property DataItem As Object

        Friend Sub PadCells(count As Integer)
            While Cells.Count < count
                Cells.Add(New GridCell With {.Row = Me})
            End While
        End Sub

        Friend Function Values() As Object()
            Return Cells.Select(Function(c) c.Stored).ToArray()
        End Function
    End Class

    ''' <summary>The grid's columns and rows; every change is mirrored in the control's DataGridView.</summary>
    Public Class GridPanel

        Public Class TextRow
            Public Property Text As String
            Public Property Visible As Boolean = True
        End Class

        Public Class HeaderRow
            Private ReadOnly _changed As Action
            Private _visible As Boolean = True

            Friend Sub New(changed As Action)
                _changed = changed
            End Sub

            Public Property FilterImageVisibility As ImageVisibility
            Public Property RowHeight As Integer

            Public Property Visible As Boolean
                Get
                    Return _visible
                End Get
                Set(value As Boolean)
                    _visible = value : _changed()
                End Set
            End Property
        End Class

        Public Class FilterRow
            Public Property ShowPanelFilterExpr As Boolean
            Public Property Visible As Boolean
        End Class

        Public Class VisualStyles
            Public ReadOnly Property CellStyles As New CellVisualStyles
        End Class

        Private ReadOnly _view As DataGridView
        Private _fromView As Boolean
        Private _showColumnHeader As Boolean = True

        Friend Sub New(view As DataGridView)
            _view = view
            Columns = New GridElementCollection(Of GridColumn)(
                Sub(i, c)
                    c.Panel = Me
                    ShowAll()
                End Sub,
                Sub(i) ShowAll(),
                AddressOf ShowAll)
            Rows = New GridElementCollection(Of GridRow)(
                AddressOf RowInserted,
                Sub(i) If Not _fromView AndAlso i < _view.Rows.Count Then _view.Rows.RemoveAt(i),
                AddressOf ShowRows)
            ColumnHeader = New HeaderRow(AddressOf ShowHeader)
            AddHandler _view.CellValueChanged, AddressOf ViewCellChanged
        End Sub

        Public ReadOnly Property Columns As GridElementCollection(Of GridColumn)
        Public ReadOnly Property Rows As GridElementCollection(Of GridRow)
        Public ReadOnly Property ColumnHeader As HeaderRow
        ''' <summary>
        ''' Caption, Header and Title are only kept as settings in this stub and are never shown. In
        ''' SuperGrid these are text rows drawn above the grid's rows.
        ''' </summary>
        Public ReadOnly Property Caption As New TextRow
        Public ReadOnly Property Header As New TextRow
        Public ReadOnly Property Title As New TextRow
        Public ReadOnly Property Filter As New FilterRow
        Public ReadOnly Property DefaultVisualStyles As New VisualStyles

        Public Property ActiveRowIndicatorStyle As ActiveRowIndicatorStyle
        Public Property AutoGenerateColumns As Boolean
        Public Property AutoSelectDeleteBoundRows As Boolean
        Public Property AutoSelectNewBoundRows As Boolean
        Public Property CellDragBehavior As CellDragBehavior
        Public Property ColumnHeaderClickBehavior As ColumnHeaderClickBehavior
        ''' <summary>
        ''' EnableColumnFiltering, EnableFiltering and the Filter row are only stored in this stub,
        ''' so no filter row appears and rows are never filtered. In SuperGrid, turning these on
        ''' shows a filter row above the data.
        ''' </summary>
        Public Property EnableColumnFiltering As Boolean
        Public Property EnableFiltering As Boolean
        Public Property EnableSelectionBuffering As Boolean
        Public Property EnterKeySelectsNextRow As Boolean
        Public Property ExpandButtonType As ExpandButtonType
        Public Property FilterLevel As FilterLevel
        Public Property FilterMatchType As FilterMatchType
        Public Property GroupRowHeaderVisibility As RowHeaderVisibility
        Public Property IndentGroups As Boolean
        Public Property InitialSelection As RelativeSelection
        Public Property ShowRowDirtyMarker As Boolean

        ''' <summary>
        ''' This stub ignores the assigned value: the getter always returns Horizontal and the
        ''' setter always draws single horizontal lines. In SuperGrid the value chooses which grid
        ''' lines are drawn.
        ''' </summary>
        Public Property GridLines As GridLines
            Get
                Return GridLines.Horizontal
            End Get
            Set(value As GridLines)
                _view.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
            End Set
        End Property

        ''' <summary>
        ''' This stub ignores the assigned value: the getter always returns Row and the setter
        ''' always selects full rows. In SuperGrid the granularity can also be set to single cells.
        ''' </summary>
        Public Property SelectionGranularity As SelectionGranularity
            Get
                Return SelectionGranularity.Row
            End Get
            Set(value As SelectionGranularity)
                _view.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End Set
        End Property

        Public Property MultiSelect As Boolean
            Get
                Return _view.MultiSelect
            End Get
            Set(value As Boolean)
                _view.MultiSelect = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _view.ReadOnly
            End Get
            Set(value As Boolean)
                _view.ReadOnly = value
            End Set
        End Property

        Public Property ShowRowHeaders As Boolean
            Get
                Return _view.RowHeadersVisible
            End Get
            Set(value As Boolean)
                _view.RowHeadersVisible = value
            End Set
        End Property

        Public Property ShowColumnHeader As Boolean
            Get
                Return _showColumnHeader
            End Get
            Set(value As Boolean)
                _showColumnHeader = value : ShowHeader()
            End Set
        End Property

        ''' <summary>Whether the empty row for entering a new row stands at the end of the grid.</summary>
        Public Property ShowInsertRow As Boolean
            Get
                Return _view.AllowUserToAddRows
            End Get
            Set(value As Boolean)
                _view.AllowUserToAddRows = value
            End Set
        End Property

        Public ReadOnly Property SelectedRows As List(Of GridRow)
            Get
                Return _view.SelectedRows.Cast(Of DataGridViewRow)().
                    Where(Function(r) r.Index < Rows.Count).
                    OrderBy(Function(r) r.Index).
                    Select(Function(r) Rows(r.Index)).ToList()
            End Get
        End Property

        Public Sub SetSelected(row As GridRow, selected As Boolean)
            Dim i = Rows.IndexOf(row)
            If i < 0 OrElse i >= _view.Rows.Count Then Return
            If selected AndAlso Not _view.MultiSelect Then _view.ClearSelection()
            _view.Rows(i).Selected = selected
        End Sub

        Private Sub ShowHeader()
            _view.ColumnHeadersVisible = _showColumnHeader AndAlso ColumnHeader.Visible
        End Sub

        Friend Sub ShowColumn(c As GridColumn)
            Dim i = Columns.IndexOf(c)
            If i < 0 OrElse i >= _view.Columns.Count Then Return
            With _view.Columns(i)
                .Name = c.Name
                .HeaderText = c.Name
                .Width = c.Width
                .Visible = c.Visible
                .AutoSizeMode = If(c.AutoSizeMode = ColumnAutoSizeMode.Fill, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.NotSet)
            End With
        End Sub

        Private Sub ShowAll()
            _view.Rows.Clear()
            _view.Columns.Clear()
            For Each c In Columns
                _view.Columns.Add(New DataGridViewTextBoxColumn)
                ShowColumn(c)
            Next
            ShowRows()
        End Sub

        Private Sub ShowRows()
            _view.Rows.Clear()
            If _view.Columns.Count = 0 Then Return
            For Each r In Rows
                r.PadCells(Columns.Count)
                _view.Rows.Add(r.Values())
            Next
        End Sub

        Private Sub RowInserted(index As Integer, row As GridRow)
            row.Panel = Me
            row.PadCells(Columns.Count)
            If _fromView OrElse _view.Columns.Count = 0 Then Return
            _view.Rows.Insert(index, row.Values())
        End Sub

        Friend Sub ShowCell(row As GridRow, cellIndex As Integer)
            Dim i = Rows.IndexOf(row)
            If i < 0 OrElse i >= _view.Rows.Count OrElse cellIndex >= _view.Columns.Count Then Return
            _view.Rows(i).Cells(cellIndex).Value = row.Cells(cellIndex).Value
        End Sub

        ''' <summary>Reads a cell from the grid while the grid shows exactly the panel's rows (plus its insert row).</summary>
        Friend Function ShownValue(row As GridRow, cellIndex As Integer, ByRef value As Object) As Boolean
            If _view.Rows.Count - If(_view.AllowUserToAddRows, 1, 0) <> Rows.Count Then Return False
            Dim i = Rows.IndexOf(row)
            If i < 0 OrElse cellIndex < 0 OrElse cellIndex >= _view.Columns.Count Then Return False
            value = _view.Rows(i).Cells(cellIndex).Value
            Return True
        End Function

        ''' <summary>A value typed into the grid's insert row adds a row to the panel.</summary>
        Private Sub ViewCellChanged(sender As Object, e As DataGridViewCellEventArgs)
            _fromView = True
            Try
                While Rows.Count <= e.RowIndex
                    Rows.Add(New GridRow())
                End While
            Finally
                _fromView = False
            End Try
        End Sub
    End Class

    ''' <summary>Grid control; PrimaryGrid holds the columns and rows it shows.</summary>
    Public Class SuperGridControl
        Inherits Panel

        Public Class FilterColors
            Public Property SysFunction As Color
        End Class

        Private ReadOnly _view As New DataGridView With {
            .Dock = DockStyle.Fill,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .AllowUserToResizeRows = False,
            .BackgroundColor = SystemColors.Window}

        Public Sub New()
            ' a cleared cell holds an empty string (not DBNull)
            _view.DefaultCellStyle.DataSourceNullValue = ""
            Controls.Add(_view)
            PrimaryGrid = New GridPanel(_view)
            AddHandler _view.CellValueChanged, Sub(sender, e) RaiseEvent CellValueChanged(Me, EventArgs.Empty)
            AddHandler _view.Click, Sub(sender, e) OnClick(e)
        End Sub

        ''' <summary>
        ''' This stub raises the event with EventArgs.Empty, so handlers are not told which cell
        ''' changed. In SuperGrid the event's arguments give the changed cell along with its old and
        ''' new values.
        ''' </summary>
        Public Event CellValueChanged As EventHandler

        Public ReadOnly Property PrimaryGrid As GridPanel
        Public ReadOnly Property FilterExprColors As New FilterColors
        Public Property FilterUseExtendedCustomDialog As Boolean
        Public Property LicenseKey As String
        Public Property ShowCustomFilterHelp As Boolean
        Public Property SizingStyle As Style.StyleType
        Public Property TabSelection As TabSelection
    End Class

End Namespace
