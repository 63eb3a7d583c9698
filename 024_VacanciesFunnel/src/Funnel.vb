''' <summary>
''' One row of the funnel report: a closed vacancy and its counts. The property order is the
''' column order of the report table.
''' </summary>
Public Class Funnel
    Public Property JobNumber As String
    Public Property Company As String
    Public Property Role As String
    Public Property Shortlisted As Integer
    Public Property FirstInterviews As Integer
    Public Property SecondInterviews As Integer
    Public Property Offered As Integer
    Public Property Placed As Integer
    Public Property MonthOpened As String
    Public Property MonthFilled As String
End Class
