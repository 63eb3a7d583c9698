' Jobs of 002_TempStaff, the Temp Staff workspace opened from the host's Entry menu: the week plan,
' the operative calendar, the availability grid and the booking form.
Imports System.Reflection
Imports Xunit

Public Class TempStaffTests
    ''' <summary>The Sunday ending this week, as the workspace starts.</summary>
    Private Shared ReadOnly WeekEnd As Date = Date.Today.AddDays((7 - CInt(Date.Today.DayOfWeek)) Mod 7)
    Private Shared ReadOnly Monday As Date = WeekEnd.AddDays(-6)

    ''' <summary>Client cl1 of Acme Ltd, candidate op1 (Ann Temp) on admin's hot list, shift s1 and admin's rate r1 for Acme.</summary>
    Private Shared Sub Seed()
        Db.Reset("Contacts", "Companies", "Contracts2", "Availability", "TimeRegister", "RateInstances", "Rates", "Shifts", "HotLists",
                 "LogItems", "LogData", "LogDataIndex", "Addresses")
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, Company, CompanyId, MobileTel, ContactStatus, PayRollNo) VALUES " &
                "('cl1',1,'Carl Client','Client','Acme Ltd','co1',NULL,NULL,NULL), ('op1',2,'Ann Temp','Temp',NULL,NULL,'07700900001','Cleared','P77')")
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName) VALUES ('co1','Acme Ltd')")
        Db.Exec("INSERT INTO Shifts VALUES ('s1','Days')")
        Db.Exec("INSERT INTO Rates (RateId, ShiftId, RateName, Role, PayPlan, PayRate, ChargeRate, PublicRate, Username, CompanyName, ExpiryDate) " &
                "VALUES ('r1','s1','Standard','Nurse',1,10,15,0,'admin','Acme Ltd','2030-01-01')")
        Db.Exec("INSERT INTO HotLists VALUES ('h1','op1',4,'admin')")
    End Sub

    ''' <summary>Booking c1 of op1 at Acme from this Monday, open ended, Monday to Friday, at rate r1.</summary>
    Private Shared Sub Booking()
        Db.Exec("INSERT INTO Contracts2 (ContractId, CompanyName, CompanyId, ClientId, DisplayName, OperativeId, Username, Description, StartDate, EndDate, " &
                "PayPlan, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun, WorkHours) " &
                "VALUES ('c1','Acme Ltd','co1','cl1','Carl Client','op1','admin','Nurse',@p0,'2000-01-01',1,1,1,1,1,1,0,0,'8-4')", Monday)
        Db.Exec("INSERT INTO RateInstances VALUES ('ri1','c1','r1','op1','2000-01-01','2030-01-01')")
        Db.Exec("INSERT INTO Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate, EndDate, AllocatedTo, ContractId, CompanyId) " &
                "VALUES ('a1',@p0,'Booked','op1','op1',@p0,'2000-01-01',2,'c1','co1')", Monday)
    End Sub

    ''' <summary>Opens the workspace from the host menu; a new one each time (the host names the tab TempStaff).</summary>
    Private Shared Function Open() As Form
        ClickMenu("Temp Staff")
        Dim f As Form = Nothing
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    Private Shared Sub CloseWorkspace()
        Run(Sub() Window.CloseDocument(Window.DocumentTabs.SelectedTab))
    End Sub

    ''' <summary>The view of the workspace tab whose ItemId starts with the text.</summary>
    Private Shared Function View(main As Form, itemId As String) As Form
        Dim tabs = Find(Of TabControl)(main, "Tabs")
        Dim page = tabs.TabPages.Cast(Of TabPage).Last(Function(p) CStr(CallByName(p.Tag, "ItemId", CallType.Get)).StartsWith(itemId))
        Return CType(page.Controls(0), Form)
    End Function

    Private Shared Sub Click(main As Form, button As String)
        Find(Of ToolStrip)(main, "Tools").Items(button).PerformClick()
    End Sub

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub Workspace_OpensFromTheEntryMenuWithItsTabs()
        Seed()
        Dim main = Open()
        Dim titles As New List(Of String)
        Run(Sub() titles.AddRange(Find(Of TabControl)(main, "Tabs").TabPages.Cast(Of TabPage).Select(Function(p) p.Text)))
        CloseWorkspace()
        Assert.Equal({"Week View", "Availability"}, titles.Take(2))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub BookingForm_SavesTheBookingWithItsRateAvailabilityAndConfirmationText()
        Seed()
        Db.Exec("INSERT INTO Addresses VALUES ('ad1','co1','1 High St','','','Leeds','LS1')")
        Dim main = Open()
        Dim planRows As New List(Of String)
        OnDialog(Sub(f)
                     Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                     grid.Rows(0).Selected = True
                     Find(Of Button)(f, "Button1").PerformClick()
                 End Sub)
        Run(Sub()
                Click(main, "NewBooking")
                Dim form = View(main, "New Booking")
                Find(Of ComboBox)(form, "Client").SelectedValue = "cl1"
                Find(Of ComboBox)(form, "Candidate").SelectedValue = "op1"
                Find(Of TextBox)(form, "Job").Text = "Night nurse"
                Find(Of DateTimePicker)(form, "StartDate").Value = Monday
                Find(Of CheckBox)(form, "TextOperative").Checked = True
                Find(Of Button)(form, "AddRate").PerformClick()
                Find(Of Button)(form, "Save").PerformClick()
            End Sub)
        Run(Sub()
                Dim grid = Find(Of DataGridView)(View(main, "Week View"), "DataGridView1")
                planRows.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CompanyName").Value.ToString & "|" & r.Cells("DisplayName").Value.ToString))
            End Sub)
        CloseWorkspace()
        Dim c = Db.Query("SELECT * FROM Contracts2").Rows(0)
        Assert.Equal({"Acme Ltd", "co1", "cl1", "op1", "Night nurse", "admin", "P77"},
                     {c("CompanyName"), c("CompanyId"), c("ClientId"), c("OperativeId"), c("Description"), c("Username"), c("PayRollNo")})
        Assert.Equal(Monday, c("StartDate"))
        Assert.True(CBool(c("WorkMon")) AndAlso Not CBool(c("WorkSat")))
        Assert.Equal("r1", Db.Query("SELECT RateId FROM RateInstances WHERE ContractId = @p0", c("ContractId")).Rows(0)(0))
        Dim a = Db.Query("SELECT Designator, StartDate, EndDate FROM Availability WHERE ContractId = @p0", c("ContractId")).Rows(0)
        Assert.Equal({"Booked", Monday.ToString, New Date(2000, 1, 1).ToString}, {a(0), a(1).ToString, a(2).ToString})
        Dim sms = RSObjectModel.Application.Factory.Opened.Single(Function(o) o.StartsWith("SMS|"))
        Assert.StartsWith("SMS|07700900001|Hi Ann", sms)
        Assert.Contains("1 High St", sms)
        Assert.Equal("Booking confirmation with Acme Ltd sent by SMS", Db.Query("SELECT Subject FROM LogItems WHERE ItemId = 'op1'").Rows(0)(0))
        Assert.Contains("Acme Ltd|Ann Temp", planRows)
        Assert.Equal({"Booking saved"}, Messages)
    End Sub
End Class
