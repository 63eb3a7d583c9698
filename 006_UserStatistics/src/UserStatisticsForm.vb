''' <summary>
''' The user statistics window: the period (day, week or month) around a report date, the team
''' (empty for all), a button that shows the consultants' counts in the grid, and a button that
''' picks the grid's columns.
''' </summary>
Public Class UserStatisticsForm
    Inherits Form
    Private results As Results
    Friend WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .Location = New Point(12, 12), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(142, 12)}
    Friend WithEvents ComboBox2 As New ComboBox With {.Name = "ComboBox2", .Location = New Point(352, 12), .Width = 160}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Show", .Location = New Point(522, 10)}
    Friend WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Columns", .Location = New Point(602, 10)}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 380),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents ToolStripProgressBar1 As New ToolStripProgressBar With {.Name = "ToolStripProgressBar1"}
    Friend WithEvents ToolStripStatusLabel1 As New ToolStripStatusLabel With {.Name = "ToolStripStatusLabel1"}
    Friend WithEvents StatusStrip1 As New StatusStrip With {.Name = "StatusStrip1"}

    Public Sub New()
        Text = "User Statistics"
        ClientSize = New Size(884, 456)
        StatusStrip1.Items.AddRange({ToolStripProgressBar1, ToolStripStatusLabel1})
        Controls.AddRange({ComboBox1, DateTimePicker1, ComboBox2, Button1, Button2, DataGridView1, StatusStrip1})
        ComboBox1.Items.AddRange({"Day", "Week", "Month"})
        ComboBox1.SelectedItem = "Week"
        ComboBox2.Items.Add("")
        For Each r As DataRow In RSObjectModel.Application.CustomTables.Tables("Teams").Rows
            ComboBox2.Items.Add(r("TeamName").ToString)
        Next
    End Sub

    Private Sub UserStatisticsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Results binds the grid and then names and hides its columns, so the grid must be bound
        ' on the shown form: columns made before would be made anew when it shows.
        results = New Results(DataGridView1, New List(Of String)) With {.ProgressBar = ToolStripProgressBar1, .StatusLabel = ToolStripStatusLabel1}
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        results.Period = ComboBox1.Text
        results.ReportDate = DateTimePicker1.Value
        results.TeamName = ComboBox2.Text
        results.SetDates()
        results.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        results.SelectColumns()
    End Sub
End Class
