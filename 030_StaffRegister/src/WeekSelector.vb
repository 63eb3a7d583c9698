''' <summary>
''' The day picker behind Select Day: the shared DateSelector, where picking a date answers OK
''' (DateSelector closes itself on a pick, which a dialog reports as Cancel).
''' </summary>
Public Class WeekSelector
    Inherits DateSelector

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        For Each calendar In Controls.OfType(Of MonthCalendar)()
            AddHandler calendar.DateSelected, Sub() DialogResult = DialogResult.OK
        Next
    End Sub
End Class
