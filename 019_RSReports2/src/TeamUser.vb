''' <summary>
''' Pairs a user name with a team name, both given when it is built, plus an office that stays
''' Nothing until set; Teams stores and searches these by name.
''' </summary>
Public Class TeamUser
    Dim Team1 As String
    Dim User1 As String

    Sub New(ByVal team As String, ByVal user As String)
        Me.Team1 = team
        Me.User1 = user
    End Sub

    Public Property Team As String
        Get
            Return Team1
        End Get
        Set(ByVal value As String)
            Team1 = value
        End Set
    End Property

    Public Property User As String
        Get
            Return User1
        End Get
        Set(ByVal value As String)
            User1 = value
        End Set
    End Property

    Dim _Office As String
    Public Property Office() As String
        Get
            Return _Office
        End Get
        Set(ByVal value As String)
            _Office = value
        End Set
    End Property
End Class
