''' <summary>
''' Pairs an owner string with an integer count as a plain data record.
''' </summary>
Public Class CampaignCounts
    Public Property Owner As String
    Public Property Count As Integer

End Class
