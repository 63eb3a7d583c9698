' Jobs of 030_StaffRegister: the DayView dialog opened from its host menu item, today's register for
' the office, moving between days, editing attendance and OK saving (Cancel discarding).
Imports System.Reflection
Imports Xunit

Public Class StaffRegisterTests
    ''' <summary>Office Leeds: ann (team Sales) and bob listed; cy (York) and sue (suspended) not.</summary>
    Private Shared Sub Office()
        ' Users other than UserId '1' are removed, so only that user and the four seeded here
        ' exist. The Settings row with Id 56 holds 'Leeds', and only non-suspended Leeds users are
        ' expected in the register.
        Db.Reset("StaffDays", "Settings", "Teams")
        Db.Exec("DELETE FROM Users WHERE UserId <> '1'")
        Db.Exec("INSERT INTO Users (UserId, Username, Office, TeamId, Suspended) VALUES ('u1','ann','Leeds','t1',0), ('u2','bob','Leeds',NULL,0), ('u3','cy','York',NULL,0), ('u4','sue','Leeds',NULL,1)")
        Db.Exec("INSERT INTO Teams (TeamId, TeamName) VALUES ('t1','Sales')")
        Db.Exec("INSERT INTO Settings (Id, StrValue2) VALUES (56,'Leeds')")
    End Sub

    Private Shared Function Shown(f As Form) As List(Of String)
        ' Builds one "Username|AttendanceStatus" string per grid row, in the grid's order.
        Return Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Username").Value & "|" & r.Cells("AttendanceStatus").Value)).ToList
    End Function

    Private Shared Function PreviousWeekday() As Date
        ' Starts at yesterday and steps back over Saturday and Sunday, so on a Monday it returns
        ' the Friday before. The tests expect the back button to land on this day.
        Dim d = Date.Today.AddDays(-1)
        While d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday
            d = d.AddDays(-1)
        End While
        Return d
    End Function

    Private Shared Function Saved(day As Date) As List(Of String)
        ' The half-open range from midnight to the next midnight takes rows at any time of that
        ' day, such as s1 at noon. A null TeamName joins as an empty field.
        Return Db.Query("SELECT Username, AttendanceStatus, TeamName, CreatedBy FROM StaffDays WHERE ItemDate >= @p0 AND ItemDate < @p1 ORDER BY Username", day, day.AddDays(1)).
            Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList
    End Function

    <Fact>
    Public Sub Open_CreatesTodaysAttendedRowsForTheOffice_AndOKSavesThem()
        Office()
        Dim shown As List(Of String) = Nothing
        OnDialog(Sub(f)
                     shown = StaffRegisterTests.Shown(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                 End Sub)
        ClickMenu("StaffRegister")
        Assert.Equal({"ann|Attended", "bob|Attended"}, shown)
        ' bob has no team, so his TeamName field is empty; admin is recorded as creator of both
        ' rows.
        Assert.Equal({"ann|Attended|Sales|admin", "bob|Attended||admin"}, Saved(Date.Today))
    End Sub

    <Fact>
    Public Sub BackForwardAndSelectDay_ShowThatDaysRows_CreatingThemForADayWithout()
        Office()
        Dim before = PreviousWeekday()
        Dim picked = Date.Today.AddDays(-10)
        ' Only ann has a row on the previous weekday, seeded at noon.
        Db.Exec("INSERT INTO StaffDays (StaffDailyId, UserId, Username, ItemDate, AttendanceStatus) VALUES ('s1','u1','ann',@p0,'Sickness')", before.AddHours(12))
        Dim back, forward, selected, following As List(Of String)
        Dim backDay = ""
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button1").PerformClick()
                     ' Going back shows that day's existing row alone, so no row is added for bob
                     ' on a day that already has one.
                     back = Shown(f)
                     backDay = Find(Of TextBox)(f, "TextBox1").Text
                     Find(Of Button)(f, "Button2").PerformClick()
                     forward = Shown(f)
                     ' ToolStripButton2 opens a date dialog. Its calendar's protected
                     ' OnDateSelected is invoked by reflection to select picked, ten days ago.
                     OnDialog(Sub(d)
                                  Dim calendar = Find(Of MonthCalendar)(d, "MonthCalendar1")
                                  GetType(MonthCalendar).GetMethod("OnDateSelected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(calendar, {New DateRangeEventArgs(picked, picked)})
                              End Sub)
                     CType(Field(f, "ToolStripButton2"), ToolStripItem).PerformClick()
                     selected = Shown(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     following = Shown(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                 End Sub)
        ClickMenu("StaffRegister")
        Assert.Equal({"ann|Sickness"}, back)
        Assert.Equal(before.ToString("dddd dd MMM yyyy"), backDay)
        Assert.Equal({"ann|Attended", "bob|Attended"}, forward)
        Assert.Equal({"ann|Attended", "bob|Attended"}, selected)
        Assert.Equal({"ann|Attended", "bob|Attended"}, following)
        ' Selecting that day saved its two created rows.
        Assert.Equal(2, Saved(picked).Count)
    End Sub

    <Fact>
    Public Sub ContextMenu_SetsTheSelectedAttendance_AndCallsTakeOnlyNumbers()
        Office()
        OnDialog(Sub(f)
                     Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                     grid.ClearSelection()
                     ' Only bob's attendance cell is selected, so Holiday changes his row alone.
                     grid.Rows(1).Cells("AttendanceStatus").Selected = True
                     CType(Field(f, "HolidayToolStripMenuItem"), ToolStripItem).PerformClick()
                     grid.CurrentCell = grid.Rows(0).Cells("CallsCount")
                     grid.BeginEdit(True)
                     grid.EditingControl.Text = "12"
                     ' "12" is typed, then "1x". The non-numeric text raises the numeric message,
                     ' and the saved value stays 12.
                     grid.EditingControl.Text = "1x"
                     grid.EndEdit()
                     Find(Of Button)(f, "Button3").PerformClick()
                 End Sub)
        ClickMenu("StaffRegister")
        Assert.Equal("This value must be numeric", Messages.Last)
        Assert.Equal({"ann|Attended|Sales|admin", "bob|Holiday||admin"}, Saved(Date.Today))
        Assert.Equal(12, Db.Query("SELECT CallsCount FROM StaffDays WHERE Username='ann'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ContextMenu_OnADayJustCreated_SelectAttendanceColumnThenHolidaySetsEveryRow()
        Office()
        Dim shown As List(Of String) = Nothing
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button1").PerformClick()
                     ' On the day created by going back, selecting the whole attendance column
                     ' first makes Holiday apply to every row.
                     CType(Field(f, "SelectAttendanceColumnToolStripMenuItem"), ToolStripItem).PerformClick()
                     CType(Field(f, "HolidayToolStripMenuItem"), ToolStripItem).PerformClick()
                     shown = StaffRegisterTests.Shown(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                 End Sub)
        ClickMenu("StaffRegister")
        Assert.Equal({"ann|Holiday", "bob|Holiday"}, shown)
        Assert.Equal({"ann|Holiday|Sales|admin", "bob|Holiday||admin"}, Saved(PreviousWeekday()))
    End Sub

    <Fact>
    Public Sub Cancel_SavesNothing()
        Office()
        ' Button4 cancels the dialog.
        OnDialog(Sub(f) Find(Of Button)(f, "Button4").PerformClick())
        ClickMenu("StaffRegister")
        Assert.Empty(Saved(Date.Today))
    End Sub
End Class
