' Stand-in for the Xceed.Grid library, which can't be had: a working grid on a WinForms DataGridView
' with only the members the module's forms use.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Xceed.Grid

    Public Enum VerticalAlignment
        Top
        Center
        Bottom
    End Enum

    Public Class EditLeftEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub EditLeftEventHandler(sender As Object, e As EditLeftEventArgs)

    Public Class Column
        Friend ReadOnly GridColumn As New DataGridViewTextBoxColumn
        Friend ReadOnlySet As Boolean?

        Public Property Title As String
            Get
                Return GridColumn.HeaderText
            End Get
            Set(value As String)
                GridColumn.HeaderText = value
            End Set
        End Property

        ''' <summary>
        ''' VisibleIndex is read only once, in the grid's EndInit, so setting it later does not move
        ''' the column, unlike Xceed Grid, where setting it reorders the column at once.
        ''' </summary>
        Public Property VisibleIndex As Integer

        Public Property Width As Integer
            Get
                Return GridColumn.Width
            End Get
            Set(value As Integer)
                GridColumn.Width = value
            End Set
        End Property

        Public Property FormatSpecifier As String
            Get
                Return GridColumn.DefaultCellStyle.Format
            End Get
            Set(value As String)
                GridColumn.DefaultCellStyle.Format = value
            End Set
        End Property

        ''' <summary>Unset, the column follows the grid's ReadOnly.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return ReadOnlySet.GetValueOrDefault
            End Get
            Set(value As Boolean)
                ReadOnlySet = value
            End Set
        End Property

        Public Sub Initialize(fieldName As String, dataType As Type)
            GridColumn.Name = fieldName
            GridColumn.ValueType = dataType
        End Sub
    End Class

    Public Class DataCell
        Public Event DoubleClick As EventHandler
        Public Event MouseUp As MouseEventHandler
        Public Event KeyUp As KeyEventHandler
        Public Event EditLeft As EditLeftEventHandler

        Friend FieldName As String
        Private c_row As DataRow
        Private c_value As Object
        Private c_foreColor As Color = Color.Empty

        Public Sub New()
        End Sub

        Friend Sub New(fieldName As String, row As DataRow)
            Me.FieldName = fieldName
            c_row = row
        End Sub

        Public Sub Initialize(fieldName As String)
            Me.FieldName = fieldName
        End Sub

        Public ReadOnly Property ParentRow As DataRow
            Get
                Return c_row
            End Get
        End Property

        Private ReadOnly Property GridCell As DataGridViewCell
            Get
                If c_row Is Nothing OrElse c_row.GridRow Is Nothing Then Return Nothing
                Return c_row.GridRow.Cells(FieldName)
            End Get
        End Property

        Public Property Value As Object
            Get
                If GridCell IsNot Nothing Then Return GridCell.Value
                Return c_value
            End Get
            Set(value As Object)
                c_value = value
                Push()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return c_foreColor
            End Get
            Set(value As Color)
                c_foreColor = value
                Push()
            End Set
        End Property

        Public Sub ResetForeColor()
            ForeColor = Color.Empty
        End Sub

        ''' <summary>Writes the held value and colour into the grid once the row is in it.</summary>
        Friend Sub Push()
            If GridCell Is Nothing Then Return
            GridCell.Value = c_value
            GridCell.Style.ForeColor = c_foreColor
        End Sub

        Friend Sub OnDoubleClick(cell As DataCell)
            RaiseEvent DoubleClick(cell, EventArgs.Empty)
        End Sub

        Friend Sub OnMouseUp(cell As DataCell, e As MouseEventArgs)
            RaiseEvent MouseUp(cell, e)
        End Sub

        Friend Sub OnKeyUp(cell As DataCell, e As KeyEventArgs)
            RaiseEvent KeyUp(cell, e)
        End Sub

        Friend Sub OnEditLeft(cell As DataCell)
            RaiseEvent EditLeft(cell, New EditLeftEventArgs)
        End Sub
    End Class

    Public Class DataCellCollection
        Inherits ObjectModel.Collection(Of DataCell)

        Default Public Overloads ReadOnly Property Item(fieldName As String) As DataCell
            Get
                Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
            End Get
        End Property
    End Class

    Public Class DataRow
        Implements ISupportInitialize
        Private ReadOnly c_grid As GridControl
        Friend GridRow As DataGridViewRow

        Public ReadOnly Property Cells As New DataCellCollection
        Public Property MinHeight As Integer
        Public Property VerticalAlignment As VerticalAlignment
        Public Property Tag As Object

        Public Sub New()
        End Sub

        Friend Sub New(grid As GridControl)
            c_grid = grid
            For Each c As Column In grid.Columns
                Cells.Add(New DataCell(c.GridColumn.Name, Me))
            Next
        End Sub

        Public ReadOnly Property Height As Integer
            Get
                Return If(GridRow Is Nothing, MinHeight, GridRow.Height)
            End Get
        End Property

        ''' <summary>Ends the new row's edit: the row joins the grid with its values.</summary>
        Public Sub EndEdit()
            If GridRow IsNot Nothing OrElse c_grid Is Nothing Then Return
            c_grid.Commit(Me)
            For Each c As DataCell In Cells
                c.Push()
            Next
        End Sub

        ''' <summary>Takes the row out of the grid.</summary>
        Public Sub Remove()
            If GridRow Is Nothing Then Return
            c_grid.DataRows.Remove(Me)
            GridRow.DataGridView.Rows.Remove(GridRow)
            GridRow = Nothing
        End Sub

        Public Sub BringIntoView()
            If GridRow Is Nothing Then Return
            GridRow.DataGridView.FirstDisplayedScrollingRowIndex = GridRow.Index
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class GroupByRow
        ''' <summary>
        ''' Nothing in this grid reads or displays NoGroupText, unlike Xceed Grid, where the
        ''' group-by row shows this text while no column is grouped.
        ''' </summary>
        Public Property NoGroupText As String
    End Class

    Public Class ColumnManagerCell
        Friend FieldName As String
        Public Sub Initialize(fieldName As String)
            Me.FieldName = fieldName
        End Sub
    End Class

    Public Class ColumnManagerRow
        Implements ISupportInitialize
        Public ReadOnly Property Cells As New List(Of ColumnManagerCell)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RowSelectorPane
        Private ReadOnly c_view As DataGridView
        Friend Sub New(view As DataGridView)
            c_view = view
        End Sub
        Public Property Visible As Boolean
            Get
                Return c_view.RowHeadersVisible
            End Get
            Set(value As Boolean)
                c_view.RowHeadersVisible = value
            End Set
        End Property
    End Class

    ''' <summary>The grid's columns; each column added shows at once.</summary>
    Public Class ColumnCollection
        Inherits ObjectModel.Collection(Of Column)
        Private ReadOnly c_view As DataGridView

        Friend Sub New(view As DataGridView)
            c_view = view
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Column)
            MyBase.InsertItem(index, item)
            c_view.Columns.Add(item.GridColumn)
        End Sub
    End Class

    ''' <summary>The rows whose edit has ended, that is, the rows in the grid.</summary>
    Public Class DataRowCollection
        Inherits ObjectModel.ReadOnlyCollection(Of DataRow)
        Private ReadOnly c_grid As GridControl

        Friend Sub New(grid As GridControl)
            MyBase.New(New List(Of DataRow))
            c_grid = grid
        End Sub

        Public Function AddNew() As DataRow
            Return New DataRow(c_grid)
        End Function

        Friend Sub Add(row As DataRow)
            Items.Add(row)
        End Sub

        Friend Sub Remove(row As DataRow)
            Items.Remove(row)
        End Sub

        Public Sub Clear()
            Items.Clear()
            c_grid.View.Rows.Clear()
        End Sub
    End Class

    Public Class GridControl
        Inherits Panel
        Implements ISupportInitialize

        Friend ReadOnly View As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .MultiSelect = True, .BackgroundColor = SystemColors.Window, .BorderStyle = BorderStyle.None}

        Public ReadOnly Property Columns As ColumnCollection
        Public ReadOnly Property DataRows As DataRowCollection
        Public ReadOnly Property RowSelectorPane As RowSelectorPane
        Public ReadOnly Property FixedHeaderRows As New List(Of Object)
        Public Property DataRowTemplate As DataRow
        Public Property [ReadOnly] As Boolean
        ''' <summary>
        ''' HideSelection and Trimming are only stored here, and no code reads them, unlike Xceed
        ''' Grid, where they change how the selection and cut-off cell text are drawn.
        ''' </summary>
        Public Property HideSelection As Boolean
        Public Property Trimming As StringTrimming

        Public Property GridLineColor As Color
            Get
                Return View.GridColor
            End Get
            Set(value As Color)
                View.GridColor = value
            End Set
        End Property

        Public Sub New()
            Columns = New ColumnCollection(View)
            DataRows = New DataRowCollection(Me)
            RowSelectorPane = New RowSelectorPane(View)
            Controls.Add(View)
            AddHandler View.CellDoubleClick, Sub(s, e) ForCell(e.RowIndex, e.ColumnIndex, Sub(t, c) t.OnDoubleClick(c))
            AddHandler View.CellMouseDown, AddressOf SelectOnRightButton
            AddHandler View.CellMouseUp, Sub(s, e) ForCell(e.RowIndex, e.ColumnIndex, Sub(t, c) t.OnMouseUp(c, New MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)))
            AddHandler View.KeyUp, Sub(s, e) If View.CurrentCell IsNot Nothing Then ForCell(View.CurrentCell.RowIndex, View.CurrentCell.ColumnIndex, Sub(t, c) t.OnKeyUp(c, e))
            AddHandler View.CellEndEdit, Sub(s, e) ForCell(e.RowIndex, e.ColumnIndex, Sub(t, c) t.OnEditLeft(c))
        End Sub

        Public ReadOnly Property SelectedRows As List(Of DataRow)
            Get
                Return (From r As DataGridViewRow In View.Rows Where r.Selected Select DirectCast(r.Tag, DataRow)).ToList
            End Get
        End Property

        Friend Sub Commit(row As DataRow)
            row.GridRow = View.Rows(View.Rows.Add())
            row.GridRow.Tag = row
            If row.Height < DataRowTemplate?.MinHeight Then row.GridRow.Height = DataRowTemplate.MinHeight
            DataRows.Add(row)
        End Sub

        ''' <summary>Hands a data cell's event to the template cell of its column, the data cell as sender.</summary>
        Private Sub ForCell(rowIndex As Integer, columnIndex As Integer, raise As Action(Of DataCell, DataCell))
            If rowIndex < 0 OrElse columnIndex < 0 OrElse DataRowTemplate Is Nothing Then Return
            Dim row As DataRow = DirectCast(View.Rows(rowIndex).Tag, DataRow)
            Dim field As String = View.Columns(columnIndex).Name
            Dim template As DataCell = DataRowTemplate.Cells(field)
            If template IsNot Nothing Then raise(template, row.Cells(field))
        End Sub

        Private Sub SelectOnRightButton(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 Then Return
            If View.Rows(e.RowIndex).Selected Then Return
            View.ClearSelection()
            View.Rows(e.RowIndex).Selected = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            View.SuspendLayout()
        End Sub

        ''' <summary>Applies the columns' order and editing, and starts with no row selected.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Dim i As Integer = 0
            For Each c As Column In Columns.OrderBy(Function(x) x.VisibleIndex)
                c.GridColumn.DisplayIndex = i
                ' The grid's ReadOnly reaches the columns only here, so changing it after EndInit
                ' leaves every column's editing as it was, unlike Xceed Grid, where the grid's
                ' ReadOnly takes effect whenever it is set.
                c.GridColumn.ReadOnly = c.ReadOnlySet.GetValueOrDefault([ReadOnly])
                i += 1
            Next
            ' Fixed header rows are not drawn as rows here, unlike Xceed Grid, where each one
            ' shows above the data. A ColumnManagerRow among them only switches the DataGridView's
            ' column headers on, and any other row, such as a GroupByRow, shows nothing.
            View.ColumnHeadersVisible = FixedHeaderRows.OfType(Of ColumnManagerRow).Any
            View.ClearSelection()
            View.ResumeLayout()
        End Sub
    End Class
End Namespace
