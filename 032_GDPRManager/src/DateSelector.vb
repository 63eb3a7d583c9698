' Lets the user pick one day on a calendar. Clicking a date stores its start in dateSelected and
' closes the form; otherwise dateSelected stays today.
Imports System.Windows.Forms

Public Class DateSelector
    Public dateSelected As Date = Date.Today

    Private Sub DateSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MonthCalendar1.SetDate(Date.Today)
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        dateSelected = e.Start
        Me.Close()
    End Sub
End Class
