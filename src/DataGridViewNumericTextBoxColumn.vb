''' <summary>
''' A text box column whose editing control takes digits only, one decimal point where
''' AllowDecimal is True, and the control keys.
''' </summary>
Public Class DataGridViewNumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Property AllowDecimal As Boolean

    Public Sub New()
        CellTemplate = New DataGridViewNumericTextBoxCell
    End Sub

End Class

Public Class DataGridViewNumericTextBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType As Type
        Get
            Return GetType(DataGridViewNumericTextBoxEditingControl)
        End Get
    End Property

End Class

Public Class DataGridViewNumericTextBoxEditingControl
    Inherits DataGridViewTextBoxEditingControl

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        Dim col As DataGridViewNumericTextBoxColumn = TryCast(EditingControlDataGridView.Columns(EditingControlDataGridView.CurrentCell.ColumnIndex), DataGridViewNumericTextBoxColumn)
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        ElseIf e.KeyChar = "."c And col IsNot Nothing AndAlso col.AllowDecimal AndAlso Not Text.Remove(SelectionStart, SelectionLength).Contains(".") Then
        Else
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub

End Class
