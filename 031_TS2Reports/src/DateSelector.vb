''' <summary>
''' Calendar dialog that opens on today's date. Picking a day stores the start of the selection in
''' dateSelected and closes the dialog. Closing it without a pick leaves dateSelected at today.
''' </summary>
Public Class DateSelector
    Public dateSelected As Date = Date.Today
    Private Sub DateSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MonthCalendar1.SetDate(Date.Today)
    End Sub
    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Me.dateSelected = e.Start
        Me.Close()
    End Sub

End Class
