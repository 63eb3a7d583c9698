''' <summary>
''' Groups consultants into named teams with a list of TeamUser pairs. The search target for
''' List.Find and FindAll is kept in private fields before each search, so one instance must not run
''' searches concurrently. CheckUser places any unpaired user into "Not in Team".
''' </summary>
Public Class Teams

    Private TeamUsers As New List(Of TeamUser)

    Sub AddItem(ByVal tu As TeamUser)
        TeamUsers.Add(tu)
    End Sub

    ''' <summary>
    ''' Hold the argument for the predicate methods, since Predicate(Of T) receives only the item.
    ''' </summary>
    Private targetTeam As String
    Private targetUser As String

    ''' <summary>
    ''' Matches users case-insensitively; an unknown user is added under "Not in Team" and that name
    ''' is returned, while a known user returns an empty string.
    ''' </summary>
    Function CheckUser(ByVal user As String) As String
        targetUser = user.ToLower
        Dim team As String = ""
        If TeamUsers.Find(AddressOf IsUserPresent) Is Nothing Then
            Dim tu As New TeamUser("Not in Team", user)
            TeamUsers.Add(tu)
            team = "Not in Team"
        End If
        Return team
    End Function

    Private Function IsUserPresent(ByVal item As TeamUser) As Boolean
        If item.User.ToLower() = targetUser Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Team names must match exactly, including case; an unknown team gives an empty list.
    ''' </summary>
    Function GetTeamUsers(ByVal teamName As String) As List(Of TeamUser)
        targetTeam = teamName
        Return TeamUsers.FindAll(AddressOf GetUsers)
    End Function

    Private Function GetUsers(ByVal item As TeamUser) As Boolean
        If item.Team = targetTeam Then
            Return True
        Else
            Return False
        End If
    End Function

    Function Count() As Integer
        Return TeamUsers.Count
    End Function

End Class

Public Class TeamUser
    Public Sub New(ByVal team As String, ByVal user As String)
        Team1 = team
        User1 = user
    End Sub

    Private Team1 As String
    Public Property Team() As String
        Get
            Return Team1
        End Get
        Set(ByVal Value As String)
            Team1 = Value
        End Set
    End Property

    Private User1 As String
    Public Property User() As String
        Get
            Return User1
        End Get
        Set(ByVal Value As String)
            User1 = Value
        End Set
    End Property

End Class
