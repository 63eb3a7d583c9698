' Jobs of 002_TempStaff, the Temp Staff workspace opened from the host's Entry menu: the week plan,
' the operative calendar, the availability grid and the booking form.
Imports System.Reflection
Imports Xunit

Public Class TempStaffTests
    ''' <summary>The Sunday ending this week, as the workspace starts.</summary>
    Private Shared ReadOnly WeekEnd As Date = Date.Today.AddDays((7 - CInt(Date.Today.DayOfWeek)) Mod 7)
    ''' <summary>
    ''' The Monday of the same week, six days before WeekEnd. Bookings, time rows and the expected
    ''' week captions are all built from these two dates.
    ''' </summary>
    Private Shared ReadOnly Monday As Date = WeekEnd.AddDays(-6)

    ''' <summary>Client cl1 of Acme Ltd, candidate op1 (Ann Temp) on admin's hot list, shift s1 and admin's rate r1 for Acme.</summary>
    Private Shared Sub Seed()
        ' Every test that seeds calls this first, so the tables listed here start each test from
        ' the rows inserted below. Tests that need further tables reset them separately, as the
        ' pending, accounts and compliance tests do.
        Db.Reset("Contacts", "Companies", "Contracts2", "Availability", "TimeRegister", "RateInstances", "Rates", "Shifts", "HotLists",
                 "LogItems", "LogData", "LogDataIndex", "Addresses")
        ' Only op1 carries the mobile number and payroll number. The booking test expects the SMS
        ' to go to that number and P77 to be copied onto the saved contract.
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, Company, CompanyId, MobileTel, ContactStatus, PayRollNo) VALUES " &
                "('cl1',1,'Carl Client','Client','Acme Ltd','co1',NULL,NULL,NULL), ('op1',2,'Ann Temp','Temp',NULL,NULL,'07700900001','Cleared','P77')")
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName) VALUES ('co1','Acme Ltd')")
        Db.Exec("INSERT INTO Shifts VALUES ('s1','Days')")
        ' Rate r1 belongs to admin and Acme Ltd, with pay 10 and charge 15. The hour, accounts and
        ' chart tests derive their expected amounts from these two figures; for example, 1.5 units
        ' give pay 15 and charge 22.5.
        Db.Exec("INSERT INTO Rates (RateId, ShiftId, RateName, Role, PayPlan, PayRate, ChargeRate, PublicRate, Username, CompanyName, ExpiryDate) " &
                "VALUES ('r1','s1','Standard','Nurse',1,10,15,0,'admin','Acme Ltd','2030-01-01')")
        ' Only op1 is on a hot list, under admin. That is why the plan and availability grids show
        ' Ann alone until another consultant or all operatives are chosen.
        Db.Exec("INSERT INTO HotLists VALUES ('h1','op1',4,'admin')")
    End Sub

    ''' <summary>Booking c1 of op1 at Acme from this Monday, open ended, Monday to Friday, at rate r1.</summary>
    Private Shared Sub Booking()
        ' The end date of 2000-01-01 is what the Placements test expects to be shown as Open
        ' Ended. WorkSat and WorkSun are 0, so the booking covers Monday to Friday.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, CompanyId, ClientId, DisplayName, OperativeId, Username, Description, StartDate, EndDate, " &
                "PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun, WorkHours) " &
                "VALUES ('c1','Acme Ltd','co1','cl1','Carl Client','op1','admin','Nurse',@p0,'2000-01-01',1,1,1,1,1,1,0,0,'8-4')", Monday)
        ' Links booking c1 to rate r1 for op1. The delete tests expect this row to go together
        ' with the booking.
        Db.Exec("INSERT INTO RateInstances VALUES ('ri1','c1','r1','op1','2000-01-01','2030-01-01')")
        ' The Booked mark a1 carries the same open end date as c1. The drag and extend tests check
        ' later how its StartDate and EndDate move.
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate, EndDate, AllocatedTo, ContractId, CompanyId) " &
                "VALUES ('a1',@p0,'Booked','op1','op1',@p0,'2000-01-01',2,'c1','co1')", Monday)
    End Sub

    ''' <summary>Opens the workspace from the host menu; a new one each time (the host names the tab TempStaff).</summary>
    Private Shared Function Open() As Form
        ' Opening goes through the host's menu, so each call yields a fresh workspace. For that
        ' reason every test closes it with CloseTab before asserting.
        ClickMenu("Temp Staff")
        Dim f As Form = Nothing
        ' The workspace is fetched inside Run, the helper that every form access in this class
        ' goes through.
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    ''' <summary>The view of the workspace tab whose ItemId starts with the text.</summary>
    Private Shared Function View(main As Form, itemId As String) As Form
        Dim tabs = Find(Of TabControl)(main, "Tabs")
        ' Tag is typed as Object, so ItemId is read late-bound with CallByName. StartsWith lets a
        ' prefix such as Calendar match a tab whose ItemId goes on past it. Last takes the most
        ' recently added tab, and it throws if no tab matches.
        Dim page = tabs.TabPages.Cast(Of TabPage).Last(Function(p) CStr(CallByName(p.Tag, "ItemId", CallType.Get)).StartsWith(itemId))
        ' Each tab hosts its view as the first control of its page.
        Return CType(page.Controls(0), Form)
    End Function

    Private Shared Sub Click(main As Form, button As String)
        ' Toolbar items are looked up by their Name. A name that doesn't exist gives Nothing and
        ' the call fails.
        Find(Of ToolStrip)(main, "Tools").Items(button).PerformClick()
    End Sub

    Private Shared Function StatusBox(main As Form) As ToolStripComboBox
        ' The Status combo on the main toolbar filters which candidates the pending and compliance
        ' views accept or list.
        Return CType(Find(Of ToolStrip)(main, "Tools").Items("Status"), ToolStripComboBox)
    End Function

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' Invokes the control's protected On... method through reflection, so the handlers run the
        ' same way a real mouse, key or drag event would run them. The method must be an instance
        ' method that isn't public.
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub Workspace_OpensFromTheEntryMenuWithItsTabs()
        Seed()
        Dim main = Open()
        Dim titles As New List(Of String)
        ' Tab captions are read in tab order on the UI thread.
        Run(Sub() titles.AddRange(Find(Of TabControl)(main, "Tabs").TabPages.Cast(Of TabPage).Select(Function(p) p.Text)))
        ' No placement runs this week: a double-click on the empty Placements grid does nothing.
        Run(Sub() Raise(Find(Of DataGridView)(View(main, "Placements"), "DataGridView1"), "OnDoubleClick", EventArgs.Empty))
        ' The tab is closed before any assertion, so a failing check doesn't leave the workspace
        ' open for the next test.
        CloseTab()
        ' Only the first two captions are pinned. Other tests reach Availability, Pending and
        ' Accounts by index, at 1, 3 and 4.
        Assert.Equal({"Week View", "Availability"}, titles.Take(2))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub BookingForm_SavesTheBookingWithItsRateAvailabilityAndConfirmationText()
        Seed()
        ' The company address that the confirmation SMS is expected to include.
        Db.Exec("INSERT INTO Addresses VALUES ('ad1','co1','1 High St','','','Leeds','LS1')")
        Dim main = Open()
        Dim planRows As New List(Of String)
        ' The next dialog the workspace shows is answered by taking the first row of its grid and
        ' pressing Button1. With only r1 seeded, r1 is the RateId checked below.
        OnDialog(Sub(f)
                     Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                     grid.Rows(0).Selected = True
                     Find(Of Button)(f, "Button1").PerformClick()
                 End Sub)
        Run(Sub()
                Click(main, "NewBooking")
                Dim form = View(main, "New Booking")
                ' The combos are set by SelectedValue, which means by contact id rather than by
                ' display text.
                Find(Of ComboBox)(form, "Client").SelectedValue = "cl1"
                Find(Of ComboBox)(form, "Candidate").SelectedValue = "op1"
                Find(Of TextBox)(form, "Job").Text = "Night nurse"
                Find(Of DateTimePicker)(form, "StartDate").Value = Monday
                ' Ticking this is what makes the save send a text to the operative. The assertions
                ' then expect exactly one opened item that starts with SMS|.
                Find(Of CheckBox)(form, "TextOperative").Checked = True
                Find(Of Button)(form, "AddRate").PerformClick()
                Find(Of Button)(form, "Save").PerformClick()
            End Sub)
        ' A second Run reads the Week View after the save, so the plan is checked as the save left
        ' it.
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Week View"), "DataGridView1")
                ' Each plan row is flattened to company|temp, so the booking can be looked for
                ' with a single Contains.
                planRows.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CompanyName").Value.ToString & "|" & r.Cells("DisplayName").Value.ToString))
            End Sub)
        CloseTab()
        ' The seed's Contracts2 is empty, so the only row here is the one the form saved.
        Dim c = Db.Query("SELECT * FROM Contracts2").Rows(0)
        ' PayRollNo P77 is not typed on the form; it is expected to come from op1's contact row.
        Assert.Equal({"Acme Ltd", "co1", "cl1", "op1", "Night nurse", "admin", "P77"},
                     {c("CompanyName"), c("CompanyId"), c("ClientId"), c("OperativeId"), c("Description"), c("Username"), c("PayRollNo")})
        Assert.Equal(Monday, c("StartDate"))
        Assert.True(CBool(c("WorkMon")) AndAlso Not CBool(c("WorkSat")))
        Assert.Equal("r1", Db.Query("SELECT RateId FROM RateInstances WHERE ContractId = @p0", c("ContractId")).Rows(0)(0))
        Dim a = Db.Query("SELECT Designator, StartDate, EndDate FROM Availability WHERE ContractId = @p0", c("ContractId")).Rows(0)
        ' The Booked mark starts on the booking's start date and takes the same open end date as a
        ' seeded booking.
        Assert.Equal({"Booked", Monday.ToString, New Date(2000, 1, 1).ToString}, {a(0), a(1).ToString, a(2).ToString})
        ' Opened records what the host factory was asked to open. Single fails if the save sent no
        ' text or more than one.
        Dim sms = RSObjectModel.Application.Factory.Opened.Single(Function(o) o.StartsWith("SMS|"))
        Assert.StartsWith("SMS|07700900001|Hi Ann", sms)
        Assert.Contains("1 High St", sms)
        ' The send is expected to be logged against op1 under this subject.
        Assert.Equal("Booking confirmation with Acme Ltd sent by SMS", Db.Query("SELECT Subject FROM LogItems WHERE ItemId = 'op1'").Rows(0)(0))
        Assert.Contains("Acme Ltd|Ann Temp", planRows)
        ' The save must show exactly one message.
        Assert.Equal({"Booking saved"}, Messages)
    End Sub

    Private Shared Function Plan(main As Form) As DataGridView
        Return Find(Of DataGridView)(View(main, "Week View"), "DataGridView1")
    End Function

    ''' <summary>Presses the mouse on the calendar's cell of that day.</summary>
    Private Shared Sub PressDay(calendar As DataGridView, day As Date)
        ' Calendar cells expose StartTime, which is read late-bound. First throws when the day
        ' isn't shown in the calendar.
        Dim cell = calendar.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).First(Function(c) CDate(CallByName(c, "StartTime", CallType.Get)) = day)
        Dim rect = calendar.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False)
        ' The press lands 5 pixels inside the cell's top-left corner, so the calendar's hit-test
        ' picks that cell and the context menu items act on that day.
        Raise(calendar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rect.X + 5, rect.Y + 5, 0))
    End Sub

    ''' <summary>Runs an action on the UI thread as on a German desktop, where a comma separates the decimals.</summary>
    Private Shared Sub RunInGerman(action As Action)
        Run(Sub()
                ' The current culture is saved, so it can be put back in Finally even if the
                ' action throws. Without this, later tests would run with decimal commas.
                Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("de-DE")
                Try
                    action()
                Finally
                    Threading.Thread.CurrentThread.CurrentCulture = culture
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub WeekPlan_HoursEnteredForADayLandInTheTimeRegisterAtTheBookingsRates()
        Seed()
        Booking()
        Dim main = Open()
        Dim colour As Color
        RunInGerman(Sub()
                        Dim grid = Plan(main)
                        ' Entering 0.5 and then 1 in the same cell checks that the second entry
                        ' replaces the first. The register must end with one row holding 1 unit,
                        ' not two rows.
                        grid.Rows(0).Cells("Tue").Value = 0.5D
                        grid.Rows(0).Cells("Tue").Value = 1D
                        Dim shown = grid.Rows(0).Cells("Mon").FormattedValue
                        ' The Monday cell's back colour is compared, as read after both edits,
                        ' with the fixed colour asserted below.
                        colour = grid.Rows(0).Cells("Mon").Style.BackColor
                    End Sub)
        CloseTab()
        Dim t = Db.Query("SELECT OperativeId, ContractId, RateId, StartTime, UnitsWorked, PayRate, ChargeRate, AllocateTimeTo FROM TimeRegister")
        Assert.Equal(1, t.Rows.Count)
        ' StartTime is Tuesday, Monday plus one, because the Tue column was edited. PayRate 10 and
        ' ChargeRate 15 are copied from r1 through the booking's rate instance.
        Assert.Equal(New Object() {"op1", "c1", "r1", Monday.AddDays(1), 1D, 10D, 15D, 0}, t.Rows(0).ItemArray)
        Assert.Equal(Color.FromArgb(255, 90, 147).ToArgb, colour.ToArgb)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub WeekPlan_ExtendMovesTheBookingAndItsCalendarRangeAWeekOnAndKeepsAnotherConsultantsBooking()
        Seed()
        Booking()
        ' c1 now ends this Sunday and works Saturdays, so an extension has a next week to cover,
        ' including a Saturday.
        Db.Exec("UPDATE Contracts2 SET EndDate = @p0, WorkSat = 1", WeekEnd)
        Db.Exec("UPDATE Availability SET EndDate = @p0", WeekEnd)
        ' Available marks for next Tuesday (WeekEnd + 2) and next Saturday (WeekEnd + 6). A
        ' successful extension is expected to remove both.
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, OperativeId, StartDate, EndDate, AllocatedTo) VALUES ('a2',@p0,'Available','op1',@p0,@p0,0), ('a4',@p1,'Available','op1',@p1,@p1,0)",
                WeekEnd.AddDays(2), WeekEnd.AddDays(6))
        ' Bob's booking c2 runs from last Monday to next Wednesday (WeekEnd + 3). Its mark a3 must
        ' survive the extension.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, OperativeId, Username, StartDate, EndDate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES ('c2','Other Ltd','op1','bob',@p0,@p1,1,1,1,1,1,1,0,0)", Monday.AddDays(-7), WeekEnd.AddDays(3))
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate, EndDate, AllocatedTo, ContractId) VALUES ('a3',@p0,'Booked','op1','op1',@p0,@p0,2,'c2')", WeekEnd.AddDays(3))
        ' Ann is booked next Thursday at Third Ltd: the extension is refused and none of her next week is cleared.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, OperativeId, Username, StartDate, EndDate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES ('c3','Third Ltd','op1','admin',@p0,@p0,1,0,0,0,1,0,0,0)", WeekEnd.AddDays(4))
        ' Mark a5 is c3's day next Thursday (WeekEnd + 4). While it and c3 exist, the extension
        ' must be refused.
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate, EndDate, AllocatedTo, ContractId) VALUES ('a5',@p0,'Booked','op1','op1',@p0,@p0,2,'c3')", WeekEnd.AddDays(4))
        Dim main = Open()
        ' Setting the Extend cell's value on the UI thread is enough to run the extension.
        Run(Sub() Plan(main).Rows(0).Cells("Extend").Value = True)
        CloseTab()
        Assert.Equal({"There is already a booking for next week - please check calendar"}, Messages)
        Assert.Equal(WeekEnd, Db.Query("SELECT EndDate FROM Contracts2 WHERE ContractId = 'c1'").Rows(0)(0))
        ' The refusal must leave every mark in place, including the Available ones that a
        ' successful extension would clear.
        Assert.Equal({"a1", "a2", "a3", "a4", "a5"}, Db.Query("SELECT AvailabilityId FROM Availability ORDER BY 1").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        ' With that booking gone the extension goes through and clears her marks on next Tuesday and Saturday.
        Db.Exec("DELETE FROM Contracts2 WHERE ContractId = 'c3'")
        Db.Exec("DELETE FROM Availability WHERE AvailabilityId = 'a5'")
        ' A fresh workspace is opened, so the plan is loaded without c3.
        main = Open()
        Run(Sub() Plan(main).Rows(0).Cells("Extend").Value = True)
        CloseTab()
        ' The contract end moves exactly seven days, to next Sunday, and a1's end moves with it.
        Assert.Equal(WeekEnd.AddDays(7), Db.Query("SELECT EndDate FROM Contracts2 WHERE ContractId = 'c1'").Rows(0)(0))
        Assert.Equal(WeekEnd.AddDays(7), Db.Query("SELECT EndDate FROM Availability WHERE AvailabilityId = 'a1'").Rows(0)(0))
        ' a2 and a4 are cleared and bob's a3 stays. a5 was deleted above.
        Assert.Equal({"a1", "a3"}, Db.Query("SELECT AvailabilityId FROM Availability ORDER BY 1").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub WeekPlan_DayMarksAreSetAndClearedBesideTheBookingWithoutTouchingIt()
        Seed()
        Booking()
        Dim main = Open()
        Run(Sub()
                Dim plan = View(main, "Week View")
                Dim grid = Find(Of DataGridView)(plan, "DataGridView1")
                ' Each menu item acts on the current cell's day: Holiday on Monday, Sick on
                ' Tuesday, then Clear on Monday.
                grid.CurrentCell = grid.Rows(0).Cells("Mon")
                Field(plan, "HolidayToolStripMenuItem").PerformClick()
                grid.CurrentCell = grid.Rows(0).Cells("Tue")
                Field(plan, "SickToolStripMenuItem").PerformClick()
                grid.CurrentCell = grid.Rows(0).Cells("Mon")
                Field(plan, "ClearEntryToolStripMenuItem").PerformClick()
            End Sub)
        CloseTab()
        ' Ordering by StartDate puts Monday's a1 before Tuesday's Sick mark.
        Dim rows = Db.Query("SELECT Designator, StartDate, AllocatedTo FROM Availability ORDER BY StartDate").Rows
        ' Clearing Monday removed the Holiday mark but kept the Booked row a1 on that same day.
        Assert.Equal({"Booked", "Sick"}, rows.Cast(Of DataRow).Select(Function(r) r(0)))
        ' The Sick mark is for Tuesday alone, with AllocatedTo 0.
        Assert.Equal(New Object() {Monday.AddDays(1), 0}, {rows(1)(1), rows(1)(2)})
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Calendar_MarksADayAndDeletesTheBookingWithItsHoursAndRates()
        Seed()
        Booking()
        ' An hour on the booking's Monday, so the delete is seen to remove time register rows too.
        Db.Exec("INSERT INTO TimeRegister (RegisterId, OperativeId, ContractId, RateId, StartTime, UnitsWorked, PayRate, ChargeRate, AllocateTimeTo) VALUES ('t1','op1','c1','r1',@p0,1,10,15,0)", Monday)
        Dim main = Open()
        Dim shown As New List(Of String)
        ' A double-click on cell (3, 0) of the plan opens the temp's calendar tab, which is found
        ' below by its Calendar prefix.
        Run(Sub() Raise(Plan(main), "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0)))
        ' The queued Yes answers the delete confirmation asked later in this Run.
        Answers.Enqueue(DialogResult.Yes)
        Run(Sub()
                Dim cal = View(main, "Calendar")
                Dim calendar = CType(Field(cal, "Calendar1"), DataGridView)
                ' Tuesday is pressed first, so Available PM is set on a day outside the delete's
                ' reach.
                PressDay(calendar, Monday.AddDays(1))
                Field(cal, "AvailablePMToolStripMenuItem").PerformClick()
                For Each a In CType(CallByName(calendar, "CalendarEvents", CallType.Get), IEnumerable)
                    ' Each drawn event is recorded as day, text and the green part of its back
                    ' colour. The two expected entries pin both the text and the colour.
                    shown.Add(CDate(a.StartTime).ToString("ddd") & " " & a.Text & " " & CType(a.BackColor, Color).G)
                Next
                PressDay(calendar, Monday)
                ' Monday holds the Booked mark, so this menu item deletes booking c1.
                Field(cal, "DeleteBookingToolStripMenuItem").PerformClick()
            End Sub)
        CloseTab()
        Assert.Contains("Mon Booked 182", shown)
        Assert.Contains("Tue Available-PM 251", shown)
        ' Only the Available-PM mark remains. The booking, its rate instance and its time row are
        ' all gone.
        Assert.Equal({"Available-PM"}, Db.Query("SELECT Designator FROM Availability").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Empty(Db.Query("SELECT * FROM Contracts2").Rows)
        Assert.Empty(Db.Query("SELECT * FROM RateInstances").Rows)
        Assert.Empty(Db.Query("SELECT * FROM TimeRegister").Rows)
        ' The confirmation is the only message shown.
        Assert.Equal({"Are you sure want to DELETE the booking for Acme Ltd ?"}, Messages)
    End Sub

    <Fact>
    Public Sub Calendar_ABookingDraggedToADayEndsThereAndTheClosedCalendarNoLongerReloads()
        Seed()
        Booking()
        Dim main = Open()
        ' Thursday of this week, the day the booking is dragged to.
        Dim drop = Monday.AddDays(3)
        ' Same plan cell as in the calendar test, opening the temp's calendar.
        Run(Sub() Raise(Plan(main), "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0)))
        Run(Sub()
                Dim calendar = CType(Field(View(main, "Calendar"), "Calendar1"), DataGridView)
                ' Finds Thursday's cell, so the cursor can be placed over its column either in the
                ' header or in the cell.
                Dim cell = calendar.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).First(Function(c) CDate(CallByName(c, "StartTime", CallType.Get)) = drop)
                Dim rect = calendar.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False)
                ' Dropped on the day names above the cells, the booking changes nothing.
                Cursor.Position = calendar.PointToScreen(New Point(rect.X + 5, calendar.ColumnHeadersHeight \ 2))
                ' The drag data is the comma separated text the calendar expects, naming a1, c1
                ' and co1.
                Raise(calendar, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.CommaSeparatedValue, "22,a1,c1,co1"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                ' Second drop, this time inside Thursday's cell.
                Cursor.Position = calendar.PointToScreen(New Point(rect.X + 5, rect.Y + 5))
                Dim data As New DataObject(DataFormats.CommaSeparatedValue, "22,a1,c1,co1")
                Raise(calendar, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                ' The calendar tab is closed before Refresh. Messages must stay empty, so the
                ' refresh must not reload the closed calendar.
                Click(main, "CloseTab")
                Click(main, "Refresh")
            End Sub)
        CloseTab()
        Assert.Empty(Messages)
        ' Only the cell drop took effect: c1 now ends on Thursday.
        Assert.Equal(drop, Db.Query("SELECT EndDate FROM Contracts2").Rows(0)(0))
        ' A mark other than a1 is expected to cover Thursday alone.
        Assert.Equal(New Object() {drop, drop}, Db.Query("SELECT StartDate, EndDate FROM Availability WHERE AvailabilityId <> 'a1'").Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub AvailabilityGrid_ShowsTheHotListTempsWeekColouredByStatus()
        Seed()
        Booking()
        ' Wednesday is marked Sick beside the Monday to Friday booking.
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, OperativeId, StartDate, EndDate, AllocatedTo) VALUES ('a2',@p0,'Sick','op1',@p0,@p0,0)", Monday.AddDays(2))
        Dim main = Open()
        Dim days As New List(Of String)
        Dim sick, booked As Color
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Availability"), "DataGridView1")
                ' Booked days show the company name, and the Sick day shows its designator.
                days.AddRange({"Mon", "Tue", "Wed"}.Select(Function(d) grid.Rows(0).Cells(d).Value.ToString))
                Using bmp As New Bitmap(grid.Width, grid.Height)
                    ' The grid is drawn to a bitmap, so the test checks the colour that was
                    ' actually painted rather than a cell style.
                    grid.DrawToBitmap(bmp, New Rectangle(Point.Empty, grid.Size))
                    Dim wed = grid.GetCellDisplayRectangle(grid.Columns("Wed").Index, 0, False)
                    Dim mon = grid.GetCellDisplayRectangle(grid.Columns("Mon").Index, 0, False)
                    ' Each pixel is sampled 2 pixels in from the right edge at mid-height, which
                    ' stays clear of the cell text on the left.
                    sick = bmp.GetPixel(wed.Right - 2, wed.Y + wed.Height \ 2)
                    booked = bmp.GetPixel(mon.Right - 2, mon.Y + mon.Height \ 2)
                End Using
            End Sub)
        CloseTab()
        Assert.Equal({"Acme Ltd", "Acme Ltd", "Sick"}, days)
        Assert.Equal(Color.LightBlue.ToArgb, sick.ToArgb)
        Assert.Equal(Color.Lavender.ToArgb, booked.ToArgb)
    End Sub

    <Fact>
    Public Sub WeekPlan_AnUnfilledBookingIsGivenACandidateFromItsRow()
        Seed()
        ' c3 has no OperativeId, so its plan row has no temp.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, CompanyId, ClientId, DisplayName, Username, Description, StartDate, EndDate, PayPlan, " &
                "WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) VALUES ('c3','Acme Ltd','co1','cl1','Carl Client','admin','Porter',@p0,'2000-01-01',1,1,1,1,1,1,0,0)", Monday)
        Dim main = Open()
        Dim temp As Object = Nothing
        Run(Sub()
                Dim grid = Plan(main)
                ' The unfilled row shows To be assigned in place of a name.
                temp = grid.Rows(0).Cells("DisplayName").Value
                ' Double-clicking that row opens a New Booking tab for c3, which the next Run
                ' fills in.
                Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
            End Sub)
        Run(Sub()
                Dim form = View(main, "New Booking")
                Find(Of ComboBox)(form, "Candidate").SelectedValue = "op1"
                ' The save is expected to fill the same contract, not add one. The checks read a
                ' single Contracts2 row.
                Find(Of Button)(form, "Save").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal("To be assigned", temp)
        ' The payroll number again comes from op1, and the description Porter is kept from c3.
        Assert.Equal(New Object() {"op1", "P77", "Porter"}, Db.Query("SELECT OperativeId, PayRollNo, Description FROM Contracts2").Rows(0).ItemArray)
        ' The save also adds a Booked mark for op1 from c3's start date.
        Assert.Equal(New Object() {"Booked", "op1", Monday}, Db.Query("SELECT Designator, OperativeId, StartDate FROM Availability WHERE ContractId = 'c3'").Rows(0).ItemArray)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub WeekPlan_DeletesABookingForManagersOnly()
        Seed()
        Booking()
        Dim main = Open()
        Dim drawn = -1
        Try
            ' As a non-manager, the delete button shows the permission message and leaves the
            ' contract in place.
            RSObjectModel.Application.Settings.IsManager = False
            Run(Sub()
                    Plan(main).CurrentCell = Plan(main).Rows(0).Cells("Mon")
                    Field(View(main, "Week View"), "ToolStripButton2").PerformClick()
                End Sub)
            Assert.Equal(1, Db.Query("SELECT * FROM Contracts2").Rows.Count)
            RSObjectModel.Application.Settings.IsManager = True
            ' The calendar is opened before the delete, so the Refresh below can show whether it
            ' still draws the booking.
            Run(Sub() Raise(Plan(main), "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0)))
            ' The queued Yes answers the manager's delete confirmation.
            Answers.Enqueue(DialogResult.Yes)
            Run(Sub()
                    Field(View(main, "Week View"), "ToolStripButton2").PerformClick()
                    ' The temp's open calendar, refreshed, no longer shows the deleted booking.
                    Click(main, "Refresh")
                    drawn = CType(CallByName(Field(View(main, "Calendar"), "Calendar1"), "CalendarEvents", CallType.Get), IList).Count
                End Sub)
        Finally
            ' The flag is restored in Finally, so later tests still run as a manager even if this
            ' one fails midway.
            RSObjectModel.Application.Settings.IsManager = True
        End Try
        CloseTab()
        Assert.Equal({"You do not have permission to delete a booking", "Are you sure you want to delete the booking with Acme Ltd"}, Messages)
        ' The delete removes the booking together with its marks and its rate instance.
        For Each table In {"Contracts2", "Availability", "RateInstances"}
            Assert.Empty(Db.Query("SELECT * FROM " & table).Rows)
        Next
        ' The refreshed calendar draws no events.
        Assert.Equal(0, drawn)
    End Sub

    <Fact>
    Public Sub WeekButtons_MoveThePlanAndTheAvailabilityGridTogether()
        Seed()
        Booking()
        Dim main = Open()
        Dim shown As New List(Of String)
        Run(Sub()
                ' Forward, forward, back leaves the workspace one week ahead of the current one.
                Click(main, "WeekForward")
                Click(main, "WeekForward")
                Click(main, "WeekBack")
                shown.Add(Field(View(main, "Week View"), "ToolStripTextBox1").Text)
                ' The open-ended c1 still runs next week, so the plan keeps its one row.
                shown.Add(Plan(main).Rows.Count.ToString)
                ' Index 1 is the Availability tab. It is selected, so its column headers can be
                ' read after the week moves.
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 1
                shown.Add(Find(Of DataGridView)(View(main, "Availability"), "DataGridView1").Columns("Mon").HeaderText)
            End Sub)
        CloseTab()
        Dim nextMonday = Monday.AddDays(7)
        ' The caption format is dd MMM yyyy to dd MMM yyyy. Availability's Monday header is Mon/
        ' followed by the day of the month.
        Assert.Equal({nextMonday.ToString("dd MMM yyyy") & " to " & WeekEnd.AddDays(7).ToString("dd MMM yyyy"), "1", "Mon/" & nextMonday.ToString("dd")}, shown)
    End Sub

    ''' <summary>Bob's temp op2 (Ben Temp) on his hot list, booked on c4 at Acme; bob's unfilled c5.</summary>
    Private Shared Sub BobsBookings()
        ' op2 has no hot list entry with admin, so only bob's views or the all-operatives view
        ' list Ben.
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, ContactStatus) VALUES ('op2',2,'Ben Temp','Temp','Cleared')")
        Db.Exec("INSERT INTO HotLists VALUES ('h2','op2',4,'bob')")
        ' c5 has no OperativeId and shows as To be assigned in bob's plan. Neither booking gets
        ' Availability rows.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, CompanyId, OperativeId, Username, Description, StartDate, EndDate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES ('c4','Acme Ltd','co1','op2','bob','Cook',@p0,'2000-01-01',1,1,1,1,1,1,0,0), ('c5','Acme Ltd','co1',NULL,'bob','Porter',@p0,'2000-01-01',1,1,1,1,1,1,0,0)", Monday)
        Db.Exec("INSERT INTO RateInstances VALUES ('ri4','c4','r1','op2','2000-01-01','2030-01-01')")
    End Sub

    Private Shared Function Names(grid As DataGridView) As String
        ' Names are sorted before joining, so the expected strings don't depend on the grid's row
        ' order.
        Return String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DisplayName").Value.ToString).OrderBy(Function(n) n))
    End Function

    <Fact>
    Public Sub Consultant_AManagerSwitchesThePlanAvailabilityAndPlacementsToAnotherConsultant()
        Seed()
        Booking()
        BobsBookings()
        ' After this, bob is the only other user, unsuspended, and the consultant picker is
        ' expected to offer him.
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, Suspended) VALUES ('u2','bob',0)")
        Dim main = Open()
        Dim shown As New List(Of String)
        OnDialog(Sub(d)
                     ' The dialog's Users list is reached late-bound, and bob is picked. Its first
                     ' button then confirms the choice.
                     CObj(d).Users.SelectedItem = "bob"
                     d.Controls.OfType(Of Button).First.PerformClick()
                 End Sub)
        Run(Sub() Click(main, "Consultant"))
        Run(Sub()
                shown.Add(Names(Plan(main)))
                shown.Add(Names(Find(Of DataGridView)(View(main, "Availability"), "DataGridView1")))
                shown.Add(Names(Find(Of DataGridView)(View(main, "Placements"), "DataGridView1")))
            End Sub)
        CloseTab()
        ' After the switch, all three views follow bob. Only his plan includes the unfilled c5.
        Assert.Equal({"Ben Temp,To be assigned", "Ben Temp", "Ben Temp"}, shown)
    End Sub

    <Fact>
    Public Sub AllOperatives_ShowsEveryUsersOperativesInThePlanAndAvailability()
        Seed()
        Booking()
        BobsBookings()
        Dim main = Open()
        Dim shown As New List(Of String)
        Run(Sub()
                Click(main, "AllOperatives")
                shown.Add(Names(Plan(main)))
                shown.Add(Names(Find(Of DataGridView)(View(main, "Availability"), "DataGridView1")))
            End Sub)
        CloseTab()
        ' The plan lists every user's bookings, including bob's unfilled one. Availability lists
        ' only the temps.
        Assert.Equal({"Ann Temp,Ben Temp,To be assigned", "Ann Temp,Ben Temp"}, shown)
    End Sub

    <Fact>
    Public Sub ToolbarBoxes_ShowTheWholeWeekAndTheLastNameFindTakesAClickAndFiltersThePlan()
        Seed()
        Booking()
        BobsBookings()
        Dim main = Open()
        Dim shortOfText As New List(Of Integer)
        Dim found = ""
        Run(Sub()
                For Each name In {"Week View", "Placements", "Accounts"}
                    Dim week = CType(Field(View(main, name), "ToolStripTextBox1"), ToolStripTextBox)
                    ' This is how many pixels the week text overflows its box, clamped at zero.
                    ' Zero for each view means the whole week caption fits.
                    shortOfText.Add(Math.Max(0, TextRenderer.MeasureText(week.Text, week.Font).Width - week.TextBox.Width))
                Next
                Click(main, "AllOperatives")
                Dim lastName = CType(Field(View(main, "Week View"), "ToolStripTextBox2"), ToolStripTextBox)
                ' A real click is needed first; the last-name box responds to its own click before
                ' it filters.
                ClickOnScreen(lastName.TextBox)
                lastName.Text = "Tem"
                ' Filtering runs on key up. With Tem typed, both last names, Temp, match.
                Raise(lastName.TextBox, "OnKeyUp", New KeyEventArgs(Keys.M))
                found = Names(Plan(main))
            End Sub)
        CloseTab()
        Assert.Equal({0, 0, 0}, shortOfText)
        ' The unfilled booking has no last name, so the filter drops it.
        Assert.Equal("Ann Temp,Ben Temp", found)
    End Sub

    <Fact>
    Public Sub WeekEnding_APickedDateMovesThePlanAndTheAccountsToItsWeek()
        Seed()
        Dim main = Open()
        Dim shown As New List(Of String)
        Run(Sub()
                ' The week-ending picker is hosted in the toolbar. The date Monday + 16 is the
                ' Wednesday two weeks on.
                CType(CType(Find(Of ToolStrip)(main, "Tools").Items("WeekEnding"), ToolStripControlHost).Control, DateTimePicker).Value = Monday.AddDays(16)
                shown.Add(Field(View(main, "Week View"), "ToolStripTextBox1").Text)
                ' Index 4 is the Accounts tab. The tab only needs to be selected to show the
                ' picked week.
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 4
                shown.Add(Field(View(main, "Accounts"), "ToolStripTextBox1").Text)
            End Sub)
        CloseTab()
        ' Both views should cover Monday + 14 to WeekEnd + 14, the week that holds the picked
        ' date.
        Dim week = Monday.AddDays(14).ToString("dd MMM yyyy") & " to " & WeekEnd.AddDays(14).ToString("dd MMM yyyy")
        Assert.Equal({week, week}, shown)
    End Sub

    <Fact>
    Public Sub WeekForward_OnAnotherTabMovesTheWeekViewToo()
        Seed()
        Dim main = Open()
        Dim shown As String = ""
        Run(Sub()
                ' The week is moved while Availability is selected. The Week View must follow
                ' anyway.
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 1
                Click(main, "WeekForward")
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 0
                shown = Field(View(main, "Week View"), "ToolStripTextBox1").Text
            End Sub)
        CloseTab()
        Assert.Equal(Monday.AddDays(7).ToString("dd MMM yyyy") & " to " & WeekEnd.AddDays(7).ToString("dd MMM yyyy"), shown)
    End Sub

    <Fact>
    Public Sub WeekPlan_HoursOnAPrePaidCompanyDeductItsDaysAndWarnUnderFive()
        Seed()
        Booking()
        ' Six pre-paid days for Acme Ltd, which 1.5 and then 2 hours on Tuesday draw down.
        Db.Exec("UPDATE Companies SET PrePaidDays = 6")
        Dim main = Open()
        RunInGerman(Sub()
                        Plan(main).Rows(0).Cells("Tue").Value = 1.5D
                        ' Replacing 1.5 with 2 deducts only the difference. 6 - 1.5 gives 4.50,
                        ' then 4.50 - 0.5 gives 4.00, the stored value below.
                        Plan(main).Rows(0).Cells("Tue").Value = 2D
                    End Sub)
        CloseTab()
        Assert.Equal(4D, CDec(Db.Query("SELECT PrePaidDays FROM Companies").Rows(0)(0)))
        ' Both warnings appear because each remaining balance is under five. Under de-DE they show
        ' decimal commas.
        Assert.Equal({"This company has 4,50 pre-Paid left", "This company has 4,00 pre-Paid left"}, Messages)
    End Sub

    <Fact>
    Public Sub Placements_ListsTheBookingsRunningThisWeekWithOpenEndedShown()
        Seed()
        Booking()
        ' c0 ended thirty days before this Monday, so it isn't running this week and must not be
        ' listed.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, OperativeId, Username, Description, StartDate, EndDate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES ('c0','Old Ltd','op1','admin','Cook',@p0,@p1,1,1,1,1,1,1,0,0)",
                Monday.AddDays(-60), Monday.AddDays(-30))
        Db.Exec("INSERT INTO RateInstances VALUES ('ri0','c0','r1','op1','2000-01-01','2030-01-01')")
        ' c2 started last Friday with a NULL end. Like c1's 2000-01-01 end, it is expected to show
        ' as Open Ended.
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, OperativeId, Username, Description, StartDate, EndDate, PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun) " &
                "VALUES ('c2','Null Ltd','op1','admin','Cook',@p0,NULL,1,1,1,1,1,1,0,0)", Monday.AddDays(-3))
        Db.Exec("INSERT INTO RateInstances VALUES ('ri2','c2','r1','op1','2000-01-01','2030-01-01')")
        Dim main = Open()
        Dim rows As New List(Of String)
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Placements"), "DataGridView1")
                For Each r As DataGridViewRow In grid.Rows
                    ' Formatted values are compared, so the pay rate is expected in the current
                    ' culture's currency format.
                    rows.Add(String.Join("|", {"CompanyName", "DisplayName", "ratename", "payrate", "enddate"}.Select(Function(c) r.Cells(c).FormattedValue.ToString)))
                Next
            End Sub)
        CloseTab()
        ' Null Ltd is expected before Acme Ltd, in the order the grid lists them.
        Assert.Equal({"Null Ltd|Ann Temp|Standard|" & 10D.ToString("c") & "|Open Ended", "Acme Ltd|Ann Temp|Standard|" & 10D.ToString("c") & "|Open Ended"}, rows)
    End Sub

    ''' <summary>Drops a contact on the pending list as the host's drag does ("0,contactId").</summary>
    Private Shared Sub DropContact(grid As DataGridView, contactId As String)
        ' The leading 0 and the contact id are the whole payload the pending grid reads from a
        ' drop.
        Dim data As New DataObject(DataFormats.CommaSeparatedValue, "0," & contactId)
        Raise(grid, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
    End Sub

    <Fact>
    Public Sub PendingJobs_AClientDroppedMakesAJobAndACandidateDroppedOnItOpensItsBooking()
        Seed()
        ' Pending jobs and blacklists start empty, so the dropped client's job is the only one.
        Db.Reset("PendingContracts", "Blacklists")
        Dim main = Open()
        Dim booking As New List(Of String)
        ' The dialog shown when a client is dropped is filled as a Porter job for this week on the
        ' Days shift, asking for 2 temps.
        OnDialog(Sub(f)
                     Find(Of TextBox)(f, "JobRole").Text = "Porter"
                     Find(Of NumericUpDown)(f, "TempsCounts").Value = 2
                     Find(Of DateTimePicker)(f, "StartDate").Value = Monday
                     Find(Of DateTimePicker)(f, "EndDate").Value = WeekEnd
                     Find(Of ComboBox)(f, "Shift").Text = "Days"
                     Find(Of Button)(f, "OK").PerformClick()
                 End Sub)
        Run(Sub()
                ' Index 3 is the Pending tab.
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 3
                DropContact(Find(Of DataGridView)(View(main, "Pending"), "DataGridView1"), "cl1")
            End Sub)
        Run(Sub()
                ' Dropping a candidate while the new job exists opens a New Booking prefilled from
                ' it.
                DropContact(Find(Of DataGridView)(View(main, "Pending"), "DataGridView1"), "op1")
                Dim form = View(main, "New Booking")
                booking.AddRange({Find(Of ComboBox)(form, "Client").Text, Find(Of ComboBox)(form, "Candidate").Text, Find(Of TextBox)(form, "Job").Text,
                                  Find(Of TextBox)(form, "Hours").Text, Find(Of DateTimePicker)(form, "EndDate").Value.ToString("d")})
            End Sub)
        CloseTab()
        Dim job = Db.Query("SELECT CompanyId, ContactId, Position, StartDate, EndDate, PositionsCount, CompanyName, Shift FROM PendingContracts").Rows(0)
        Assert.Equal(New Object() {"co1", "cl1", "Porter", Monday, WeekEnd, 1, "Acme Ltd", "Days"}, job.ItemArray)
        ' The booking takes the client and job from the pending job. It takes the shift name into
        ' Hours and the job's end date into EndDate.
        Assert.Equal({"Carl Client", "Ann Temp", "Porter", "Days", WeekEnd.ToString("d")}, booking)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub PendingJobs_ACandidateIsRefusedForStatusOrBlacklistAndTheDeleteIsJournalled()
        Seed()
        Db.Reset("PendingContracts", "Blacklists", "Journal")
        ' Pending job p1 for Acme asks for 2 positions.
        Db.Exec("INSERT INTO PendingContracts VALUES ('p1','co1','cl1','Porter',@p0,@p1,2,'','Acme Ltd','Days','Jo')", Monday, WeekEnd)
        Db.Exec("INSERT INTO Blacklists VALUES ('b1','op1','co1')")
        Dim main = Open()
        ' The queued answers are used in order: OK for the status message, No to refuse the
        ' blacklisted candidate, and Yes to the delete confirmation.
        For Each answer In {DialogResult.OK, DialogResult.No, DialogResult.Yes}
            Answers.Enqueue(answer)
        Next
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Pending"), "DataGridView1")
                grid.Rows(0).Selected = True
                ' op1 is Cleared, so with the box on Pending the first drop is refused for status.
                StatusBox(main).SelectedItem = "Pending"
                DropContact(grid, "op1")
                ' With Cleared chosen, the status check passes, and the blacklist row for op1 at
                ' co1 asks whether to continue.
                StatusBox(main).SelectedItem = "Cleared"
                DropContact(grid, "op1")
                Field(View(main, "Pending"), "ToolStripButton1").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal({"This Candidate does not have the required Status", "This candidate is blacklisted at this company - Continue anyway ?",
                      "Are you sure you want to delete this Pending booking ?"}, Messages)
        Assert.Empty(Db.Query("SELECT * FROM PendingContracts").Rows)
        ' The journal row is expected to carry the job's company, 2 positions, client and role,
        ' stamped today under admin.
        Assert.Equal(New Object() {34, "admin", "Acme Ltd", 2, "cl1", "Porter", Date.Today},
                     Db.Query("SELECT Event, Username, Text, Value, EntityId, Name, EventDate FROM Journal").Rows(0).ItemArray)
        ' A database without the pending table: the list is disabled and the workspace still closes.
        Messages.Clear()
        ' The table is renamed so it looks missing to the workspace. Finally renames it back even
        ' if an assertion fails.
        Db.Exec("RENAME TABLE PendingContracts TO PendingContractsOff")
        Try
            main = Open()
            Dim enabled = True
            Run(Sub() enabled = Find(Of DataGridView)(View(main, "Pending"), "DataGridView1").Enabled)
            CloseTab()
            Assert.False(enabled)
            ' The grid is disabled, and this is the only message.
            Assert.Equal({"You must update your database to use the Pending form"}, Messages)
        Finally
            Db.Exec("RENAME TABLE PendingContractsOff TO PendingContracts")
        End Try
    End Sub

    <Fact>
    Public Sub Accounts_GroupTheWeeksHoursByBookingAndRateAndExportThemToExcelAndSage()
        Seed()
        Booking()
        Db.Reset("Candidates")
        Db.Exec("UPDATE Companies SET CompanyRegNo = 'ACME01'")
        Db.Exec("UPDATE Contacts SET HomeCity = 'Leeds' WHERE ContactId = 'op1'")
        Db.Exec("INSERT INTO Candidates (ContactId, NINumber, CSCSNo) VALUES ('op1','AB123456C','ISS9')")
        ' t1 and t2 fall in this week, giving 1 + 0.5 = 1.5 units. t3 is last week's and stays out
        ' of the totals.
        Db.Exec("INSERT INTO TimeRegister (RegisterId, OperativeId, ContractId, RateId, StartTime, UnitsWorked, PayRate, ChargeRate, AllocateTimeTo) VALUES " &
                "('t1','op1','c1','r1',@p0,1,10,15,0), ('t2','op1','c1','r1',@p1,0.5,10,15,0), ('t3','op1','c1','r1',@p2,1,10,15,0)", Monday, Monday.AddDays(1), Monday.AddDays(-7))
        Dim docs = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The Sage file name carries today's date in dMMMyyyy form. Both exports land in
        ' Documents.
        Dim sage = IO.Path.Combine(docs, "Sage File " & Date.Today.ToString("dMMMyyyy") & ".csv")
        Dim sheet = IO.Path.Combine(docs, "Accounts Summary.csv")
        For Each f In {sage, sheet}
            ' Earlier output is deleted, so the files read below are the ones this run writes.
            IO.File.Delete(f)
        Next
        Dim main = Open()
        Dim row As New List(Of String)
        Run(Sub()
                Find(Of TabControl)(main, "Tabs").SelectedIndex = 4
                Dim accounts = View(main, "Accounts")
                Dim grid = Find(Of DataGridView)(accounts, "DataGridView1")
                ' One row groups all of the week's hours for c1 at r1. ClientAccount comes from
                ' CompanyRegNo, ISS from CSCSNo and Office from HomeCity.
                row.AddRange({"CompanyName", "Operative", "ClientAccount", "ISS", "Office"}.Select(Function(c) grid.Rows(0).Cells(c).Value.ToString))
                ' 1.5 units give pay 1.5 x 10 = 15.00 and charge 1.5 x 15 = 22.50.
                row.AddRange({"Worked", "TotalPay", "TotalCharge"}.Select(Function(c) CDec(grid.Rows(0).Cells(c).Value).ToString("0.00")))
                row.Add(grid.Rows.Count.ToString)
                Field(accounts, "ToolStripButton1").PerformClick()
                Field(accounts, "ToolStripButton2").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal({"Acme Ltd", "Ann Temp", "ACME01", "ISS9", "Leeds", "1.50", "15.00", "22.50", "1"}, row)
        ' Skip(1) passes over the header line. The one data line carries the week's Monday and the
        ' charge total with its units.
        Assert.Equal({"ACME01,1," & Date.Today.ToString("dd/MM/yyyy") & ",IS,w/c " & Monday.ToString("dd-MM-yyyy") & " - Ann Temp,15.00,1.50,RS Approved,,,4000,,,,Theatres0002"},
                     IO.File.ReadAllLines(sage).Skip(1))
        ' The summary sheet line holds consultant, temp, job, company, client, units, pay, pay
        ' rate, charge rate and charge.
        Assert.Contains("admin,Ann Temp,Nurse,Acme Ltd,Carl Client,,1.50,15.00,10.00,15.0000,22.50", IO.File.ReadAllText(sheet))
        Assert.Equal("Sage file is in Documents: " & IO.Path.GetFileName(sage), Messages.Single)
        ' A name holding a comma stays one SERVICE_TEXT field. On a desktop writing decimal commas the
        ' rates still group the hours, and the amounts keep their points.
        Db.Exec("UPDATE Contacts SET DisplayName = 'Temp, Ann' WHERE ContactId = 'op1'")
        main = Open()
        RunInGerman(Sub()
                        Find(Of TabControl)(main, "Tabs").SelectedIndex = 4
                        Field(View(main, "Accounts"), "ToolStripButton2").PerformClick()
                    End Sub)
        CloseTab()
        Dim german = Globalization.CultureInfo.GetCultureInfo("de-DE")
        ' Under de-DE, the date and file name follow German formatting, yet 15.00 and 1.50 keep
        ' decimal points and the text field is quoted.
        Assert.Equal("ACME01,1," & Date.Today.ToString("dd/MM/yyyy", german) & ",IS,""w/c " & Monday.ToString("dd-MM-yyyy") & " - Temp, Ann"",15.00,1.50,RS Approved,,,4000,,,,Theatres0002",
                     IO.File.ReadAllLines(IO.Path.Combine(docs, "Sage File " & Date.Today.ToString("dMMMyyyy", german) & ".csv"))(1))
    End Sub

    <Fact>
    Public Sub Compliance_ListsTheClearancesDueFilteredByTheStatusChosen()
        Seed()
        Db.Reset("Certificates", "Certifications")
        ' op2 is Pending while op1 is Cleared, which lets the status box split the lists.
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, ContactStatus) VALUES ('op2',2,'Bob Temp','Pending')")
        Db.Exec("INSERT INTO Certificates VALUES ('dbs','DBS'), ('visa','Visa')")
        ' DBS issue dates four years and one year ago, and visa expiries in 10 and 60 days.
        Db.Exec("INSERT INTO Certifications (CertificationId, ContactId, CertificateId, IssueDate, ExpiryDate) VALUES " &
                "('x1','op1','dbs',@p0,NULL), ('x2','op2','dbs',@p1,NULL), ('x3','op1','visa',NULL,@p2), ('x4','op2','visa',NULL,@p3)",
                Date.Today.AddYears(-4), Date.Today.AddYears(-1), Date.Today.AddDays(10), Date.Today.AddDays(60))
        Dim main = Open()
        Dim lists As New List(Of String)
        Dim names = Function(grid As DataGridView) String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DisplayName").Value.ToString).OrderBy(Function(n) n))
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Compliance"), "DataGridView1")
                Dim menu = CType(Find(Of ToolStrip)(main, "Tools").Items("Compliance"), ToolStripDropDownButton)
                ' Each menu item reloads the grid with its own clearance list, read straight after
                ' the click.
                menu.DropDownItems("DBS1").PerformClick()
                lists.Add(names(grid))
                ' Only Ann's four-year-old DBS appears on DBS3. Bob's one-year-old DBS does not.
                menu.DropDownItems("DBS3").PerformClick()
                lists.Add(names(grid))
                ' Ann's visa, due in 10 days, is listed. Bob's, due in 60 days, is not.
                menu.DropDownItems("VisaExpiry").PerformClick()
                lists.Add(names(grid))
                ' With Pending chosen, DBS1 shows only Bob.
                StatusBox(main).SelectedItem = "Pending"
                menu.DropDownItems("DBS1").PerformClick()
                lists.Add(names(grid))
            End Sub)
        CloseTab()
        Assert.Equal({"Ann Temp,Bob Temp", "Ann Temp", "Ann Temp", "Bob Temp"}, lists)
    End Sub

    ''' <summary>A chart's banner and bars: "Banner:label=value,...".</summary>
    Private Shared Function Bars(chart As Object) As String
        ' The chart's data and banner are read late-bound from the chart panel.
        Dim rows = CType(chart.ChartData(), DataTable).Rows.Cast(Of DataRow)
        ' Values are formatted with the invariant culture, so 7.5 reads the same on any desktop.
        Return chart.Banner & ":" & String.Join(",", rows.Select(Function(r) r("BarLabel").ToString & "=" & CDec(r("Value")).ToString("0.##", Globalization.CultureInfo.InvariantCulture)))
    End Function

    <Fact>
    Public Sub GPCharts_ShowEachConsultantsForecastGrossProfitAndDaysThenLastMonthsActual()
        Seed()
        Booking()
        Dim firstOfMonth = New Date(Date.Today.Year, Date.Today.Month, 1)
        ' These are the days from today to the end of the month that fall on weekdays on or after
        ' this Monday, the days c1 runs in the rest of the month.
        Dim days = Enumerable.Range(0, (firstOfMonth.AddMonths(1) - Date.Today).Days).Select(Function(i) Date.Today.AddDays(i)).
                   Where(Function(d) d >= Monday AndAlso d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday).ToList
        If days.Count > 0 Then
            ' The last working day of the month is marked Sick, so the forecast leaves it out.
            Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, OperativeId, StartDate, EndDate, AllocatedTo) VALUES ('a2',@p0,'Sick','op1',@p0,@p0,0)", days.Last)
        End If
        ' The number of forecast days, clamped at zero when none remain. For example, four
        ' weekdays left with the last one sick gives 3.
        Dim booked = Math.Max(0, days.Count - 1)
        Db.Exec("INSERT INTO TimeRegister (RegisterId, OperativeId, ContractId, RateId, StartTime, UnitsWorked, PayRate, ChargeRate, AllocateTimeTo) VALUES " &
                "('t1','op1','c1','r1',@p0,1,10,15,0), ('t2','op1','c1','r1',@p1,0.5,10,15,0)", firstOfMonth.AddMonths(-1).AddDays(12), firstOfMonth.AddMonths(-1).AddDays(13))
        Dim shown As New List(Of String)
        Dim main = Open()
        Run(Sub()
                Dim charts = View(main, "GP Charts")
                shown.Add(Bars(Field(charts, "ChartPanel1")))
                shown.Add(Bars(Field(charts, "ChartPanel2")))
                ' The click at (5, 50) switches both charts from the forecast to last month's
                ' actual.
                Raise(Field(charts, "ChartPanel1"), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 50, 0))
                shown.Add(Bars(Field(charts, "ChartPanel1")))
                shown.Add(Bars(Field(charts, "ChartPanel2")))
            End Sub)
        CloseTab()
        ' Each forecast day is expected to count 5 in gross profit, which is charge 15 less pay
        ' 10, so three days give ADM=15 and ADM=3. Last month's 1.5 units give 1.5 x 5 = 7.5.
        Assert.Equal({"Forecast:" & If(booked = 0, "", "ADM=" & booked * 5), "Forecast:" & If(booked = 0, "", "ADM=" & booked), ":ADM=7.5", ":ADM=1.5"}, shown)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub TrueAndFalseItemsOfAValuesListAreWrittenAsBits()
        ' Only items that are exactly 'True' or 'False' become 1 and 0. A quoted text that merely
        ' starts with True is left as it is.
        Assert.Equal("Insert Into T (A, B, C, D) Values('x', 1, 0, 'True story')",
                     RSObjectModel.SqlRewrite.ToMariaDb("Insert Into T (A, B, C, D) Values('x', 'True','False', 'True story')"))
    End Sub
End Class
