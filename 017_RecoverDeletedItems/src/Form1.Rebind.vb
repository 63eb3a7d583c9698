Partial Class Form1
    ''' <summary>
    ''' Each list button gives BindingSource1 a table of another shape and sets it again as the grid's
    ''' DataSource. Mono's DataGridView ignores a DataSource set to the object it already shows, so it
    ''' would keep the previous list's columns: the grid lets go of BindingSource1 whenever its data
    ''' source changes, and the button's own assignment binds it again.
    ''' </summary>
    Private Sub BindingSource1_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource1.DataSourceChanged
        DataGridView1.DataSource = Nothing
    End Sub
End Class
