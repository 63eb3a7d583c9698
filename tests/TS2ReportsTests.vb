' Jobs of 031_TS2Reports (TempStaff2 Reports), run from the host's Reports menu in a document tab.
Imports Xunit

Public Class TS2ReportsTests
    ''' <summary>
    ''' Start of the period that every report uses; the end is 31 March.
    ''' </summary>
    Private Shared ReadOnly March As Date = New Date(2024, 3, 1)

    ''' <summary>Teams Alpha (jo) and Beta (bo); operatives owned by res1 (op1) and ann (op2).</summary>
    Private Shared Sub Seed()
        ' Users other than admin are deleted, so the teams hold only jo and bo.
        Db.Reset("Contracts2", "Companies", "Teams", "Contacts", "Availability", "Interviews", "Placements", "Settings")
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Teams VALUES ('t1','Alpha'), ('t2','Beta')")
        Db.Exec("INSERT INTO Users (UserId, Username, TeamId) VALUES ('u1','jo','t1'), ('u2','bo','t2')")
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName, Sector) VALUES ('co1','North School','Primary'), ('co2','South School','Secondary')")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, UserName) VALUES ('op1','Op One','res1'), ('op2','Op Two','ann')")
    End Sub

    ''' <summary>A booking Mon-Fri; its sector comes from the company.</summary>
    Private Shared Sub Booking(id As String, user As String, op As String, company As String, shift As String, charge As Decimal, pay As Decimal,
                               Optional regDate As String = "2024-02-01", Optional payPlan As Integer = 2, Optional weekend As Boolean = False)
        ' @p9 sets both WorkSat and WorkSun, while Monday to Friday are always set. Every booking
        ' runs from 1 to 31 March with company name 'School'.
        Db.Exec("INSERT INTO Contracts2 (ContractId, UserName, OperativeId, CompanyId, CompanyName, Description, Shift, StartDate, EndDate, RegDate, " &
                "ChargeRate, PayRate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES (@p0,@p1,@p2,@p3,'School','Teacher',@p4,'2024-03-01','2024-03-31',@p5,@p6,@p7,@p8,1,1,1,1,1,@p9,@p9)",
                id, user, op, company, shift, regDate, charge, pay, payPlan, weekend)
    End Sub

    Private Shared Sub Days(contract As String, op As String, allocatedTo As Integer, start As String, [end] As String)
        ' Each call adds one availability row with a new id; a row whose start equals its end
        ' counts as one day in the reports.
        Db.Exec("INSERT INTO Availability (AvailabilityId, ContractId, OperativeId, StartDate, EndDate, AllocatedTo) VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", Guid.NewGuid.ToString("N"), contract, op, start, [end], allocatedTo)
    End Sub

    Private Shared Function Open() As Form
        ClickMenu("TS2Reports")
        Dim f As Form = Nothing
        ' The opened tab's form is read inside Run.
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    ''' <summary>Clicks Select All and To Clipboard, reads the clipboard, then clicks To Clipboard again with nothing selected.</summary>
    Private Shared Function SelectAllAndCopyTwice(f As Form) As String
        Dim copied As String = Nothing
        Run(Sub()
                ' BarButtonItem6 selects all, and BarButtonItem7 copies to the clipboard.
                Field(f, "BarButtonItem6").PerformClick()
                Field(f, "BarButtonItem7").PerformClick()
                copied = Clipboard.GetText()
                Field(f, "BarButtonItem7").PerformClick() ' nothing selected now
            End Sub)
        Return copied
    End Function

    ''' <summary>Sets the period (and team), clicks a report button and reads the shown grid: each row its visible cells' texts by column name.</summary>
    Private Shared Function Report(f As Form, button As String, Optional team As String = Nothing) As List(Of Dictionary(Of String, String))
        Dim rows As New List(Of Dictionary(Of String, String))
        Run(Sub()
                ' BarEditItem2 and BarEditItem3 take the start and end, and BarEditItem1 the team.
                ' The dates are set on every call, before the report button is pressed.
                Field(f, "BarEditItem2").EditValue = March
                Field(f, "BarEditItem3").EditValue = New Date(2024, 3, 31)
                If team IsNot Nothing Then Field(f, "BarEditItem1").EditValue = team
                Field(f, button).PerformClick()
                ' The report grid sits inside the first control of Panel1.
                Dim grid = Find(Of DataGridView)(Find(Of Panel)(f, "Panel1").Controls(0), "DataGridView1")
                For Each r As DataGridViewRow In grid.Rows
                    ' Only visible columns are keyed, by column name, and a null cell reads as "".
                    rows.Add(grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).ToDictionary(Function(c) c.Name, Function(c) If(r.Cells(c.Index).Value, "").ToString))
                Next
            End Sub)
        Return rows
    End Function

    <Fact>
    Public Sub ConsultantPerformance_DaysBySectorAndShiftWithDayWeightedMarginsForTheTeam()
        Seed()
        ' jo's c1 (Primary, Daily, margin 40 a day) gets 2 days, and c2 (Secondary, Supply Cover,
        ' margin 10) gets 1 day. bo's c3 belongs to team Beta and falls outside the Alpha filter.
        Booking("c1", "jo", "op1", "co1", "Daily", 120, 80)
        Booking("c2", "jo", "op2", "co2", "Supply Cover", 100, 90)
        Booking("c3", "bo", "op2", "co1", "Daily", 200, 100)
        Days("c1", "op1", 1, "2024-03-04", "2024-03-04")
        Days("c1", "op1", 1, "2024-03-05", "2024-03-05")
        Days("c2", "op2", 1, "2024-03-06", "2024-03-06")
        Days("c3", "op2", 1, "2024-03-06", "2024-03-06")
        Db.Exec("INSERT INTO Availability (AvailabilityId, ContractId, OperativeId, StartDate, AllocatedTo) VALUES ('0','c2','op2','2024-03-01',1)") ' no EndDate: read first, adds no day
        Dim f = Open()
        Dim rows = Report(f, "BarButtonItem3", "Alpha")
        CloseTab()
        ' jo's row is followed by a totals row that has no consultant.
        Assert.Equal({"jo", ""}, rows.Select(Function(r) r("Consultant")))
        Dim jo = rows(0)
        Assert.Equal("Alpha", jo("Team"))
        ' Supply Cover counts under Cover, and no booking falls under Other.
        Assert.Equal({3D, 2D, 1D, 0D, 2D, 1D}, {"Days", "Primary", "Secondary", "Other", "Daily", "Cover"}.Select(Function(c) CDec(jo(c))))
        ' Margin is weighted by days: (2 × 40 + 1 × 10) / 3 = 30.
        Assert.Equal(30D, CDec(jo("Margin")))
        Assert.Equal(22.5D, CDec(jo("TrueMargin")))
        Assert.Equal("Total/Averages", rows(1)("Team"))
        Assert.Equal(3D, CDec(rows(1)("Days")))
        ' Running the report wrote the company's sector into the contract.
        Assert.Equal("Primary", Db.Query("SELECT Sector FROM Contracts2 WHERE ContractId='c1'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ConsultantPerformance_WeekendRecordsCountTheBookedWeekdaysAndMorningShiftsHalfDays()
        Seed()
        Booking("c1", "jo", "op1", "co1", "Morning Only", 60, 40, payPlan:=1, weekend:=True)
        ' Every weekday except Friday is switched off, and the contract runs to the end of April.
        Db.Exec("UPDATE Contracts2 SET WorkMon=0, WorkTue=0, WorkWed=0, WorkThu=0, EndDate='2024-04-30'")
        ' Fri 8 to Mon 11 March: Fri, Sat and Sun are booked, Mon is not. Of Sat 30 March to Fri 5 April only the weekend lies in March.
        Days("c1", "op1", 2, "2024-03-08", "2024-03-11")
        Days("c1", "op1", 2, "2024-03-30", "2024-04-05")
        Dim rows = Report(Open(), "BarButtonItem3")
        CloseTab()
        ' Friday 8 to Sunday 10 March gives 3 days and Saturday 30 to Sunday 31 March gives 2
        ' more, 5 in all. Halved for the Morning Only shift, that is 2.5.
        Assert.Equal(2.5D, CDec(rows(0)("Days")))
        Assert.Equal(2.5D, CDec(rows(0)("AMPM")))
    End Sub

    <Fact>
    Public Sub ResourcerPerformance_CountsTheBookingsOfTheResourcersOperatives()
        Seed()
        ' The Settings row with Id 260 names res1, and only op1 is owned by res1.
        Db.Exec("INSERT INTO Settings (Id, StrValue1) VALUES (260,'res1')")
        Booking("c1", "jo", "op1", "co1", "Daily", 120, 80)
        Booking("c2", "bo", "op2", "co1", "Daily", 200, 100)
        Days("c1", "op1", 1, "2024-03-04", "2024-03-04")
        Days("c2", "op2", 1, "2024-03-04", "2024-03-04")
        Dim f = Open()
        Dim rows = Report(f, "BarButtonItem8")
        Dim copied = SelectAllAndCopyTwice(f)
        CloseTab()
        ' Only res1 is listed, with op1's booking: 120 − 80 = 40 margin on 1 day. op2 belongs to
        ' ann, who is not named in Settings.
        Assert.Equal({"res1"}, rows.Select(Function(r) r("Consultant")))
        Assert.Equal(40D, CDec(rows(0)("Margin")))
        Assert.Equal(1D, CDec(rows(0)("Days")))
        Assert.Contains("res1", copied)
    End Sub

    <Fact>
    Public Sub ResourcerPerformance_SaysSoWhenNoResourcersAreSet()
        Seed()
        Dim f = Open()
        ' With no Settings row naming a resourcer, the report stops at a message.
        Run(Sub() Field(f, "BarButtonItem8").PerformClick())
        CloseTab()
        Assert.Equal("There are no resourcers specified in Settings", Messages.Last)
    End Sub

    <Fact>
    Public Sub TrialsInterviews_CountsEachUsersTrialsAndInterviewsInThePeriod()
        Seed()
        ' The booking is entered under "JO" in capitals, yet it is counted for jo.
        Booking("c1", "JO", "op1", "co1", "Paid Trial", 100, 90)
        Booking("c2", "bo", "op1", "co1", "Daily", 100, 90)
        Db.Exec("UPDATE Contracts2 SET ShiftId='paid trial day' WHERE ContractId='c1'")
        ' bo's free-trial booking starts on 20 February.
        Db.Exec("UPDATE Contracts2 SET ShiftId='free trial', StartDate='2024-02-20' WHERE ContractId='c2'")
        ' jo's two interviews fall on 2 and 31 March; bo's falls on 1 April, outside the period.
        Db.Exec("INSERT INTO Interviews (InterviewId, Username, InterviewDate) VALUES ('i1','jo','2024-03-02 10:00'), ('i2','jo','2024-03-31 18:00'), ('i3','bo','2024-04-01 09:00')")
        Dim rows = Report(Open(), "BarButtonItem4")
        CloseTab()
        ' Every team's user appears, including bo with zeros.
        Assert.Equal({"Alpha|jo|1|2|3", "Beta|bo|0|0|0"}, rows.Select(Function(r) String.Join("|", r("Team"), r("Consultant"), r("Trials"), r("Interviews"), r("Total"))))
    End Sub

    <Fact>
    Public Sub Bookings_ListsTheBookingsOverlappingThePeriodWithATotalsRow()
        Seed()
        Booking("c1", "jo", "op1", "co1", "Daily", 120, 80)
        Booking("c2", "bo", "op2", "co2", "Daily", 100, 90)
        ' c2 runs only in January and February, so it does not overlap March and is left out.
        Db.Exec("UPDATE Contracts2 SET StartDate='2024-01-01', EndDate='2024-02-28' WHERE ContractId='c2'")
        Days("c1", "op1", 1, "2024-03-04", "2024-03-04")
        Days("c1", "op1", 1, "2024-03-05", "2024-03-05")
        Dim rows = Report(Open(), "BarButtonItem1")
        CloseTab()
        Assert.Equal(2, rows.Count)
        ' Company shows the contract's company name, not the name on the company record.
        Assert.Equal({"jo", "Op One", "School", "Primary"}, {"Consultant", "Operative", "Company", "Sector"}.Select(Function(c) rows(0)(c)))
        Assert.Equal(40D, CDec(rows(0)("Margin")))
        ' The second row is the totals row, adding up c1's two days.
        Assert.Equal(2D, CDec(rows(1)("Days")))
    End Sub

    <Fact>
    Public Sub BookingsAdded_ListsTheBookingsRegisteredInThePeriodWithTheCandidatesOwner()
        Seed()
        ' Only c1 is registered within March; c2 keeps the default date of 1 February.
        Booking("c1", "jo", "op1", "co1", "Daily", 120, 80, regDate:="2024-03-10")
        Booking("c2", "jo", "op2", "co1", "Daily", 120, 80)
        Dim rows = Report(Open(), "BarButtonItem2")
        CloseTab()
        ' The candidate owner is op1's UserName, res1.
        Assert.Equal({"jo|res1|Op One"}, rows.Select(Function(r) String.Join("|", r("Consultant"), r("CandidateOwner"), r("Operative"))))
    End Sub

    <Fact>
    Public Sub Placements_ListsTheInvoicedPlacementsStartingInThePeriod()
        Seed()
        ' p1 starts at noon on 31 March and counts. p2 is not invoiced, and p3 starts in April.
        Db.Exec("INSERT INTO Placements (PlacementId, Username, CandidateProvider, Invoiced, InvoiceTotal, StartDate) VALUES " &
                "('p1','jo','ann',1,1500,'2024-03-31 12:00'), ('p2','jo','ann',0,NULL,'2024-03-05'), ('p3','bo','ann',1,900,'2024-04-01')")
        Dim rows = Report(Open(), "BarButtonItem5")
        CloseTab()
        Assert.Equal({"jo|ann|1500"}, rows.Select(Function(r) String.Join("|", r("Username"), r("CandidateProvider"), CInt(r("InvoiceTotal")))))
    End Sub

    <Fact>
    Public Sub SelectAllToClipboard_CopiesTheShownReportWithItsHeaders()
        Seed()
        Booking("c1", "jo", "op1", "co1", "Daily", 120, 80)
        Dim f = Open()
        Report(f, "BarButtonItem1")
        Dim copied = SelectAllAndCopyTwice(f)
        CloseTab()
        Assert.Contains("Operative", copied)
        Assert.Contains("Op One", copied)
        Assert.Equal("Selected data copied to Clipboard - paste into Excel", Messages.Last)
    End Sub

    <Fact>
    Public Sub Close_AllowsTheTabToClose()
        Seed()
        Open()
        Dim closed As Boolean
        ' CloseDocument returns whether the tab closed.
        Run(Sub() closed = Window.CloseDocument(Window.DocumentTabs.SelectedTab))
        Assert.True(closed)
        Assert.DoesNotContain(RSObjectModel.Application.Tabs, Function(t) t.Name = "TS2Reports")
    End Sub
End Class
