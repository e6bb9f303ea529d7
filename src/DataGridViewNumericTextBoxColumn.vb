''' <summary>
''' A text box column whose editing control takes digits only, one decimal point where
''' AllowDecimal is True, and the control keys.
''' </summary>
Public Class DataGridViewNumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Property AllowDecimal As Boolean

    Private WithEvents grid As DataGridView

    Protected Overrides Sub OnDataGridViewChanged()
        MyBase.OnDataGridViewChanged()
        grid = DataGridView
    End Sub

    ' The grid may hand one editing control to cells of several columns, so the filter is taken off
    ' and put back only when the cell being edited is this column's.
    Private Sub grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles grid.EditingControlShowing
        RemoveHandler e.Control.KeyPress, AddressOf EditingKeyPress
        If grid.CurrentCell.OwningColumn Is Me Then AddHandler e.Control.KeyPress, AddressOf EditingKeyPress
    End Sub

    Private Sub EditingKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then Exit Sub
        If e.KeyChar = "."c And AllowDecimal AndAlso Not box.Text.Remove(box.SelectionStart, box.SelectionLength).Contains(".") Then Exit Sub
        e.Handled = True
    End Sub

End Class
