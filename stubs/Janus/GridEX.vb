' Stand-in for the Janus control library: Janus.Windows.GridEX (an unbound grid on a DataGridView) and GridEX.EditControls.
' Columns come from DesignTimeLayout.LayoutString, plain text "Key=Caption;Key2=Caption2".
Imports Janus.Windows.Common.Layouts

Namespace Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum BoundMode
        Bound
        Unbound
    End Enum

    Public Enum FilterMode
        None
        Automatic
        Manual
    End Enum

    Public Enum FilterRowButtonStyle
        None
        ConditionOperatorDropDown
    End Enum

    Public Enum HideSelection
        [Default]
        Highlight
    End Enum

    Public Enum SelectionMode
        SingleSelection
        MultipleSelection
    End Enum

    Public Enum TextAlignment
        Empty
        Near
        Center
        Far
    End Enum

    Public Enum OfficeColorScheme
        Blue
        Silver
        Black
        Custom
        System
        Gray
        Managed
        Managed_2
    End Enum

    Public Enum VisualStyle
        Standard
        Office2003
        Office2007
        Office2010
    End Enum

    Public Enum OwnerDrawnArea
        Cell
        GroupRow
        ColumnHeader
    End Enum

    Public Enum GridEXBuiltInText
        GroupByBoxInfoText
        CalendarNoneButton
        CalendarTodayButton
        RowMark
        SearchReachedBottom
        SearchFromTheEndMessageString
        GroupByNone
        GroupByOlder
        GroupByLastMonth
        GroupByEarlierThisMonth
        GroupByThreeWeeksAgo
        GroupByTwoWeeksAgo
        GroupByLastWeek
        GroupByYesterday
        GroupByToday
        GroupByTomorrow
        GroupByNextWeek
        GroupByTwoWeeksAway
        GroupByThreeWeeksAway
        GroupByLaterThisMonth
        GroupByNextMonth
        GroupByBeyondNextMonth
        ButtonOK
        ButtonCancel
        LastButton
        Compare_Equals
        Compare_DoesNotEqual
        Compare_Greater
        Compare_GreaterOrEqualTo
        Compare_Less
        Compare_LessOrEqualTo
        Compare_Contains
        Compare_DoesNotContain
        Compare_EndsWith
        Compare_StartsWith
        Compare_Empty
        Compare_DoesNotEmpty
        MenuGroupByBox
    End Enum

    Public Class GridEXLayout
        Public Property LayoutString As String
        Public ReadOnly Property LayoutReferences As New List(Of JanusLayoutReference)
    End Class

    Public Class GridEXColumn
        Private ReadOnly _col As DataGridViewColumn

        Friend Sub New(col As DataGridViewColumn)
            _col = col
        End Sub

        Friend ReadOnly Property GridColumn As DataGridViewColumn
            Get
                Return _col
            End Get
        End Property

        Public ReadOnly Property Key As String
            Get
                Return _col.Name
            End Get
        End Property

        Public Property Caption As String
            Get
                Return _col.HeaderText
            End Get
            Set(value As String)
                _col.HeaderText = value
            End Set
        End Property
    End Class

    Public Class GridEXColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridEXColumn)

        ''' <summary>The column with this key, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(key As String) As GridEXColumn
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class GridEXTable
        Public ReadOnly Property Columns As New GridEXColumnCollection
    End Class

    Public Class GridEXCell
        Private ReadOnly _cell As DataGridViewCell

        Friend Sub New(cell As DataGridViewCell, column As GridEXColumn)
            _cell = cell
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridEXColumn

        Public Property Value As Object
            Get
                Return _cell.Value
            End Get
            Set(value As Object)
                _cell.Value = value
            End Set
        End Property
    End Class

    Public Class GridEXRow
        Private ReadOnly _grid As GridEX
        Private ReadOnly _row As DataGridViewRow

        Friend Sub New(grid As GridEX, row As DataGridViewRow)
            _grid = grid
            _row = row
        End Sub

        Public ReadOnly Property Cells(key As String) As GridEXCell
            Get
                Return Cells(_grid.RootTable.Columns(key))
            End Get
        End Property

        Public ReadOnly Property Cells(column As GridEXColumn) As GridEXCell
            Get
                Return New GridEXCell(_row.Cells(column.GridColumn.Index), column)
            End Get
        End Property

        Public ReadOnly Property Cells(index As Integer) As GridEXCell
            Get
                Return Cells(_grid.RootTable.Columns(index))
            End Get
        End Property

        ' Cell values are written straight into the row, so an edit needs no opening or closing.
        Public Sub BeginEdit()
        End Sub

        Public Sub EndEdit()
        End Sub

        Public Sub Delete()
            _grid.Grid.Rows.Remove(_row)
        End Sub
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly _row As GridEXRow

        Friend Sub New(row As GridEXRow)
            _row = row
        End Sub

        Public Function GetRow() As GridEXRow
            Return _row
        End Function
    End Class

    Public Class DrawGridAreaEventArgs
        Inherits EventArgs

        Private ReadOnly _e As DataGridViewCellPaintingEventArgs

        Friend Sub New(e As DataGridViewCellPaintingEventArgs, row As GridEXRow, column As GridEXColumn)
            _e = e
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property GridArea As OwnerDrawnArea = OwnerDrawnArea.Cell
        Public ReadOnly Property Row As GridEXRow
        Public ReadOnly Property Column As GridEXColumn
        Public ReadOnly Property StringFormat As New StringFormat With {.LineAlignment = StringAlignment.Center}

        Public ReadOnly Property Graphics As Graphics
            Get
                Return _e.Graphics
            End Get
        End Property

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return _e.CellBounds
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return _e.CellStyle.Font
            End Get
        End Property

        Public ReadOnly Property ForeBrush As Brush
            Get
                Return New SolidBrush(_e.CellStyle.ForeColor)
            End Get
        End Property

        Public Property Handled As Boolean
            Get
                Return _e.Handled
            End Get
            Set(value As Boolean)
                _e.Handled = value
            End Set
        End Property

        Public Sub PaintBackground()
            _e.PaintBackground(_e.ClipBounds, (_e.State And DataGridViewElementStates.Selected) <> 0)
        End Sub
    End Class

    Public Class InitCustomEditEventArgs
        Inherits EventArgs

        Friend Sub New(row As GridEXRow, column As GridEXColumn)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Row As GridEXRow
        Public ReadOnly Property Column As GridEXColumn
        ''' <summary>Control to edit the cell with; left Nothing the grid edits the cell itself.</summary>
        Public Property EditControl As Control
    End Class

    Public Class EndCustomEditEventArgs
        Inherits EventArgs

        Friend Sub New(row As GridEXRow, column As GridEXColumn, value As Object)
            Me.Row = row
            Me.Column = column
            Me.Value = value
        End Sub

        Public ReadOnly Property Row As GridEXRow
        Public ReadOnly Property Column As GridEXColumn
        Public Property Value As Object
        ''' <summary>Set True to write Value into the cell.</summary>
        Public Property DataChanged As Boolean
    End Class

    ''' <summary>Unbound grid: rows are added with AddItem, filled through Cells(key).Value and stay in the order added.</summary>
    Public Class GridEX
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersWidth = 24,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .BackgroundColor = SystemColors.Window}
        Private _layout As GridEXLayout
        Private _customEdit As Control
        Private _customCell As DataGridViewCell

        Public Event DrawGridArea(sender As Object, e As DrawGridAreaEventArgs)
        Public Event InitCustomEdit(sender As Object, e As InitCustomEditEventArgs)
        Public Event EndCustomEdit(sender As Object, e As EndCustomEditEventArgs)
        Public Event RecordAdded(sender As Object, e As EventArgs)

        Public Sub New()
            Controls.Add(Grid)
            AddHandler Grid.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler Grid.CellPainting, AddressOf Grid_CellPainting
            AddHandler Grid.CellBeginEdit, AddressOf Grid_CellBeginEdit
            AddHandler Grid.UserAddedRow, Sub(s, e) RaiseEvent RecordAdded(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property RootTable As New GridEXTable
        Public ReadOnly Property BuiltInTexts As New Dictionary(Of GridEXBuiltInText, String)
        ''' <summary>
        ''' BoundMode is stored and never read, so this stub only works unbound, with rows coming
        ''' from AddItem; the Janus GridEX can also be bound to a data source in Bound mode.
        ''' </summary>
        Public Property BoundMode As BoundMode
        ''' <summary>
        ''' FilterMode is stored and never read, so no filter row appears in this stub; in the Janus
        ''' GridEX, Automatic shows a filter row that filters the rows as the user types.
        ''' </summary>
        Public Property FilterMode As FilterMode
        Public Property FilterRowButtonStyle As FilterRowButtonStyle
        ''' <summary>
        ''' GroupByBoxVisible is stored and never read, so this stub shows no group-by box; in the
        ''' Janus GridEX it shows the box where column headers are dragged to group the rows.
        ''' </summary>
        Public Property GroupByBoxVisible As Boolean
        Public Property HideSelection As HideSelection
        Public Property ImageList As ImageList
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        ''' <summary>Builds the columns from the layout text "Key=Caption;Key2=Caption2".</summary>
        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return _layout
            End Get
            Set(value As GridEXLayout)
                _layout = value
                Grid.Rows.Clear()
                Grid.Columns.Clear()
                RootTable.Columns.Clear()
                If value Is Nothing OrElse String.IsNullOrEmpty(value.LayoutString) Then Return
                For Each part In value.LayoutString.Split(";"c)
                    If part.Trim() = "" Then Continue For
                    Dim kv = part.Split({"="c}, 2)
                    Dim col As New DataGridViewTextBoxColumn With {.Name = kv(0).Trim(), .HeaderText = kv(kv.Length - 1).Trim(), .SortMode = DataGridViewColumnSortMode.NotSortable}
                    Grid.Columns.Add(col)
                    RootTable.Columns.Add(New GridEXColumn(col))
                Next
            End Set
        End Property

        Public Property AllowEdit As InheritableBoolean
            Get
                Return If(Grid.ReadOnly, InheritableBoolean.False, InheritableBoolean.True)
            End Get
            Set(value As InheritableBoolean)
                Grid.ReadOnly = value = InheritableBoolean.False
            End Set
        End Property

        Public Property AllowAddNew As InheritableBoolean
            Get
                Return If(Grid.AllowUserToAddRows, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(value As InheritableBoolean)
                Grid.AllowUserToAddRows = value = InheritableBoolean.True
            End Set
        End Property

        ''' <summary>True: typing in a cell starts editing it at once.</summary>
        Public Property AutoEdit As Boolean
            Get
                Return Grid.EditMode = DataGridViewEditMode.EditOnKeystroke
            End Get
            Set(value As Boolean)
                Grid.EditMode = If(value, DataGridViewEditMode.EditOnKeystroke, DataGridViewEditMode.EditOnKeystrokeOrF2)
            End Set
        End Property

        Public Property SelectionMode As SelectionMode
            Get
                Return If(Grid.MultiSelect, SelectionMode.MultipleSelection, SelectionMode.SingleSelection)
            End Get
            Set(value As SelectionMode)
                Grid.MultiSelect = value = SelectionMode.MultipleSelection
            End Set
        End Property

        Public Sub ClearItems()
            Grid.Rows.Clear()
        End Sub

        Public Function AddItem() As GridEXRow
            Return New GridEXRow(Me, Grid.Rows(Grid.Rows.Add()))
        End Function

        ''' <summary>Number of rows, without the empty row for adding.</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return Grid.Rows.Count - If(Grid.AllowUserToAddRows, 1, 0)
            End Get
        End Property

        Public Function GetRow(index As Integer) As GridEXRow
            Return New GridEXRow(Me, Grid.Rows(index))
        End Function

        Public Function GetRows() As GridEXRow()
            Return Enumerable.Range(0, RowCount).Select(Function(i) GetRow(i)).ToArray()
        End Function

        ''' <summary>Index of the current row; setting it selects that row.</summary>
        Public Property Row As Integer
            Get
                Return If(Grid.CurrentCell Is Nothing, -1, Grid.CurrentCell.RowIndex)
            End Get
            Set(value As Integer)
                If Grid.Columns.Count = 0 Then Return
                Grid.CurrentCell = Grid.Rows(value).Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
                Grid.Rows(value).Selected = True
            End Set
        End Property

        Public ReadOnly Property CurrentRow As GridEXRow
            Get
                Return If(Grid.CurrentRow Is Nothing OrElse Grid.CurrentRow.IsNewRow, Nothing, New GridEXRow(Me, Grid.CurrentRow))
            End Get
        End Property

        ''' <summary>Selected rows in grid order.</summary>
        Public ReadOnly Property SelectedItems As List(Of GridEXSelectedItem)
            Get
                Return Grid.SelectedRows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).OrderBy(Function(r) r.Index) _
                    .Select(Function(r) New GridEXSelectedItem(New GridEXRow(Me, r))).ToList()
            End Get
        End Property

        Private Function ColumnOf(index As Integer) As GridEXColumn
            Return RootTable.Columns.FirstOrDefault(Function(c) c.GridColumn.Index = index)
        End Function

        Private Sub Grid_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            RaiseEvent DrawGridArea(Me, New DrawGridAreaEventArgs(e, New GridEXRow(Me, Grid.Rows(e.RowIndex)), ColumnOf(e.ColumnIndex)))
        End Sub

        ' A handler of InitCustomEdit may give its own control to edit the cell; it is shown over the cell,
        ' and when it loses the focus EndCustomEdit decides the new value.
        Private Sub Grid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            Dim row As New GridEXRow(Me, Grid.Rows(e.RowIndex))
            Dim args As New InitCustomEditEventArgs(row, ColumnOf(e.ColumnIndex))
            RaiseEvent InitCustomEdit(Me, args)
            If args.EditControl Is Nothing Then Return
            e.Cancel = True
            _customCell = Grid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            _customEdit = args.EditControl
            Dim r = Grid.RectangleToScreen(Grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False))
            _customEdit.Bounds = _customEdit.Parent.RectangleToClient(r)
            _customEdit.Visible = True
            _customEdit.BringToFront()
            _customEdit.Focus()
            AddHandler _customEdit.Leave, AddressOf CustomEdit_Leave
        End Sub

        Private Sub CustomEdit_Leave(sender As Object, e As EventArgs)
            RemoveHandler _customEdit.Leave, AddressOf CustomEdit_Leave
            _customEdit.Visible = False
            Dim args As New EndCustomEditEventArgs(New GridEXRow(Me, _customCell.OwningRow), ColumnOf(_customCell.ColumnIndex), _customCell.Value)
            RaiseEvent EndCustomEdit(Me, args)
            If args.DataChanged Then _customCell.Value = args.Value
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.GridEX.EditControls

    Public Enum EditButtonStyle
        NoButton
        Ellipsis
    End Enum

    ''' <summary>A text box that can show an ellipsis button (ButtonStyle) which raises ButtonClick.</summary>
    Public Class EditBox
        Inherits TextBox

        Private ReadOnly _button As New System.Windows.Forms.Label With {.Text = "...", .Dock = DockStyle.Right, .Width = 22, .Visible = False,
            .Cursor = Cursors.Default, .BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleCenter, .BackColor = SystemColors.Control}
        Private _buttonStyle As EditButtonStyle

        Public Event ButtonClick(sender As Object, e As EventArgs)

        Public Sub New()
            Controls.Add(_button)
            AddHandler _button.Click, Sub(s, e) RaiseEvent ButtonClick(Me, EventArgs.Empty)
        End Sub

        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        ''' <summary>The edit box itself: its text is the text of the box.</summary>
        Public ReadOnly Property TextBox As TextBox
            Get
                Return Me
            End Get
        End Property

        Public Property ButtonStyle As EditButtonStyle
            Get
                Return _buttonStyle
            End Get
            Set(value As EditButtonStyle)
                _buttonStyle = value
                _button.Visible = value = EditButtonStyle.Ellipsis
            End Set
        End Property

        Public Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Get
                Select Case TextAlign
                    Case HorizontalAlignment.Center : Return Janus.Windows.GridEX.TextAlignment.Center
                    Case HorizontalAlignment.Right : Return Janus.Windows.GridEX.TextAlignment.Far
                    Case Else : Return Janus.Windows.GridEX.TextAlignment.Near
                End Select
            End Get
            Set(value As Janus.Windows.GridEX.TextAlignment)
                TextAlign = If(value = Janus.Windows.GridEX.TextAlignment.Far, HorizontalAlignment.Right,
                            If(value = Janus.Windows.GridEX.TextAlignment.Center, HorizontalAlignment.Center, HorizontalAlignment.Left))
            End Set
        End Property
    End Class

    Public Class IntegerUpDown
        Inherits NumericUpDown

        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        ''' <summary>
        ''' The typed number is the value (Mono's NumericUpDown can keep the old one after typing).
        ''' </summary>
        Public Shadows Property Value As Integer
            Get
                ValidateEditText()
                Return CInt(MyBase.Value)
            End Get
            Set(value As Integer)
                MyBase.Value = value
            End Set
        End Property
    End Class

End Namespace
