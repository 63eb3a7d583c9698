Partial Class KPIReport
    ''' <summary>
    ''' Each drill-down gives BindingSource2 a table of another shape and sets it again as the details
    ''' grid's DataSource. Mono's DataGridView ignores a DataSource set to the object it already shows,
    ''' so it would keep the previous table's columns: the grid lets go of BindingSource2 whenever its
    ''' data source changes, and SetDetailsGrid's own assignment binds it again.
    ''' </summary>
    Private Sub BindingSource2_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource2.DataSourceChanged
        DataGridView2.DataSource = Nothing
    End Sub
End Class
