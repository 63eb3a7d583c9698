''' <summary>
''' Plain data holder for one candidate's summary row: contact, user, team and job details, CV and
''' first-interview counts, key dates and a placed flag.
''' </summary>
Public Class SummaryItem

    Public Property ContactId As String
    Public Property Username As String
    Public Property Team As String = ""
    Public Property Candidate As String
    Public Property JobTitle As String
    Public Property RegDate As Date
    Public Property SpecCVs As Integer = 0
    Public Property TargetedCVs As Integer = 0
    Public Property FirstInterviews As Integer = 0

    ''' <summary>
    ''' Date is a value type, so Nothing yields Date.MinValue rather than null; an unset date must
    ''' be detected by comparing with that value.
    ''' </summary>
    Public Property DateCVSent As Date = Nothing
    Public Property DateFirstInterview As Date = Nothing
    Public Property DateLastInterview As Date = Nothing
    Public Property Placed As Boolean = False


End Class
