Partial Class Form1
    ''' <summary>
    ''' Each view clears the grid's columns and gives BindingSource1 a table of another shape. Mono's
    ''' grid builds its columns only when its own DataSource is set, not when the bound list changes,
    ''' so the grid is bound afresh whenever BindingSource1 gets a new table.
    ''' </summary>
    Private Sub BindingSource1_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource1.DataSourceChanged
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = BindingSource1
    End Sub

    ''' <summary>.NET's grid draws its cells in its ForeColor; Mono's keeps WindowText in its DefaultCellStyle.</summary>
    Private Sub DataGridView1_ForeColorChanged(sender As Object, e As EventArgs) Handles DataGridView1.ForeColorChanged
        DataGridView1.DefaultCellStyle.ForeColor = DataGridView1.ForeColor
    End Sub
End Class
