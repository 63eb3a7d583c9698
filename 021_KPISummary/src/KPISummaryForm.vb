''' <summary>
''' The KPI summary window: the range's first and last day, the team (empty for all teams), a
''' button that runs the report and a grid for its results.
''' </summary>
Public Class KPISummaryForm
    Inherits Form
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(12, 12)}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Name = "DateTimePicker2", .Location = New Point(222, 12)}
    Friend WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .Location = New Point(432, 12), .Width = 160}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Run", .Location = New Point(602, 10)}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 400),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Text = "KPI Summary"
        ClientSize = New Size(884, 456)
        Controls.AddRange({DateTimePicker1, DateTimePicker2, ComboBox1, Button1, DataGridView1})
        ComboBox1.Items.Add("")
        For Each r As DataRow In RSObjectModel.Application.CustomTables.Tables("Teams").Rows
            ComboBox1.Items.Add(r("TeamName").ToString)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A new report each time, since one KPIReport keeps the users and teams of its earlier run.
        Dim report As New KPIReport
        report.HasTeams = RSObjectModel.Application.CustomTables.Tables("Teams").Rows.Count > 0
        report.RunReport(DateTimePicker1.Value, DateTimePicker2.Value, ComboBox1.Text)
        DataGridView1.DataSource = report.Results
    End Sub
End Class
