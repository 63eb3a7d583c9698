''' <summary>
''' One row of the Trials/Interviews report: a user's trial bookings and interviews in the period.
''' </summary>
Public Class TrialsObj
    Public Property Consultant As String
    Public Property Team As String
    Public Property Trials As Integer
    Public Property Interviews As Integer
    Public Property Total As Integer
End Class
