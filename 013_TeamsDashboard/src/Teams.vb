' Builds an in-memory roster of teams and their active members once, at construction, then answers
' lookups by team name or by user name. The Teams constructor first creates one Team per row of
' the "Teams" custom table. It then runs a users-to-teams join and attaches each non-suspended
' user to the team with the same name. Every lookup reads that list, and nothing reloads it after
' construction.
Imports RSFunctions2.Functions, RSProperties2.Properties, AutomationObjectModel
Imports DevExpress.Utils, DevExpress.XtraEditors
Imports System.Data.SqlClient

Public Class Team
    Public Property TeamName As String
    Public Property TeamUsers As List(Of TeamUser)

    Public Sub New()

        TeamUsers = New List(Of TeamUser)()

    End Sub
End Class

Public Class Teams

    Dim teamObj As Team
    Dim TeamsList As List(Of Team) = New List(Of Team)()
    Dim getUsers As String = "SELECT Users.UserName, Users.ShortUser, Teams.TeamName, Users.Suspended  FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId"

    Public Sub New()

        Try
            'First lets get all the teams

            For Each dRow2 As DataRow In RSObjectModel.Application.CustomTables.Tables("Teams").Rows
                teamobj = New Team()
                teamobj.TeamName = dRow2("TeamName").ToString()
                TeamsList.Add(teamobj)
            Next

            Dim dTable As DataTable
            dTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(getUsers)
            For Each dRow As DataRow In dTable.Rows
                ' Rows whose Suspended value is null are skipped along with suspended ones, so
                ' only users explicitly marked not suspended are added.
                If Not dRow.IsNull("Suspended") AndAlso Not CBool(dRow("Suspended")) Then
                    Dim newUser As TeamUser = New TeamUser(dRow("TeamName").ToString(), dRow("Username").ToString(), dRow("ShortUser").ToString())
                    teamObj = TeamsList.Find(Function(p) p.TeamName = dRow("TeamName").ToString)
                    ' A user whose team name has no row in the custom table is dropped without
                    ' notice.
                    If teamobj IsNot Nothing Then teamobj.TeamUsers.Add(newUser)
                End If
            Next
            dTable.Dispose()

        Catch ex As Exception
            ' A failure stops loading partway and keeps whatever teams and users were already
            ' added.
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    Public Function ListOfTeams() As List(Of String)
        Dim tmz As List(Of String) = New List(Of String)
        For Each t As Team In TeamsList
            tmz.Add(t.teamname)
        Next

        Return tmz

    End Function

    Public Function GetTeamFromName(tm As String) As Team
        Return TeamsList.Find(Function(p) p.TeamName = tm)

    End Function

    Public Function TeamUsers(tm As String) As List(Of TeamUser)

        teamobj = TeamsList.Find(Function(p) p.TeamName = tm)
        ' The list returned for a match is the team's own list, so changes made to it change the
        ' roster.
        If teamobj Is Nothing Then Return Nothing

        Return teamobj.TeamUsers

    End Function

    Public Function GetUsersTeam(user As String) As Team

        For Each X As Team In TeamsList
            ' Returns the first team, in custom-table order, that lists the user, or Nothing if no
            ' team does.
            If X.TeamUsers.Find(Function(p) p.User = user) IsNot Nothing Then
                Return X
            End If
        Next
        Return Nothing

    End Function

End Class

Public Class TeamUser

    Public Property Team As String
    Public Property User As String
    Public Property Shortuser As String


    Public Sub New(ByVal team As String, ByVal user As String, shortu As String)

        Me.Team = team
        Me.User = user
        Me.Shortuser = shortu

    End Sub
End Class
