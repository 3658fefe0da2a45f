''' <summary>
''' A small modal grid of rows: the account pick-list of HelpShow and the document window of
''' ShowSourceDoc. With a ReturnField, a double-click or Enter on a row picks it.
''' </summary>
Public Class GridDialog
    Inherits Form
    Friend WithEvents Grid As New DataGridView
    Public ReturnField As String
    Public Picked As String

    Public Sub New(ByVal title As String, ByVal rows As DataTable)
        Me.Text = title
        Me.Size = New Size(640, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.KeyPreview = True
        Grid.Dock = DockStyle.Fill
        Grid.ReadOnly = True
        Grid.AllowUserToAddRows = False
        Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Grid.DataSource = rows
        Me.Controls.Add(Grid)
    End Sub

    Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
        If e.RowIndex >= 0 Then Choose(e.RowIndex)
    End Sub

    Private Sub GridDialog_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter AndAlso Grid.CurrentRow IsNot Nothing Then
            e.Handled = True
            Choose(Grid.CurrentRow.Index)
        End If
    End Sub

    Private Sub Choose(ByVal row As Integer)
        If ReturnField Is Nothing Then Exit Sub
        Picked = Convert.ToString(Grid.Rows(row).Cells(ReturnField).Value)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
