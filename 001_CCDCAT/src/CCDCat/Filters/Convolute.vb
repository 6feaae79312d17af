Imports CCDCat.CCDCat.FilterControl

Namespace CCDCat.Filters

    ''' <summary>
    ''' Settings panel for the convolution filter: a kernel size of 3x3, 5x5, 7x7 or 9x9, a grid
    ''' with one numeric cell per kernel weight, and the circular-window option. Choosing a size
    ''' refills the grid with ones (the mean kernel), as the older Filtros form started.
    ''' </summary>
    Public Class Convolute
        Inherits System.Windows.Forms.UserControl
        Implements IFilterControl

        Public Event Apply() Implements IFilterControl.Apply

        Private _kernel As Single(,) = MeanKernel(3)
        Private _circularwindow As Boolean = False
        ' True while the grid is rebuilt by code, so its cell events do not raise Apply.
        Private bFilling As Boolean = False

        ''' <summary>
        ''' Square kernel of odd size, row by row as shown in the grid. A copy is returned.
        ''' </summary>
        Public ReadOnly Property Kernel() As Single(,)
            Get
                Return CType(_kernel.Clone(), Single(,))
            End Get
        End Property
        Public ReadOnly Property CircularWindow() As Boolean
            Get
                Return _circularwindow
            End Get
        End Property

        Private Shared Function MeanKernel(ByVal size As Integer) As Single(,)
            Dim k(size - 1, size - 1) As Single
            For row As Integer = 0 To size - 1
                For col As Integer = 0 To size - 1
                    k(row, col) = 1
                Next
            Next
            Return k
        End Function

        Private Sub Convolute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            FillGrid()
        End Sub

        ''' <summary>
        ''' Rebuilds the grid with as many rows and columns as the kernel, each cell showing its weight.
        ''' </summary>
        Private Sub FillGrid()
            Dim size As Integer = _kernel.GetLength(0)
            bFilling = True
            grdKernel.Rows.Clear()
            grdKernel.Columns.Clear()
            For col As Integer = 0 To size - 1
                Dim column As New System.Windows.Forms.DataGridViewTextBoxColumn
                column.Name = "C" & (col + 1).ToString
                column.Width = 40
                column.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
                grdKernel.Columns.Add(column)
            Next
            grdKernel.Rows.Add(size)
            For row As Integer = 0 To size - 1
                For col As Integer = 0 To size - 1
                    grdKernel.Item(col, row).Value = _kernel(row, col).ToString
                Next
            Next
            bFilling = False
        End Sub

        Private Sub optSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt3x3.CheckedChanged, opt5x5.CheckedChanged, opt7x7.CheckedChanged, opt9x9.CheckedChanged
            ' Switching fires for both buttons; only the one being checked applies.
            If Not CType(sender, System.Windows.Forms.RadioButton).Checked Then Exit Sub
            Dim size As Integer = 3
            If sender Is opt5x5 Then size = 5
            If sender Is opt7x7 Then size = 7
            If sender Is opt9x9 Then size = 9
            If size = _kernel.GetLength(0) Then Exit Sub
            _kernel = MeanKernel(size)
            FillGrid()
            RaiseEvent Apply()
        End Sub

        Private Sub grdKernel_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdKernel.CellValidating
            ' A cell keeps the editor until it holds a number; Esc restores the old value.
            If bFilling Then Exit Sub
            If Not IsNumeric(e.FormattedValue) Then e.Cancel = True
        End Sub

        Private Sub grdKernel_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdKernel.CellValueChanged
            If bFilling Or e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            Dim value As Object = grdKernel.Item(e.ColumnIndex, e.RowIndex).Value
            If Not IsNumeric(value) Then Exit Sub
            _kernel(e.RowIndex, e.ColumnIndex) = CSng(value)
            RaiseEvent Apply()
        End Sub

        Private Sub chkCircularWindow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCircularWindow.CheckedChanged
            _circularwindow = chkCircularWindow.Checked
            RaiseEvent Apply()
        End Sub

    End Class

End Namespace
