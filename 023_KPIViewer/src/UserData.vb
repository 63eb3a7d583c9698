''' <summary>
''' Holds one consultant name paired with seven integer tallies as plain settable properties, with
''' no validation or computation.
''' </summary>
Public Class UserData
    Public Property Consultant As String
    Public Property Clients As Integer
    Public Property Candidates As Integer
    Public Property Vacancies As Integer
    Public Property Interviews As Integer
    Public Property CVsSent As Integer
    Public Property Placements As Integer
    Public Property Logs As Integer
End Class
