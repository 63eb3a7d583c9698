''' <summary>
''' The pipeline window: the period's first and last day, a button that loads the vacancies and a
''' grid for them, each row in the colour the report gives it.
''' </summary>
Public Class PipelineForm
    Inherits Form
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(12, 12)}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Name = "DateTimePicker2", .Location = New Point(222, 12)}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Run", .Location = New Point(432, 10)}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 400),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False}
    Private ReadOnly report As New Report

    Public Sub New()
        Text = "Pipeline"
        ClientSize = New Size(884, 456)
        Controls.AddRange({DateTimePicker1, DateTimePicker2, Button1, DataGridView1})
        ' The signed-off query is the one that filters on a date column, so it is used when the
        ' Vacancies table has the columns it reads; the period is taken on the registration date.
        Dim vacancies = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(New ArrayList From {"Vacancies"}).Tables(0)
        report.HasSignedOffCol = vacancies.Columns.Contains("SignedOff")
        report.HasDateClosed = vacancies.Columns.Contains("DateClosed")
        report.FromPropertyDate = "RegDate"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        report.FromDate(DateTimePicker1.Value, DateTimePicker2.Value)
        DataGridView1.DataSource = report.DataTable
        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim colour = row.Cells("Colour").Value
            If Not IsDBNull(colour) Then row.DefaultCellStyle.BackColor = Color.FromName(colour)
        Next
    End Sub
End Class
