''' <summary>
''' The user activity window: the range's first and last day, a button for the detailed log, a
''' button for the per-user summary, and a grid for the table either returns.
''' </summary>
Public Class UserActivityForm
    Inherits Form
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(12, 12)}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Name = "DateTimePicker2", .Location = New Point(222, 12)}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Activity", .Location = New Point(432, 10)}
    Friend WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Summary", .Location = New Point(512, 10)}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 400),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Text = "User Activity Report"
        ClientSize = New Size(884, 456)
        Controls.AddRange({DateTimePicker1, DateTimePicker2, Button1, Button2, DataGridView1})
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DataGridView1.DataSource = New GetData().GetUserData(DateTimePicker1.Value, DateTimePicker2.Value)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' A new GetSummary each time, since one instance keeps the users of its earlier runs.
        DataGridView1.DataSource = New GetSummary().GetUserData(DateTimePicker1.Value, DateTimePicker2.Value)
    End Sub
End Class
