''' <summary>
''' Pairs a date with the assignments listed for it.
''' </summary>
Public Class CalendarDay
    Private dayDate1 As Date
    Property DayDate As Date
        Get
            Return dayDate1
        End Get
        Set(value As Date)
            dayDate1 = value
        End Set
    End Property
    Private availabilities1 As New List(Of Assignment)
    ''' <summary>
    ''' Read-only stops replacing the list, but callers can still add or remove items.
    ''' </summary>
    ReadOnly Property Availabilities As List(Of Assignment)
        Get
            Return availabilities1
        End Get
    End Property
End Class
