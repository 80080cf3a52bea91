' Stand-in for Resco.Controls.SmartGrid, a third-party grid for the handheld that can't be had
' here. It holds only what frmPhysicalRFIDQty and its Designer call, and hands the showing and
' clicking on to Windows Forms' own DataGridView.
Imports System.Windows.Forms

Namespace Resco.Controls.SmartGrid

    Public Enum Alignment
        MiddleCenter
    End Enum

    Public Enum CellEditType
        TextBox
        CheckBox
    End Enum

    Public Enum EditMode
        OnEnter
    End Enum

    Public Class CheckBoxEditEventArgs
        Inherits EventArgs
    End Class

    Public Class Column
        Public Property HeaderText As String
        Public Property Width As Integer
        Public Property Alignment As Alignment
        Public Property CellEdit As CellEditType
        Public Property EditMode As EditMode
    End Class

    Public Class Row
        Private ReadOnly _data() As Object

        Public Sub New(ByVal count As Integer)
            ReDim _data(count - 1)
        End Sub

        Public Property Height As Integer

        Default Public Property Item(ByVal index As Integer) As Object
            Get
                Return _data(index)
            End Get
            Set(ByVal value As Object)
                _data(index) = value
            End Set
        End Property

        Friend ReadOnly Property Data As Object()
            Get
                Return _data
            End Get
        End Property
    End Class

    Public Class Cell
        Private ReadOnly _cell As DataGridViewCell

        Friend Sub New(ByVal cell As DataGridViewCell)
            _cell = cell
        End Sub

        Public ReadOnly Property RowIndex As Integer
            Get
                Return _cell.RowIndex
            End Get
        End Property

        Public ReadOnly Property ColumnIndex As Integer
            Get
                Return _cell.ColumnIndex
            End Get
        End Property

        Public Property Data As Object
            Get
                Return _cell.Value
            End Get
            Set(ByVal value As Object)
                _cell.Value = value
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public Sub Add(ByVal column As Column)
            Dim view As DataGridViewColumn
            If column.CellEdit = CellEditType.CheckBox Then
                ' Read-only, so that a click reaches SmartGrid before the value changes.
                view = New DataGridViewCheckBoxColumn With {.ReadOnly = True}
                view.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Else
                view = New DataGridViewTextBoxColumn
            End If
            view.HeaderText = column.HeaderText
            view.MinimumWidth = 2
            view.Width = Math.Max(column.Width, 2)
            _grid.Columns.Add(view)
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public Sub Add(ByVal row As Row)
            Dim index As Integer = _grid.Rows.Add(row.Data)
            If row.Height > 0 Then _grid.Rows(index).Height = row.Height
        End Sub
    End Class

    Public Class SmartGrid
        Inherits UserControl

        Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
            .AllowUserToResizeRows = False, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize}

        Public Event CheckBoxEdit(ByVal sender As Object, ByVal e As CheckBoxEditEventArgs)

        Public ReadOnly Property Columns As New ColumnCollection(_grid)
        Public ReadOnly Property Rows As New RowCollection(_grid)
        Public Property SelectedCell As Cell
        Public Property FreeSpaceWidth As Integer

        Public Sub New()
            Controls.Add(_grid)
            AddHandler _grid.CellClick, AddressOf GridCellClick
        End Sub

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return New Cell(_grid.Rows(row).Cells(column))
            End Get
        End Property

        Public Property RowHeaderWidth As Integer
            Get
                Return _grid.RowHeadersWidth
            End Get
            Set(ByVal value As Integer)
                _grid.RowHeadersWidth = value
            End Set
        End Property

        Public Property RowHeight As Integer
            Get
                Return _grid.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                _grid.RowTemplate.Height = value
            End Set
        End Property

        ' A click on a check box cell selects it and raises CheckBoxEdit while the cell still holds
        ' its value from before the click; then the cell takes the opposite of that value.
        Private Sub GridCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            SelectedCell = Cells(e.RowIndex, e.ColumnIndex)
            If Not TypeOf _grid.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then Return
            Dim before As Boolean = CBool(If(SelectedCell.Data, False))
            RaiseEvent CheckBoxEdit(Me, New CheckBoxEditEventArgs)
            SelectedCell.Data = Not before
        End Sub
    End Class

End Namespace
