''' <summary>
''' Holds a contract's company details and a per-day working flag, with all seven days marked
''' working until changed.
''' </summary>
Public Class CalendarContract
    Public ContractId As String
    Public CompanyId As String
    Public CompanyName As String
    Private days() As Boolean = {True, True, True, True, True, True, True}
    ''' <summary>
    ''' Valid indexes are 0 to 6; any other number throws from the array.
    ''' </summary>
    Default Property WorkingDay(dayNo As Integer) As Boolean
        Get
            Return days(dayNo)
        End Get
        Set(value As Boolean)
            days(dayNo) = value
        End Set
    End Property
End Class
