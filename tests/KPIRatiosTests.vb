' Jobs of 018_KPIRatios, run from the host's Reports menu in a document tab.
Imports Xunit

Public Class KPIRatiosTests
    ''' <summary>Ann's open v1 (two positions) with CVs, interviews, an offer and a placement in March 2024, her
    ''' closed v2 with nothing and closed v3 with one CV; Bob's CV on v1 and Ann's April CV fall outside.</summary>
    Private Shared Sub Seed()
        Db.Reset("Vacancies", "CandidatesList2", "Interviews", "Offers", "Placements")
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, Suspended) VALUES ('u1','ann',0), ('u2','cal',0)")
        Db.Exec("INSERT INTO Vacancies (JobNumber, Company, JobTitle, Username, Status, RegDate, VacanciesCount) VALUES " &
                "('v1','Acme','Welder','ann',0,'2024-01-10',2), ('v2','Acme','Fitter','ann',1,'2024-01-11',NULL), ('v3','Bolt','Driver','ann',1,'2024-01-12',NULL)")
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, JobNumber, DateCVSent, Username) VALUES " &
                "('s1','v1','2024-03-05 10:00','ann'), ('s2','v1','2024-03-31 18:00','ann'), ('s3','v1','2024-04-01','ann'), ('s4','v3','2024-03-10','ann'), ('s5','v1','2024-03-07','bob')")
        Db.Exec("INSERT INTO Interviews (InterviewId, VacancyId, InterviewNo, RegDate, Username) VALUES " &
                "('i1','v1',1,'2024-03-08','ann'), ('i2','v1',2,'2024-03-08','ann'), ('i3','v1',NULL,'2024-03-09','ann')")
        Db.Exec("INSERT INTO Offers (OfferId, ShortListId, DateOffered) VALUES ('o1','s1','2024-03-15')")
        Db.Exec("INSERT INTO Placements (PlacementId, VacancyId, Username, LastUpdate) VALUES ('p1','v1','ann','2024-03-20')")
    End Sub

    Private Shared Function Open() As Form
        ClickMenu("KPIRatios")
        Dim f As Form = Nothing
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    ''' <summary>Picks a consultant in the host's user picker through Select Consultant.</summary>
    Private Shared Sub SelectConsultant(f As Form, name As String)
        OnDialog(Sub(d)
                     CObj(d).Users.SelectedItem = name
                     d.Controls.OfType(Of Button).First.PerformClick()
                 End Sub)
        Run(Sub() Field(f, "BarButtonItem1").PerformClick())
    End Sub

    ''' <summary>Ann in March 2024, Show Data clicked.</summary>
    Private Shared Function Shown() As Form
        Seed()
        Dim f = Open()
        SelectConsultant(f, "ann")
        Run(Sub()
                Field(f, "BarEditItem1").EditValue = New Date(2024, 3, 1)
                Field(f, "BarEditItem2").EditValue = New Date(2024, 3, 31)
                Field(f, "BarButtonItem4").PerformClick()
            End Sub)
        Return f
    End Function

    <Fact>
    Public Sub SelectConsultant_ShowsThePickedConsultant()
        Seed()
        Dim f = Open()
        SelectConsultant(f, "ann")
        Dim shownName As String = Nothing
        Run(Sub() shownName = Find(Of Label)(f, "Label1").Text)
        CloseTab()
        Assert.Equal("ann", shownName)
    End Sub

    ''' <summary>What the ribbon shows: the two date boxes and which of Last Week / Last Month is pressed.</summary>
    Private Shared Function Shows(f As Form) As String
        Dim view = Function(item As String) CType(Field(Field(f, item), "Views"), List(Of Control)).Single
        Dim pressed = Function(item As String) TypeOf view(item) Is CheckBox AndAlso CType(view(item), CheckBox).Checked
        Return String.Join("|", view("BarEditItem1").Controls(1).Text.Trim, view("BarEditItem2").Controls(1).Text.Trim, pressed("BarButtonItem2"), pressed("BarButtonItem3"))
    End Function

    <Fact>
    Public Sub LastWeekAndLastMonth_SetThePreviousSundayToSaturdayWeekAndCalendarMonth()
        Seed()
        Dim f = Open()
        Dim week, month As Object()
        Dim shown As New List(Of String)
        Run(Sub()
                shown.Add(Shows(f))
                ClickOnScreen(CType(Field(Field(f, "BarButtonItem2"), "Views"), List(Of Control)).Single)
                week = {Field(f, "BarEditItem1").EditValue, Field(f, "BarEditItem2").EditValue}
                shown.Add(Shows(f))
                ClickOnScreen(CType(Field(Field(f, "BarButtonItem3"), "Views"), List(Of Control)).Single)
                month = {Field(f, "BarEditItem1").EditValue, Field(f, "BarEditItem2").EditValue}
                shown.Add(Shows(f))
            End Sub)
        CloseTab()
        Dim sunday = Date.Today.AddDays(-CInt(Date.Today.DayOfWeek) - 7)
        Dim firstOfMonth = New Date(Date.Today.Year, Date.Today.Month, 1)
        Assert.Equal(New Object() {sunday, sunday.AddDays(6)}, week)
        Assert.Equal(New Object() {firstOfMonth.AddMonths(-1), firstOfMonth.AddDays(-1)}, month)
        Dim shownDate = Function(d As Date) d.ToString("dd MMM yyyy")
        Assert.Equal({"||False|False", shownDate(sunday) & "|" & shownDate(sunday.AddDays(6)) & "|True|False",
                      shownDate(firstOfMonth.AddMonths(-1)) & "|" & shownDate(firstOfMonth.AddDays(-1)) & "|False|True"}, shown)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ShowData_ListsTheConsultantsVacanciesWithPeriodCountsTotalsAndRatios()
        Dim f = Shown()
        Dim rows As List(Of String) = Nothing, ratios As String() = Nothing
        Run(Sub()
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                rows = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Name <> "RegDate").Select(Function(c) c.Value))).ToList
                ratios = {"TextBox2", "TextBox3", "TextBox4", "TextBox1", "TextBox5"}.Select(Function(t) Find(Of TextBox)(f, t).Text).ToArray
            End Sub)
        CloseTab()
        Assert.Equal({"Welder|Acme|Open|2|2|2|1|1|1.0|1.0|2.0|2.0|1.0",
                      "Driver|Bolt|Closed|1|1|0|0|0|1.0|0|0|0|0",
                      "Totals|||3|3|2|1|1|1.0|1.5|2.0|2.0|1.0"}, rows)
        Assert.Equal({"1.0", "1.5", "2.0", "2.0", "1.0"}, ratios)
    End Sub

    <Fact>
    Public Sub ShowData_GivesCVsToJobsOfZeroForAVacancyStoredWithNoPositions()
        Dim f = Shown()
        Db.Exec("UPDATE Vacancies SET VacanciesCount = 0 WHERE JobNumber = 'v3'")
        Dim rows As List(Of String) = Nothing
        Run(Sub()
                Field(f, "BarButtonItem4").PerformClick()
                rows = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Vacancy").Value & "|" & r.Cells("CVs:Jobs").Value)).ToList
            End Sub)
        CloseTab()
        Assert.Equal({"Welder|1.0", "Driver|0", "Totals|1.5"}, rows)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ShowData_AsksForAConsultantAndPeriodAndSaysSoWhenTheConsultantHasNoVacancies()
        Seed()
        Dim f = Open()
        Run(Sub() Field(f, "BarButtonItem4").PerformClick())
        SelectConsultant(f, "cal")
        Run(Sub() Field(f, "BarButtonItem4").PerformClick())
        Run(Sub()
                Field(f, "BarButtonItem2").PerformClick()
                Field(f, "BarButtonItem4").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal({"Please select a consultant", "Please select a period or dates", "There are no Vacancies for this consultant"}, Messages)
    End Sub

    <Fact>
    Public Sub ToExcel_WritesConsultantPeriodRatiosAndListingToTheWorkbook()
        Dim file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "KPI Ratios.csv")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim f = Shown()
        Run(Sub() Field(f, "BarButtonItem5").PerformClick())
        CloseTab()
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal("ann,Start Date   01 Mar 2024,End Date   31 Mar 2024", lines(0).TrimEnd(","c))
        Assert.Equal("CVs:Jobs,CVs:Interviews,Interviews:Offers,Interviews:Placements,Offers:Placements", lines(2).TrimEnd(","c))
        Assert.Equal("1.0,1.5,2.0,2.0,1.0", lines(3).TrimEnd(","c))
        Assert.Equal("Vacancy,Company,Status,Multiples,RegDate,CVs Sent,1stInterviews,Offers,Placements,CVs:Jobs,CVs:Ints,Ints:Offers,Ints:Placem,Offers:Placem", lines(5))
        Assert.Equal("Totals,,,3,,3,2,1,1,1.0,1.5,2.0,2.0,1.0", lines.Last)
        Assert.Equal(9, lines.Length)
    End Sub
End Class
