''' <summary>
''' Keeps a list of TeamUser entries and looks them up by user or by team, ignoring letter case.
''' </summary>
Public Class Teams
    Dim TeamUsers As New List(Of TeamUser)
    Private targetTeam As String

    Private targetUser As String

    Public Sub AddItem(ByVal tu As TeamUser)
        TeamUsers.Add(tu)
    End Sub

    ''' <summary>
    ''' When no entry matches, this adds a "Not in Team" entry and returns that text; otherwise it
    ''' returns an empty string, so a second call for the same user returns empty.
    ''' </summary>
    Public Function CheckUser(ByVal user As String) As String
        ' List.Find takes a one-argument predicate, so the lowered name reaches IsUserPresent
        ' through this field.
        targetUser = user.ToLower
        Dim ts As String = ""
        Dim te As TeamUser = TeamUsers.Find(AddressOf IsUserPresent)
        If te Is Nothing Then
            Dim tu As New TeamUser("Not in Team", user)
            TeamUsers.Add(tu)
            ts = "Not in Team"
        End If
        Return ts
    End Function

    Private Function IsUserPresent(ByVal item As TeamUser) As Boolean
        If item.User.ToLower = targetUser Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetTeamUsers(ByVal teamName As String) As List(Of TeamUser)
        Dim tmpList As New List(Of TeamUser)
        For Each t As TeamUser In Me.TeamUsers
            ' Throws if teamName or any entry's Team is Nothing, because ToLower is called on
            ' both.
            If String.Equals(t.Team.ToLower, teamName.ToLower) Then
                tmpList.Add(t)
            End If
        Next
        Return tmpList
    End Function

    Public Function Count() As Integer
        Return TeamUsers.Count
    End Function

End Class
