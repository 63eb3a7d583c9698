''' <summary>
''' The teams dashboard: the teams in a list, the chosen team's active users in a grid, and a user
''' name box whose button picks that user's team.
''' </summary>
Public Class TeamsForm
    Inherits Form
    ''' <summary>
    ''' Supplies the team names, each team's users and the team a user name belongs to.
    ''' </summary>
    Private ReadOnly teams As New Teams
    ''' <summary>
    ''' DropDownList allows only the listed names, so any selection is a team name that ListOfTeams
    ''' returned.
    ''' </summary>
    Friend WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .Location = New Point(12, 12), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents TextBox1 As New TextBox With {.Name = "TextBox1", .Location = New Point(222, 12), .Width = 160}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Find Team", .Location = New Point(392, 10), .Width = 90}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(560, 300),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Text = "Teams Dashboard"
        ClientSize = New Size(584, 356)
        Controls.AddRange({ComboBox1, TextBox1, Button1, DataGridView1})
        ' Filled once, when the form is built, so teams added later appear only after the window
        ' is reopened.
        ComboBox1.Items.AddRange(teams.ListOfTeams().ToArray)
    End Sub

    ''' <summary>
    ''' Runs both for a pick in the list and for Button1's assignment, so the grid is refreshed in
    ''' one place; no selection empties the grid.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        DataGridView1.DataSource = If(ComboBox1.SelectedItem Is Nothing, Nothing, teams.TeamUsers(ComboBox1.SelectedItem.ToString))
    End Sub

    ''' <summary>
    ''' A Nothing team clears the selection, which through SelectedIndexChanged also empties the
    ''' grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim team = teams.GetUsersTeam(TextBox1.Text)
        ComboBox1.SelectedItem = If(team Is Nothing, Nothing, team.TeamName)
    End Sub
End Class
