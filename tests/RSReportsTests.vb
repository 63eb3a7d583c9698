' Jobs of 012_RSReports (Recruit Studio Reports), run from the host's menu in an "RSReports" document tab.
Imports Xunit

Public Class RSReportsTests
    ''' <summary>Users ann (AN), bob (BO) and cat (CA); the period is this month, as the form starts.</summary>
    Private Shared Sub Seed()
        Db.Reset("Contacts", "Vacancies", "Interviews", "Journal", "LogItems", "Settings")
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser) VALUES ('u1','ann','AN'), ('u2','bob','BO'), ('u3','cat','CA')")
    End Sub

    Private Shared Sub Contacts(user As String, descriptor As Integer, count As Integer, Optional regDate As Date = Nothing)
        For i = 1 To count
            Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, UserName, RegDate) VALUES (@p0,@p1,@p2,@p3)", Guid.NewGuid.ToString("N"), descriptor, user, If(regDate = Nothing, Date.Today, regDate))
        Next
    End Sub

    Private Shared Sub Logs(shortUser As String, icon As Integer, count As Integer)
        For i = 1 To count
            Db.Exec("INSERT INTO LogItems (LogItemId, Type, Icon, ShortUser, LogDate) VALUES (@p0,5,@p1,@p2,@p3)", Guid.NewGuid.ToString("N"), icon, shortUser, Date.Today.AddHours(10))
        Next
    End Sub

    Private Shared Function Open() As Form
        For Each t In RSObjectModel.Application.Tabs.ToList
            If t.Name = "RSReports" Then Run(Sub() Window.CloseDocument(t.Page))
        Next
        ClickMenu("RSReports")
        Dim f As Form = Nothing
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    Private Shared Sub Consultant(f As Form, name As String)
        Dim box As ComboBox = Field(f, "WindowsComboBox1").ComboBox
        box.SelectedIndex = box.Items.IndexOf(name)
    End Sub

    ''' <summary>The bars of a chart panel (0 upper, 1 lower) as "label=value".</summary>
    Private Shared Function Bars(f As Form, chart As Integer) As List(Of String)
        Dim panel = Field(f, If(chart = 0, "ChartPanel1", "ChartPanel2"))
        Return CType(panel.ChartData, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("BarLabel").ToString & "=" & r("Value").ToString).ToList
    End Function

    <Fact>
    Public Sub ShowChart_ChartsEveryCategoryForOneConsultant()
        Seed()
        Contacts("ann", 1, 2)
        Contacts("ann", 2, 1)
        Contacts("ann", 1, 1, Date.Today.AddMonths(-2))
        Contacts("bob", 1, 4)
        Db.Exec("INSERT INTO Vacancies (JobNumber, Username, RegDate) VALUES ('v1','ann',@p0)", Date.Today)
        Db.Exec("INSERT INTO Interviews (InterviewId, Username, RegDate, InterviewNo) VALUES ('i1','ann',@p0,1), ('i2','ann',@p0,2), ('i3','ann',@p0,3)", Date.Today)
        Db.Exec("INSERT INTO Journal (EventId, Event, Username, EventDate, Text) VALUES ('j1',9,'ann',@p0,''), ('j2',23,'ann',@p0,'Placed'), ('j3',23,'ann',@p0,'Placed')", Date.Today)
        Db.Exec("INSERT INTO Settings (Id, StrValue1, StrValue2, IntValue1) VALUES (52,'Placed','Placements',13)")
        Logs("AN", 2, 3)
        Logs("AN", 13, 1)
        Logs("BO", 2, 5)
        Dim f = Open()
        Dim shown As List(Of String) = Nothing
        Run(Sub()
                Consultant(f, "ann")
                Field(f, "Button1").PerformActivate()
                shown = Bars(f, 0)
            End Sub)
        Assert.Equal({"Clients=2", "Cands=1", "Jobs=1", "1stIntv=1", "2ndIntv=2", "CVs=1", "Tels=3", "Meets=1", "Place=2"}, shown)
    End Sub
End Class
