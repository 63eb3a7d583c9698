''' <summary>
''' The role tracker window: a vacancy's job number, the range's first and last day, a button
''' that loads the vacancy's figures, and grids for the figures, the potential candidates and the
''' interviews.
''' </summary>
Public Class WeekViewForm
    Inherits Form
    ''' <summary>
    ''' Holds the date range between clicks; Button1_Click sets both dates on it before each lookup.
    ''' </summary>
    Private ReadOnly model As New WeekViewModel
    Friend WithEvents TextBox1 As New TextBox With {.Name = "TextBox1", .Location = New Point(12, 12), .Width = 120}
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Name = "DateTimePicker1", .Location = New Point(142, 12)}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Name = "DateTimePicker2", .Location = New Point(352, 12)}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Load", .Location = New Point(562, 10)}
    ''' <summary>
    ''' Shows the vacancy's own figures as a single row, with its candidates and interviews in the
    ''' two grids below.
    ''' </summary>
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Location = New Point(12, 44), .Size = New Size(860, 80), .ReadOnly = True, .AllowUserToAddRows = False}
    Friend WithEvents DataGridView2 As New DataGridView With {.Name = "DataGridView2", .Location = New Point(12, 134), .Size = New Size(425, 300), .ReadOnly = True, .AllowUserToAddRows = False}
    Friend WithEvents DataGridView3 As New DataGridView With {.Name = "DataGridView3", .Location = New Point(447, 134), .Size = New Size(425, 300), .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Text = "Role Tracker"
        ClientSize = New Size(884, 446)
        Controls.AddRange({TextBox1, DateTimePicker1, DateTimePicker2, Button1, DataGridView1, DataGridView2, DataGridView3})
    End Sub

    ''' <summary>
    ''' When no vacancy comes back the method returns early, so all three grids keep whatever the
    ''' previous load showed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        model.StartDate = DateTimePicker1.Value
        model.EndDate = DateTimePicker2.Value
        Dim v = model.GetVacancyData(TextBox1.Text)
        If v Is Nothing Then Return
        ' A grid binds to a list, so the single vacancy is wrapped in a one-item list, giving one
        ' row whose columns are its properties.
        DataGridView1.DataSource = New List(Of Vacancy) From {v}
        DataGridView2.DataSource = v.Candidates.ToList
        DataGridView3.DataSource = v.Interviews.ToList
    End Sub
End Class
