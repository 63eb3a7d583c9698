''' <summary>
''' One vacancy ("role") and its figures for the chosen range, as WeekViewModel fills them.
''' </summary>
Public Class Vacancy
    Public Property JobNumber As String
    Public Property Company As String
    Public Property JobTitle As String
    Public Property RegDate As Date
    Public Property Username As String
    Public Property Added As Integer
    Public Property Rejected As Integer
    Public Property Shortlisted As Integer
    Public Property PossibleCandidates As Integer
    Public Property AttemptedContact As Integer
    Public Property InitialScreenings As Integer
    Public Property ShortlistCount As Integer
    Public Property LonglistCount As Integer
    Public Property Leads As Integer
    Public Property Candidates As New List(Of Candidate)
    Public Property Interviews As New List(Of Interview)
End Class

''' <summary>A potential candidate of the vacancy and whether a CV has been received.</summary>
Public Class Candidate
    Public Property ContactId As String
    Public Property DisplayName As String
    Public Property Descriptor As Integer
    Public Property CVReceived As Boolean
End Class

''' <summary>One interview held for the vacancy.</summary>
Public Class Interview
    Public Property InterviewId As String
    Public Property ContactId As String
    Public Property CandidateName As String
    Public Property Company As String
    Public Property InterviewDate As Date
    Public Property InterviewNo As Integer
    Public Property IsFinalInterview As Boolean
End Class
