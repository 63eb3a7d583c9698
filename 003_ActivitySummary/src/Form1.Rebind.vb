Partial Class Form1
    ''' <summary>
    ''' Show Details gives BindingSource2 the new details table and sets it again as DataGridView2's
    ''' DataSource. Mono's DataGridView ignores a DataSource set to the object it already shows, so it
    ''' would keep the first details' columns: the grid lets go of BindingSource2 whenever its data
    ''' source changes, and Show Details' own assignment binds it again.
    ''' </summary>
    Private Sub BindingSource2_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource2.DataSourceChanged
        DataGridView2.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Run refills the summary table. .NET's grid then makes its first cell current; Mono's leaves no
    ''' cell selected, and the lead check boxes read SelectedCells(0). So the first cell is made current
    ''' whenever the summary's rows change and the grid has rows but no current cell.
    ''' </summary>
    Private Sub BindingSource1_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles BindingSource1.ListChanged
        If DataGridView1.CurrentCell Is Nothing AndAlso DataGridView1.Rows.Count > 0 Then DataGridView1.CurrentCell = DataGridView1(0, 0)
    End Sub
End Class
