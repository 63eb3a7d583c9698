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

    ''' <summary>Clicks a date on a calendar: Mono raises DateSelected for a click on a day.</summary>
    Private Shared Sub PickDate(calendar As MonthCalendar, day As Date)
        calendar.SetDate(day)
        calendar.GetType.GetMethod("OnDateSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(calendar, {New DateRangeEventArgs(day, day)})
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

    <Fact>
    Public Sub ReportButton_ChartsOneCategoryWithABarPerConsultant()
        Seed()
        Contacts("ann", 1, 2)
        Contacts("bob", 1, 4)
        Contacts("cat", 2, 3)
        Dim f = Open()
        Dim shown As List(Of String) = Nothing
        Dim title As String = Nothing
        Run(Sub()
                Consultant(f, "All Consultants")
                Field(f, "Button4").PerformActivate()
                shown = Bars(f, 0)
                title = Field(f, "ChartPanel1").Title
            End Sub)
        Assert.Equal({"AN=2", "BO=4"}, shown)
        Assert.Equal("Number of New Clients entered by each Consultant", title)
    End Sub

    <Fact>
    Public Sub Calendar_SetsTheMonthOrTheMondayToSundayWeekAndRerunsTheChart()
        Seed()
        For Each d In {New Date(2024, 3, 1), New Date(2024, 3, 11), New Date(2024, 3, 17), New Date(2024, 3, 18)}
            Contacts("ann", 1, 1, d)
        Next
        Dim f = Open()
        Dim monthly, weekly As List(Of String)
        Dim starts As New List(Of String)
        Run(Sub()
                Consultant(f, "ann")
                Field(f, "Button3").PerformActivate()
                Dim calendar As MonthCalendar = Field(Field(f, "ChartPanel1"), "MonthCalendar1")
                Assert.True(calendar.Visible)
                PickDate(calendar, New Date(2024, 3, 13))
                monthly = Bars(f, 0)
                starts.Add(Field(f, "Label2").Text)
                Field(f, "Button13").PerformActivate()
                starts.Add(Field(f, "Label2").Text)
                PickDate(calendar, New Date(2024, 3, 17))
                weekly = Bars(f, 0)
                starts.Add(Field(f, "Label2").Text)
            End Sub)
        Assert.Equal("Clients=4", monthly(0))
        Assert.Equal("Clients=2", weekly(0))
        Assert.Equal({"01 Mar 2024", "26 Feb 2024", "11 Mar 2024"}, starts)
    End Sub

    <Fact>
    Public Sub LogTypeChoice_ChartsOnlyThatTypeOfLog()
        Seed()
        Logs("AN", 2, 3)
        Logs("AN", 13, 1)
        Dim f = Open()
        Dim rows As DataRow() = Nothing
        Run(Sub()
                Consultant(f, "ann")
                Field(f, "ComboBox2").Items(1).PerformActivate()
                Field(f, "Button1").PerformActivate()
                rows = CType(Field(f, "ChartPanel1").ChartData, DataTable).Select("Text LIKE 'Logs%'")
            End Sub)
        Assert.Equal({"Tels 3 Logs - Phone Calls"}, rows.Select(Function(r) r("BarLabel") & " " & r("Value") & " " & r("Text")))
    End Sub

    <Fact>
    Public Sub LowerButton_SendsTheNextChartToTheLowerPanel()
        Seed()
        Contacts("ann", 1, 2)
        Dim f = Open()
        Dim upper, lower As List(Of String)
        Run(Sub()
                Consultant(f, "ann")
                Field(f, "Button15").PerformActivate()
                Field(f, "Button1").PerformActivate()
                upper = Bars(f, 0)
                lower = Bars(f, 1)
                Assert.False(Field(f, "Button16").Checked)
            End Sub)
        Assert.Empty(upper)
        Assert.Equal("Clients=2", lower(0))
    End Sub

    <Fact>
    Public Sub BarsPerPage_PagesTheChartBackAndForwardAndClearEmptiesIt()
        Seed()
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser) VALUES ('u4','dan','DA'), ('u5','eve','EV'), ('u6','fay','FA')")
        For Each u In {"ann", "bob", "cat", "dan", "eve", "fay"}
            Contacts(u, 1, 1)
        Next
        Dim f = Open()
        Dim pages As New List(Of Integer)
        Dim left As Integer
        Run(Sub()
                Dim chart = Field(f, "ChartPanel1")
                Field(f, "ComboBox3").Items(0).PerformActivate()
                Consultant(f, "All Consultants")
                Field(f, "Button4").PerformActivate()
                pages.AddRange(CType(chart.ChartData, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PageNo"))))
                Field(f, "Button9").PerformActivate()
                Field(f, "Button9").PerformActivate()
                pages.Add(chart.Page)
                Field(f, "Button8").PerformActivate()
                pages.Add(chart.Page)
                Field(f, "Button12").PerformActivate()
                left = chart.ChartData.Rows.Count
            End Sub)
        Assert.Equal({1, 1, 1, 1, 1, 2, 2, 1}, pages)
        Assert.Equal(0, left)
    End Sub

    <Fact>
    Public Sub ClickOnABar_ShowsItsConsultantInTheTooltip()
        Seed()
        Contacts("ann", 1, 2)
        Contacts("bob", 1, 4)
        Dim f = Open()
        Dim tip As String = Nothing
        Run(Sub()
                Consultant(f, "All Consultants")
                Field(f, "Button4").PerformActivate()
                Dim chart = Field(f, "ChartPanel1")
                Dim bob = CType(chart.ChartData, DataTable).Select("Username = 'bob'")(0)
                Dim box As PictureBox = Field(chart, "PictureBox1")
                box.GetType.GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New MouseEventArgs(MouseButtons.Left, 1, CInt(bob("X1")) + 2, 100, 0)})
                tip = Field(chart, "ToolTip1").GetToolTip(box)
            End Sub)
        Assert.Equal("bob", tip)
    End Sub

    <Fact>
    Public Sub CountWithASpaceBeforeItsBracketRunsOnMariaDb()
        Assert.Equal("Select COUNT(*) From Contacts", RSObjectModel.SqlRewrite.ToMariaDb("Select Count (*) From Contacts"))
    End Sub
End Class
