' Stand-in for DevExpress WinForms controls (DevExpress.XtraGrid), built on Windows Forms: the grid
' control hosts a read-only DataGridView bound to the list, and its view works on row handles, which
' are the list positions.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid.Columns

    Public Class GridColumn
        Private _width As Integer = 75

        Public Property Caption As String = String.Empty
        Public Property FieldName As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Friend Property GridViewColumn As DataGridViewColumn

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                If GridViewColumn IsNot Nothing Then GridViewColumn.Width = value
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = String.Empty
        Public Overridable Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' This stub's event args carry no data, unlike DevExpress, whose FocusedRowChangedEventArgs
    ''' gives the previous and the new focused row handles, so handlers here must read
    ''' FocusedRowHandle from the view.
    ''' </summary>
    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    Public Enum GridHitTest
        None
        EmptyRow
        Row
        RowCell
        Column
    End Enum

    Public Class GridHitInfo
        Public Property HitTest As GridHitTest
        Public Property RowHandle As Integer = GridControl.InvalidRowHandle

        Public ReadOnly Property InRow As Boolean
            Get
                Return HitTest = GridHitTest.Row OrElse HitTest = GridHitTest.RowCell
            End Get
        End Property

        Public ReadOnly Property InRowCell As Boolean
            Get
                Return HitTest = GridHitTest.RowCell
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GridMenuType
        Row
    End Enum

    Public Class RowStyleEventArgs
        Inherits EventArgs

        Public Sub New(rowHandle As Integer, appearance As AppearanceObject)
            Me.RowHandle = rowHandle
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class RowCellStyleEventArgs
        Inherits RowStyleEventArgs

        Public Sub New(rowHandle As Integer, column As GridColumn, appearance As AppearanceObject)
            MyBase.New(rowHandle, appearance)
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridColumn
    End Class

    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs

        Public Property MenuType As GridMenuType
        Public Property Allow As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property Row As New AppearanceObject()
        Public ReadOnly Property HeaderPanel As New AppearanceObject()
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
    End Class

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
    End Class

    Public Class GridOptionsView
        Public Property ColumnAutoWidth As Boolean = True
        Public Property RowAutoHeight As Boolean
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowIndicator As Boolean = True
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)
    End Class

    ''' <summary>The rows of a grid control: focus, selection, hit tests and per-row and per-cell looks.</summary>
    Public Class GridView
        Inherits BaseView

        Private _lastFocused As Integer = GridControl.InvalidRowHandle

        Public ReadOnly Property Columns As New GridColumnCollection()
        Public ReadOnly Property Appearance As New GridViewAppearances()
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior()
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection()
        Public ReadOnly Property OptionsView As New GridOptionsView()

        Public Event FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        Public Event SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Public Event DoubleClick As EventHandler
        Public Event RowStyle(sender As Object, e As RowStyleEventArgs)
        Public Event RowCellStyle(sender As Object, e As RowCellStyleEventArgs)
        Public Event PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)

        Private ReadOnly Property Table As GridTable
            Get
                Return If(GridControl Is Nothing, Nothing, GridControl.Table)
            End Get
        End Property

        Private ReadOnly Property Rows As IList
            Get
                Return If(GridControl Is Nothing, Nothing, TryCast(GridControl.DataSource, IList))
            End Get
        End Property

        ''' <summary>Makes the table's columns from the visible columns and hooks its events.</summary>
        Friend Sub Attach(table As DataGridView)
            table.AutoGenerateColumns = False
            ' Options, appearances and columns are read only once, when the grid control's EndInit
            ' calls this; unlike DevExpress, later changes to them are not applied, and
            ' ColumnAutoWidth and ShowGroupPanel are ignored.
            table.ReadOnly = Not OptionsBehavior.Editable
            table.MultiSelect = OptionsSelection.MultiSelect
            table.RowHeadersVisible = OptionsView.ShowIndicator
            If OptionsView.RowAutoHeight Then table.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            If Appearance.Row.Options.UseFont Then table.DefaultCellStyle.Font = Appearance.Row.Font
            If Appearance.HeaderPanel.Options.UseFont Then table.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font
            For Each column In Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex)
                Dim shown As New DataGridViewTextBoxColumn() With {.HeaderText = column.Caption, .DataPropertyName = column.FieldName,
                                                                   .Name = column.Name, .Width = column.Width, .Tag = column, .SortMode = DataGridViewColumnSortMode.NotSortable}
                column.GridViewColumn = shown
                table.Columns.Add(shown)
            Next
            AddHandler table.CurrentCellChanged, Sub() RaiseFocusedRowChanged()
            AddHandler table.SelectionChanged, Sub() RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs())
            AddHandler table.MouseDoubleClick, Sub(s, e) RaiseEvent DoubleClick(Me, New DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta))
            AddHandler table.CellFormatting, AddressOf Table_CellFormatting
        End Sub

        Private Sub RaiseFocusedRowChanged()
            Dim focused = FocusedRowHandle
            If focused = _lastFocused Then Return
            _lastFocused = focused
            RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs())
        End Sub

        Private Sub Table_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim looks As New AppearanceObject()
            ' Both events are raised for every cell and share one AppearanceObject that starts
            ' empty, whereas DevExpress raises RowStyle once per row and starts e.Appearance from
            ' the row's current look.
            RaiseEvent RowStyle(Me, New RowStyleEventArgs(e.RowIndex, looks))
            RaiseEvent RowCellStyle(Me, New RowCellStyleEventArgs(e.RowIndex, TryCast(Table.Columns(e.ColumnIndex).Tag, GridColumn), looks))
            If looks.Options.UseBackColor Then e.CellStyle.BackColor = looks.BackColor
            If looks.Options.UseForeColor Then e.CellStyle.ForeColor = looks.ForeColor
            If looks.Options.UseFont Then e.CellStyle.Font = looks.Font
        End Sub

        ''' <summary>
        ''' A handle is used as a plain index into the data source list, unlike DevExpress, where
        ''' handles follow the view's row order and group rows take negative handles; here the two
        ''' agree because the columns cannot be sorted and rows are never grouped.
        ''' </summary>
        Public Function GetRow(rowHandle As Integer) As Object
            Dim list = Rows
            If list Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= list.Count Then Return Nothing
            Return list(rowHandle)
        End Function

        Public Function GetFocusedRow() As Object
            Return GetRow(FocusedRowHandle)
        End Function

        Public Property FocusedRowHandle As Integer
            Get
                If Table Is Nothing OrElse Table.CurrentCell Is Nothing Then Return GridControl.InvalidRowHandle
                Return Table.CurrentCell.RowIndex
            End Get
            Set(value As Integer)
                If Table Is Nothing OrElse value < 0 OrElse value >= Table.RowCount OrElse Table.ColumnCount = 0 Then Return
                Table.MoveCurrentRowKeepingSelection(value)
            End Set
        End Property

        Public Function GetSelectedRows() As Integer()
            If Table Is Nothing Then Return New Integer() {}
            Return Table.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index).OrderBy(Function(i) i).ToArray()
        End Function

        Public Function IsRowSelected(rowHandle As Integer) As Boolean
            Return Table IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < Table.RowCount AndAlso Table.Rows(rowHandle).Selected
        End Function

        Public Sub SelectRow(rowHandle As Integer)
            If Table IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < Table.RowCount Then Table.Rows(rowHandle).Selected = True
        End Sub

        Public Sub SelectAll()
            If Table IsNot Nothing Then Table.SelectAll()
        End Sub

        Public Sub ClearSelection()
            If Table IsNot Nothing Then Table.ClearSelection()
        End Sub

        ''' <summary>Shows the list's current values again.</summary>
        Public Sub RefreshData()
            If Table Is Nothing Then Return
            Table.Invalidate()
            RaiseFocusedRowChanged()
        End Sub

        Public Function CalcHitInfo(point As Point) As GridHitInfo
            Dim info As New GridHitInfo()
            If Table Is Nothing Then Return info
            Dim hit = Table.HitTest(point.X, point.Y)
            Select Case hit.Type
                Case DataGridViewHitTestType.Cell
                    info.HitTest = GridHitTest.RowCell
                    info.RowHandle = hit.RowIndex
                Case DataGridViewHitTestType.RowHeader
                    info.HitTest = GridHitTest.Row
                    info.RowHandle = hit.RowIndex
                Case DataGridViewHitTestType.ColumnHeader
                    info.HitTest = GridHitTest.Column
                Case Else
                    info.HitTest = If(Table.ClientRectangle.Contains(point), GridHitTest.EmptyRow, GridHitTest.None)
            End Select
            Return info
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraGrid

    Public Class ViewCollection
        Inherits List(Of BaseView)
    End Class

    ''' <summary>
    ''' The table of a grid control. Mono's DataGridView moves the selection on a right mouse-down and
    ''' does not toggle a row on a ctrl-click: here a right press leaves the selection to the program's
    ''' MouseUp handler, and a ctrl-click adds or removes one row, keeping the others.
    ''' </summary>
    Friend Class GridTable
        Inherits DataGridView

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Right Then Return
            Dim hit = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso (ModifierKeys And Keys.Control) = Keys.Control AndAlso hit.RowIndex >= 0 Then
                Dim selectRow = Not Rows(hit.RowIndex).Selected
                MoveCurrentRowKeepingSelection(hit.RowIndex)
                Rows(hit.RowIndex).Selected = selectRow
                Return
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>Makes the row current; the rows selected before stay selected.</summary>
        Friend Sub MoveCurrentRowKeepingSelection(rowIndex As Integer)
            Dim kept = SelectedRows.Cast(Of DataGridViewRow)().ToList()
            CurrentCell = Rows(rowIndex).Cells(0)
            kept.ForEach(Sub(r) r.Selected = True)
        End Sub
    End Class

    ''' <summary>A read-only DataGridView showing DataSource through its main view.</summary>
    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = Integer.MinValue

        Friend ReadOnly Table As New GridTable() With {
            .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = SystemColors.Window, .BorderStyle = BorderStyle.None}
        Private _mainView As BaseView
        Private _dataSource As Object

        Public Sub New()
            Controls.Add(Table)
            AddHandler Table.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler Table.KeyDown, Sub(s, e) RaiseEvent ProcessGridKey(Me, e)
        End Sub

        Public ReadOnly Property ViewCollection As New ViewCollection()
        Public Property ToolTipController As ToolTipController

        Public Event ProcessGridKey As KeyEventHandler

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing Then value.GridControl = Me
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Table.DataSource = value
            End Set
        End Property

        Public Shadows Function Focus() As Boolean
            Return Table.Focus()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Dim view = TryCast(_mainView, GridView)
            If view IsNot Nothing Then view.Attach(Table)
        End Sub
    End Class

End Namespace
