''' <summary>
''' The list that HelpShow opens: the rows found, positioned on the find value. Enter or a
''' double-click picks the current row; Esc or the close box closes it with nothing picked.
''' </summary>
Friend Class frmHelp
    Inherits Form

    ''' <summary>
    ''' The grid is Friend so that HelpShow can read dgvHelp.CurrentRow.Index once ShowDialog
    ''' returns, and use it as an index into the same DataTable.
    ''' </summary>
    Friend WithEvents dgvHelp As New DataGridView

    Public Sub New(ByVal dt As DataTable, ByVal sFind As String)
        Text = "Help"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(640, 420)
        With dgvHelp
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The rows are added in the table's order, so a grid row's index is its DataTable
            ' row's index. If several rows have sFind in their first column, the last one becomes
            ' current. If no row matches, the grid keeps its default current cell.
            For Each c As DataColumn In dt.Columns
                .Columns.Add(c.ColumnName, c.ColumnName)
            Next
            For Each r As DataRow In dt.Rows
                .Rows.Add(r.ItemArray)
                If Convert.ToString(r(0)) = sFind Then .CurrentCell = .Rows(.Rows.Count - 1).Cells(0)
            Next
        End With
        Controls.Add(dgvHelp)
    End Sub

    ''' <summary>
    ''' Enter and Esc are caught here, ahead of the grid. Enter returns True even when no row is
    ''' current, so the list stays open.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                PickRow()
                Return True
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgvHelp_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvHelp.CellDoubleClick
        ' A RowIndex of -1 is the header row, so a double-click on a header picks nothing.
        If e.RowIndex >= 0 Then PickRow()
    End Sub

    Private Sub PickRow()
        If dgvHelp.CurrentRow IsNot Nothing Then DialogResult = DialogResult.OK
    End Sub

End Class
