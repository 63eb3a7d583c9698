''' <summary>
''' Plain data record with no behaviour: a Consultant string plus fourteen integer counts, where
''' each count starts at zero and Consultant starts as Nothing until a caller sets them.
''' </summary>
Public Class SummaryItem
    Public Property Consultant As String
    Public Property Recruits As Integer
    Public Property Referrals As Integer
    Public Property Reconnects As Integer
    Public Property CandidateQualification As Integer
    Public Property Leads As Integer
    Public Property NewContacts As Integer
    Public Property CVsReceived As Integer
    Public Property Specs As Integer
    Public Property Meetings As Integer
    Public Property Interviews As Integer
    Public Property Starters As Integer
    Public Property Roles As Integer
    Public Property EmailsSent As Integer
    Public Property ShortListed As Integer

End Class
