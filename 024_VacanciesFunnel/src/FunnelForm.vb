''' <summary>
''' The funnel report window: the period's first and last day, a button that builds the report and
''' a grid for the table it returns.
''' </summary>
Public Class FunnelForm
    Inherits Form
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(12, 12)}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Name = "DateTimePicker2", .Location = New Point(222, 12)}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Run", .Location = New Point(432, 10)}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 400),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Text = "Vacancies Funnel"
        ClientSize = New Size(884, 456)
        Controls.AddRange({DateTimePicker1, DateTimePicker2, Button1, DataGridView1})
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A new Report each time, since one Report keeps the rows of its earlier runs.
        DataGridView1.DataSource = New Report().CreateReport(DateTimePicker1.Value, DateTimePicker2.Value)
    End Sub
End Class
