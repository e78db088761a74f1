''' <summary>
''' Modal lookup list that HelpShow opens. Enter or a double-click on a row picks that row; Escape
''' leaves the list without a choice.
''' </summary>
Public Class HelpList
    Inherits Form
    ''' <summary>
    ''' The grid is read-only with whole-row selection, so the current row is the one whose cell
    ''' HelpShow reads. No blank new row is offered, so Enter cannot land on an empty entry.
    ''' </summary>
    Friend WithEvents DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

    Public Sub New()
        Me.Controls.Add(DataGridView1)
        Me.ClientSize = New Size(600, 400)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' This runs before the grid handles the key, so Enter closes the list rather than moving to
    ''' the next row. Setting DialogResult on a modal form closes it, and returning True stops the
    ''' key there.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                Me.DialogResult = DialogResult.OK
                Return True
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A double-click on a column header has RowIndex -1 and picks nothing.
        If e.RowIndex >= 0 Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub DataGridView1_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        ' Every table from getdataseq starts with its "rowid" numbering column, which is hidden
        ' only after binding has made the grid's columns.
        DataGridView1.Columns("rowid").Visible = False
    End Sub
End Class
