Partial Class DayView
    ''' <summary>
    ''' CreateRecords adds rows through the sorted, filtered BindingSource1. Mono's DataView reports each
    ''' new row as added twice (at AddNew and again at EndEdit), and Mono's DataGridView adds a row each
    ''' time, leaving a blank row per new record that the Attendance menu items then fail on: the grid
    ''' is refreshed from the list whenever it holds more rows than BindingSource1.
    ''' </summary>
    Private Sub BindingSource1_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles BindingSource1.ListChanged
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded AndAlso DataGridView1.Rows.Count > BindingSource1.Count Then BindingSource1.ResetBindings(False)
    End Sub
End Class
