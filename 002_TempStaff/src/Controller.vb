''' <summary>
''' The Temp Staff workspace's shared state and actions. TempsMain puts it in the document's
''' DataObject before any view is built; the views read the week, the user and the flags from it,
''' listen to its events, and ask it to open tabs (bookings, calendars).
''' </summary>
Public Class Controller
    Public Event UserChanged(user As String)
    Public Event AddedBooking(contractId As String)
    Public Event OnContractDeleted(contractId As String)
    Public Event SetWeekEnd(dt As Date)
    Public Event OneWeekForward()
    Public Event OneWeekBack()
    Public Event SaveActiveData()
    Public Event ShowInForm()
    Public Event RefreshData()
    Public Event RefreshLists()
    Public Event ToClipBoard()
    Public Event RefreshAvailabilityCalendar()
    Public Event CalendarDeleteCurrentContract()
    Public Event CalendarBack()
    Public Event CalendarForward()
    Public Event UpdateCalendar()
    Public Event ClearanceStatusChanged()
    Public Event OperativesListUpdated()
    Public Event OperativeDeleted(contactId As String, removeFromAll As Boolean)
    Public Event RefreshPending()

    Private ReadOnly main As TempsMain
    Private calendarsOpen As Integer
    Public ReadOnly Property TabControl As TabControl
    ''' <summary>Empty tables Shifts, Availability and Contracts2 with their keys.</summary>
    Public ReadOnly Property TempDataSet As DataSet
    Public Property CurrentUser As String = RSObjectModel.Application.LoginName
    ''' <summary>The Sunday that ends the week shown.</summary>
    Public Property WeekEnding As Date = GetWeekEnding(Date.Today)
    Public Property HasFullView As Boolean = RSObjectModel.Application.Settings.IsManager
    Public Property ShowAllAvailableOperatives As Boolean
    Public Property IsSolsano As Boolean
    Public Property HasPrePaidDays As Boolean
    Public Property HasBlacklist As Boolean
    Public Property StatusInClearances As String = "All Candidates"

    Public Sub New(owner As TempsMain, tabs As TabControl)
        main = owner
        TabControl = tabs
        TempDataSet = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(New ArrayList From {"Shifts", "Availability", "Contracts2"})
        HasBlacklist = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(New ArrayList From {"Blacklists"}) IsNot Nothing
        HasPrePaidDays = If(RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(New ArrayList From {"Companies"})?.Tables(0).Columns.Contains("PrePaidDays"), False)
    End Sub

    Public Function GetWeekEnding(d As Date) As Date
        Return d.Date.AddDays((7 - CInt(d.DayOfWeek)) Mod 7)
    End Function

    ''' <summary>The tab shown, or Nothing.</summary>
    Public ReadOnly Property ActiveTab As TabItem
        Get
            Return If(TabControl.SelectedTab Is Nothing, Nothing, CType(TabControl.SelectedTab.Tag, TabItem))
        End Get
    End Property

    ''' <summary>A candidate may be booked with the status the workspace requires (StatusInClearances,
    ''' the one the compliance lists show); "All C..." accepts every status.</summary>
    Public Function StatusCheck(status As String) As Boolean
        Return StatusInClearances.StartsWith("All C") OrElse status = StatusInClearances
    End Function

#Region "Workspace actions (TempsMain's toolbar)"

    Public Sub MoveWeek(weeks As Integer)
        WeekEnding = WeekEnding.AddDays(7 * weeks)
        If weeks > 0 Then RaiseEvent OneWeekForward() Else RaiseEvent OneWeekBack()
        RaiseEvent RefreshLists()
    End Sub

    ''' <summary>The week ending on or after the date picked; the tab shown moves to it, the others when shown.</summary>
    Public Sub SetWeek(dt As Date)
        WeekEnding = GetWeekEnding(dt)
        RaiseEvent SetWeekEnd(WeekEnding)
        RaiseEvent RefreshLists()
    End Sub

    ''' <summary>A manager's workspace shows another consultant's bookings and operatives.</summary>
    Public Sub ChangeUser(user As String)
        CurrentUser = user
        RaiseEvent UserChanged(user)
        RaiseEvent RefreshLists()
    End Sub

    ''' <summary>The plan, availability and placements show every user's operatives, or the current user's.</summary>
    Public Sub ShowAllOperatives(all As Boolean)
        ShowAllAvailableOperatives = all
        Refresh()
    End Sub

    Public Sub Refresh()
        RaiseEvent RefreshData()
        RaiseEvent RefreshLists()
        RaiseEvent RefreshPending()
        RaiseEvent UpdateCalendar()
    End Sub

    Public Sub Save()
        RaiseEvent SaveActiveData()
    End Sub

    Public Sub CopyToClipBoard()
        RaiseEvent ToClipBoard()
    End Sub

    Public Sub TabShown()
        ' The plan and the accounts move their weeks only while shown: they catch up with WeekEnding here.
        RaiseEvent SetWeekEnd(WeekEnding)
        RaiseEvent ShowInForm()
    End Sub

    ''' <summary>The status the compliance lists show and bookings require.</summary>
    Public Sub SetClearanceStatus(status As String)
        StatusInClearances = status
        RaiseEvent ClearanceStatusChanged()
    End Sub

    Public Sub MoveCalendar(months As Integer)
        If months > 0 Then RaiseEvent CalendarForward() Else RaiseEvent CalendarBack()
    End Sub

    Public Sub DeleteCalendarBooking()
        RaiseEvent CalendarDeleteCurrentContract()
    End Sub

#End Region

    Public Sub ShiftsUpdated()
        RaiseEvent RefreshLists()
    End Sub

    Public Sub RefreshAvailability()
        RaiseEvent RefreshAvailabilityCalendar()
        RaiseEvent RefreshLists()
    End Sub

    ''' <summary>A booking was saved: the lists, the plan and the calendars reload.</summary>
    Public Sub BookingSaved(contractId As String, isNew As Boolean)
        If isNew Then RaiseEvent AddedBooking(contractId)
        RaiseEvent RefreshData()
        RefreshAvailability()
    End Sub

    ''' <summary>Puts the candidate on the current user's hot list of temps, once.</summary>
    Public Sub AddToOperatives(id As String)
        With RSObjectModel.Application.DataService
            If .DataServer.SQLQuery("SELECT ObjectId FROM HotLists WHERE ObjectId = @p0 AND Type = 4 AND Username = @p1", id, CurrentUser).Rows.Count = 0 Then
                .Datasave.SQLNonQuery("INSERT INTO HotLists (HotListId, ObjectId, Type, Username) VALUES (@p0, @p1, 4, @p2)",
                                      RSObjectModel.Application.Factory.GetStringKey, id, CurrentUser)
            End If
        End With
        RaiseEvent OperativesListUpdated()
    End Sub

    ''' <summary>Opens the operative's availability calendar in a tab.</summary>
    Public Sub ShowWorkRecord(contactId As String, name As String)
        calendarsOpen += 1
        main.CalendarButtons(True)
        ShowTab("Calendar", New Availability2(contactId, name))
    End Sub

    Public Sub OperativeDblClick(contactId As String, name As String)
        ShowWorkRecord(contactId, name)
    End Sub

    Public Sub CalendarClosing()
        calendarsOpen -= 1
        main.CalendarButtons(calendarsOpen > 0)
    End Sub

    Public Sub ShowBookingForm()
        ShowTab("New Booking", New NewBookingForm)
    End Sub

    Public Sub OpenContractForm(contractId As String)
        Dim f As New NewBookingForm
        f.AssignCandidateToBooking(contractId)
        ShowTab("Booking", f)
    End Sub

    Public Sub OpenContractForm(c As Contract)
        ShowTab("New Booking", New NewBookingForm(c))
    End Sub

    ''' <summary>Texts the operative's mobile through the host; the reply, or "" when there is no number.</summary>
    Public Function SendText(operativeId As String, text As String) As String
        Dim mobile = RSObjectModel.Application.DataService.DataServer.GetItem("Contacts", operativeId, "MobileTel")
        If mobile = "" Then Return ""
        Return RSObjectModel.Application.Factory.SendSMS(mobile, text)
    End Function

    ''' <summary>Adds a view as a tab of the workspace and shows it.</summary>
    Public Sub ShowTab(itemId As String, view As Form)
        view.TopLevel = False
        view.FormBorderStyle = FormBorderStyle.None
        view.Dock = DockStyle.Fill
        Dim page As New TabPage(If(view.Text = "" OrElse view.Text = view.Name, itemId, view.Text)) With {.Tag = New TabItem With {.ItemId = itemId, .ItemInstance = view}}
        page.Controls.Add(view)
        TabControl.TabPages.Add(page)
        view.Show()
        TabControl.SelectedTab = page
    End Sub

    ''' <summary>Closes a tab when its view agrees (CloseRequested, else CloseForm); False when it refuses.</summary>
    Public Function CloseTab(page As TabPage) As Boolean
        Dim view = CType(page.Tag, TabItem).ItemInstance
        If view.GetType.GetMethod("CloseRequested") Is Nothing Then
            CallByName(view, "CloseForm", CallType.Method)
        ElseIf Not CBool(CallByName(view, "CloseRequested", CallType.Method)) Then
            Return False
        End If
        TabControl.TabPages.Remove(page)
        CType(view, Form).Dispose()
        Return True
    End Function

End Class
