Partial Class NewItems
    ''' <summary>
    ''' SetColumns renames the sales-call columns of dtResults after the grid is bound to it. .NET's
    ''' grid rebuilds its columns when the bound list's columns change; Mono's does not, so the grid
    ''' is bound afresh.
    ''' </summary>
    Private Sub BindingSource1_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles BindingSource1.ListChanged
        If e.ListChangedType = System.ComponentModel.ListChangedType.PropertyDescriptorChanged AndAlso DataGridView1.DataSource IsNot Nothing Then
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = BindingSource1
        End If
    End Sub

    ''' <summary>
    ''' Each drill-down gives BindingSource2 a table of another shape and sets it again as the details
    ''' grid's DataSource, which Mono's DataGridView ignores (see KPIReport.Rebind.vb): the grid lets
    ''' go of BindingSource2 whenever its data source changes, and SetDetailsGrid binds it again.
    ''' </summary>
    Private Sub BindingSource2_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource2.DataSourceChanged
        DataGridView2.DataSource = Nothing
    End Sub
End Class
