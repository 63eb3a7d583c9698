' Jobs of 020_SalesSupport, run from its host menu item in the "SalesSupport" document tab, and the
' shared DateSelector that its period buttons open.
Imports System.Reflection
Imports Xunit

''' <summary>
''' Helpers for driving ribbon forms, their date dialogs and their grids, used by more than one test
''' class.
''' </summary>
Friend Module RibbonUi
    ''' <summary>Answers the next DateSelector by clicking the date on its calendar.</summary>
    Public Sub PickDate(d As Date)
        ' SetDate alone doesn't raise DateSelected, because MonthCalendar raises it only for a
        ' user's selection. It is invoked by reflection with a one-day range so the dialog reacts
        ' as if the date were clicked.
        OnDialog(Sub(f)
                     Dim cal = Find(Of MonthCalendar)(f, "MonthCalendar1")
                     cal.SetDate(d)
                     cal.GetType.GetMethod("OnDateSelected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cal, {New DateRangeEventArgs(d, d)})
                 End Sub)
    End Sub

    ''' <summary>Opens a part's document tab afresh from its menu item (closing the one an earlier test left open); returns its Inspector.</summary>
    Public Function OpenTab(name As String) As Form
        ' FirstOrDefault gives Nothing when no such tab is open, and then nothing is closed.
        Dim tab = RSObjectModel.Application.Tabs.FirstOrDefault(Function(t) t.Name = name)
        If tab IsNot Nothing Then Window.CloseDocument(tab.Page)
        Window.ClickMenuItem(name)
        Return ActiveInspector()
    End Function

    ''' <summary>Presses a ribbon button of a form (late bound).</summary>
    Public Sub Press(form As Object, button As String)
        ' Field returns an Object, so PerformActivate is resolved at run time and fails if the
        ' member has no such method.
        Field(form, button).PerformActivate()
    End Sub

    ''' <summary>Selects the grid row whose cell in the named column holds text, then clicks (or double-clicks) the grid.</summary>
    Public Sub ClickRow(grid As DataGridView, column As String, text As String, Optional method As String = "OnClick")
        ' The selection is cleared first so only the matching row is selected. First throws when
        ' no row's cell text equals text, and a null cell value makes ToString throw. The method
        ' is looked up on Control, so the protected base handler is found whatever the grid's own
        ' type is.
        grid.ClearSelection()
        grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(column).Value.ToString = text).Selected = True
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
    End Sub

    Public Function Cells(grid As DataGridView, column As String) As List(Of String)
        ' Cell values as strings in grid row order. A null cell throws.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(column).Value.ToString).ToList
    End Function
End Module

Public Class SalesSupportTests
    Private Shared Function Open() As Form
        Return OpenTab("SalesSupport")
    End Function

    ''' <summary>Sets the report period through the two calendar buttons.</summary>
    Private Shared Sub Period(f As Form, first As Date, last As Date)
        ' Button5 takes the start date and Button6 the end date. Each PickDate is registered
        ' before its Press so the DateSelector that opens is answered.
        PickDate(first)
        Press(f, "Button5")
        PickDate(last)
        Press(f, "Button6")
    End Sub

    Private Shared Function Report(f As Form, name As String) As Form
        Return CType(Field(f, name), Form)
    End Function

    Private Shared Sub People()
        ' The three contacts c1 to c3 are what log and journal rows point to, so their display
        ' names appear in the reports.
        Db.Reset("Contacts", "Vacancies", "LogItems", "Journal")
        Db.Exec("DELETE FROM Users WHERE UserId<>'1'")
        Db.Exec("INSERT INTO Users (UserId, Username) VALUES ('u2','ann'), ('u3','bob')")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName) VALUES ('c1','Pat Prospect'), ('c2','Sam Second'), ('c3','Tom Third')")
    End Sub

    <Fact>
    Public Sub ReportPeriod_DefaultsToThisWeekAndTheCalendarSetsStartAndEnd()
        People()
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, UserId, Type, Icon, LogDate, Subject) VALUES " &
                "('l1','c1','u2',5,15,'2024-03-04 09:00','in'), ('l2','c2','u2',5,15,'2024-03-10 18:00','last day'), ('l3','c3','u2',5,15,'2024-03-11 09:00','after')")
        Dim values As New List(Of String)
        Dim shown As List(Of String) = Nothing
        Run(Sub()
                Dim f = Open()
                Dim monday = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7))
                Assert.Equal(monday.ToString("dd MMM yyyy"), Field(f, "ComboBox1").Value)
                Assert.Equal(monday.AddDays(6).ToString("dd MMM yyyy"), Field(f, "ComboBox2").Value)
                Period(f, #3/4/2024#, #3/10/2024#)
                values.Add(Field(f, "ComboBox1").Value)
                values.Add(Field(f, "ComboBox2").Value)
                Press(f, "Button7")
                Dim grid = Find(Of DataGridView)(Report(f, "DALDARACom"), "DataGridView1")
                ClickRow(Find(Of DataGridView)(Report(f, "DALDARACom"), "DataGridView2"), "Key", "ann")
                shown = Cells(grid, "Subject")
            End Sub)
        Assert.Equal({"04 Mar 2024", "10 Mar 2024"}, values)
        Assert.Equal({"in", "last day"}, shown)
    End Sub

    <Fact>
    Public Sub RecruitmentCampaign_CountsEachOwnersOpenVacanciesAndOpensTheOneDoubleClicked()
        People()
        Db.Reset("CandidatesList2", "Interviews", "Status")
        Db.Exec("INSERT INTO Status (StatusId, StatusType, StatusValue) VALUES ('s1',4,'Open'), ('s2',4,'Active')")
        Db.Exec("INSERT INTO Vacancies (JobNumber, Status, JobStatus, Username, Username2, Company, JobTitle, DisplayName, Location, Salary1, RegDate, LastUpdate) VALUES " &
                "('v1',0,'Open','ann','ann','Acme','Welder','Carl Client','Leeds',30000,'2024-01-01','2024-03-03'), " &
                "('v2',0,'Active','bob','bob','Bolt','Fitter','Dee Client','York',25000,'2024-01-02','2024-03-03'), " &
                "('v3',0,'Closed','ann','ann','Acme','Gone','Carl Client','Leeds',1,'2024-01-03','2024-03-03'), " &
                "('v4',0,'Open','bob','bob','Cog','Driver','Ed Client','Hull',NULL,'2024-01-04',NULL)")
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, JobNumber, RegDate, LastUpdate, CVSent, Rejected) VALUES " &
                "('a1','v1','2024-02-01','2024-03-01',0,NULL), ('a2','v1','2024-02-01','2024-03-09',1,NULL), ('a3','v1','2024-02-01','2024-03-01',1,1)")
        Db.Exec("INSERT INTO Interviews (InterviewId, VacancyId, RegDate) VALUES ('i1','v1','2024-02-05')")
        Dim owners, atStart, all, active As List(Of String)
        Dim counted As Object() = Nothing
        Dim subSectorShown As Boolean
        Run(Sub()
                Dim f = Open()
                Press(f, "Button1")
                Press(f, "Button3")
                Dim r = Report(f, "Campaign")
                owners = Cells(Find(Of DataGridView)(r, "DataGridView2"), "Owner")
                Dim grid = Find(Of DataGridView)(r, "DataGridView1")
                atStart = Cells(grid, "Role")
                subSectorShown = grid.Columns("SubSector").Visible
                ClickRow(Find(Of DataGridView)(r, "DataGridView2"), "Owner", "ann")
                all = Cells(grid, "Role")
                counted = {grid.Rows(0).Cells("PromCV").Value, grid.Rows(0).Cells("LiveCVs").Value, grid.Rows(0).Cells("Interviews").Value, grid.Rows(0).Cells("LastUpdate").Value}
                CType(Field(r, "ContextMenuStrip1"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Active").PerformClick()
                active = Cells(grid, "Role")
                CType(Field(r, "ContextMenuStrip1"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Show All").PerformClick()
                ClickRow(grid, "Role", "Welder", "OnDoubleClick")
            End Sub)
        Assert.Empty(Messages)
        Assert.Equal({"ann", "bob"}, owners)
        Assert.Empty(atStart)
        Assert.False(subSectorShown)
        Assert.Equal({"Welder"}, all)
        Assert.Empty(active)
        Assert.Equal({1, 1, 1, #3/9/2024#}, counted)
        Assert.Equal("Vacancy|v1|Acme", RSObjectModel.Application.Factory.Opened.Last)
    End Sub

    <Fact>
    Public Sub DaldaraComms_CountsDistinctContactsPerConsultant()
        People()
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, UserId, Type, Icon, LogDate, Subject) VALUES " &
                "('l1','c1','u2',5,15,'2024-03-04 09:00','a'), ('l2','c1','u2',5,15,'2024-03-05 09:00','b'), ('l3','c2','u2',5,15,'2024-03-06 09:00','c'), " &
                "('l4','c3','u3',5,15,'2024-03-06 09:00','d'), ('l5','c3','u2',5,14,'2024-03-06 09:00','call'), ('l6','c3','u2',7,15,'2024-03-06 09:00','company')")
        Dim counts As New Dictionary(Of String, Object)
        Dim shown As List(Of String) = Nothing
        Run(Sub()
                Dim f = Open()
                Period(f, #3/4/2024#, #3/10/2024#)
                Press(f, "Button7")
                Dim users = Find(Of DataGridView)(Report(f, "DALDARACom"), "DataGridView2")
                For Each r As DataGridViewRow In users.Rows
                    counts(r.Cells("Key").Value.ToString) = r.Cells("Value").Value
                Next
                ClickRow(users, "Key", "ann")
                shown = Cells(Find(Of DataGridView)(Report(f, "DALDARACom"), "DataGridView1"), "Subject")
            End Sub)
        Assert.Equal(2, counts("ann"))
        Assert.Equal(1, counts("bob"))
        Assert.Equal({"a", "b", "c"}, shown)
    End Sub

    <Fact>
    Public Sub DaldaraBookings_ListsTheDaldaraVacanciesBookedInThePeriodPerConsultant()
        People()
        Db.Exec("INSERT INTO Vacancies (JobNumber, Username, Company, JobTitle, PermanentJob, RegDate) VALUES " &
                "('v1','ann','Acme','Welder','DALDARA Contingent','2024-03-04 10:00'), ('v2','ann','Bolt','Fitter','DALDARA Contingent','2024-03-10 17:00'), " &
                "('v3','bob','Cog','Turner','DALDARA Contingent','2024-03-05'), ('v4','ann','Dyn','Other','Retained Assignment','2024-03-05'), " &
                "('v5','ann','Eve','Late','DALDARA Contingent','2024-03-11')")
        Dim owners, counts, shown As List(Of String)
        Run(Sub()
                Dim f = Open()
                Period(f, #3/4/2024#, #3/10/2024#)
                Press(f, "Button4")
                Dim r = Report(f, "DALDARABook")
                Dim users = Find(Of DataGridView)(r, "DataGridView1")
                owners = Cells(users, "Owner")
                counts = Cells(users, "Count")
                ClickRow(users, "Owner", "ann")
                shown = Cells(Find(Of DataGridView)(r, "DataGridView2"), "Position")
            End Sub)
        Assert.Equal({"ann", "bob"}, owners)
        Assert.Equal({"2", "1"}, counts)
        Assert.Equal({"Welder", "Fitter"}, shown)
    End Sub

    <Fact>
    Public Sub TargetList_CountsTargetEventsPerUserAndClickingAUserShowsTheirs()
        People()
        Db.Exec("INSERT INTO Vacancies (JobNumber, Company, JobTitle) VALUES ('v1','Acme','Welder')")
        Db.Exec("INSERT INTO Journal (EventId, EventDate, Event, Username, Text, Name) VALUES " &
                "('j1','2024-03-04 09:00',53,'ann','c1','v1'), ('j2','2024-03-05 09:00',53,'bob','c2','v1'), ('j3','2024-03-06 09:00',53,'bob','c3','v1'), " &
                "('j4','2024-03-06 09:00',9,'bob','c1','v1'), ('j5','2024-03-12 09:00',53,'bob','c1','v1')")
        Dim owners, counts, shown As List(Of String)
        Run(Sub()
                Dim f = Open()
                Period(f, #3/4/2024#, #3/10/2024#)
                Press(f, "Button8")
                Dim r = Report(f, "Targets")
                Dim users = Find(Of DataGridView)(r, "DataGridView1")
                owners = Cells(users, "Owner")
                counts = Cells(users, "Count")
                ClickRow(users, "Owner", "bob")
                shown = Cells(Find(Of DataGridView)(r, "DataGridView2"), "Candidate")
            End Sub)
        Assert.Equal({"bob", "ann"}, owners)
        Assert.Equal({"2", "1"}, counts)
        Assert.Equal({"Tom Third", "Sam Second"}, shown)
    End Sub

    <Fact>
    Public Sub SelectAllAndToClipboard_CopyTheRowsOfTheReportShownLast()
        People()
        Db.Exec("INSERT INTO Vacancies (JobNumber, Company, JobTitle) VALUES ('v1','Acme','Welder')")
        Db.Exec("INSERT INTO Journal (EventId, EventDate, Event, Username, Text, Name) VALUES ('j1','2024-03-04 09:00',53,'ann','c1','v1')")
        Dim copied As String = Nothing
        Run(Sub()
                Dim f = Open()
                Period(f, #3/4/2024#, #3/10/2024#)
                Press(f, "Button8")
                Press(f, "Button7")
                Press(f, "Button8")
                ClickRow(Find(Of DataGridView)(Report(f, "Targets"), "DataGridView1"), "Owner", "ann")
                Press(f, "Button2")
                Press(f, "Button3")
                copied = Clipboard.GetText()
                Press(f, "Button3")
            End Sub)
        Assert.Contains("Candidate", copied)
        Assert.Contains("Pat Prospect", copied)
    End Sub
End Class
