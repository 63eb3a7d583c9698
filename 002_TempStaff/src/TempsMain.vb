''' <summary>
''' The Temp Staff workspace, the Inspector of the host's "Temp Staff" document: a toolbar for the
''' week, saving, copying, bookings, the calendar, all users' operatives and (managers) the
''' consultant, and one tab per view. On Load its Controller becomes the document's DataObject,
''' before any view is built.
''' </summary>
Public Class TempsMain
    Inherits Form

    Private ReadOnly Tabs As New TabControl With {.Name = "Tabs", .Dock = DockStyle.Fill}
    Private ReadOnly Tools As New ToolStrip With {.Name = "Tools"}
    Private ReadOnly calendarTools As New List(Of ToolStripItem)
    Private ReadOnly Status As New ToolStripComboBox With {.Name = "Status", .DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' Nothing until Load runs. The toolbar lambdas built in the constructor look it up only when
    ''' clicked, so they need the form loaded first.
    ''' </summary>
    Private controller As Controller

    Public Sub New()
        Text = "Temp Staff"
        Controls.Add(Tabs)
        Controls.Add(Tools)
        AddButton("Week Back", Sub() controller.MoveWeek(-1))
        AddButton("Week Forward", Sub() controller.MoveWeek(1))
        AddButton("Refresh", Sub() controller.Refresh())
        AddButton("Save", Sub() controller.Save())
        AddButton("Copy", Sub() controller.CopyToClipBoard())
        AddButton("New Booking", Sub() controller.ShowBookingForm())
        AddButton("Close Tab", Sub() controller.CloseTab(Tabs.SelectedTab))
        ' Declared first so the lambda on the next line can read this same button's Checked state
        ' when it is clicked.
        Dim allOperatives As ToolStripButton = Nothing
        allOperatives = AddButton("All Operatives", Sub() controller.ShowAllOperatives(allOperatives.Checked))
        allOperatives.CheckOnClick = True
        Dim weekPicker As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
        ' Every change of the picker's value is passed to SetWeek.
        AddHandler weekPicker.ValueChanged, Sub() controller.SetWeek(weekPicker.Value)
        Tools.Items.Add(New ToolStripControlHost(weekPicker) With {.Name = "WeekEnding", .ToolTipText = "Week ending"})
        calendarTools.Add(AddButton("Month Back", Sub() controller.MoveCalendar(-1)))
        calendarTools.Add(AddButton("Month Forward", Sub() controller.MoveCalendar(1)))
        calendarTools.Add(AddButton("Delete Booking", Sub() controller.DeleteCalendarBooking()))
        CalendarButtons(False)
        Dim compliance As New ToolStripDropDownButton("Compliance") With {.Name = "Compliance"}
        For Each item In {("DBS3", "DBS over 3 years"), ("DBS1", "DBS over 11 months"), ("Barred List", "Barred List checks"), ("VisaExpiry", "Visas expiring"), ("VisaCheck", "Visa checks")}
            ' Each menu item's handler gets its own code, and the code is also the item's Name.
            Dim code = item.Item1
            compliance.DropDownItems.Add(New ToolStripMenuItem(item.Item2, Nothing, Sub() ShowCompliance(code)) With {.Name = code})
        Next
        Tools.Items.Add(compliance)
        Tools.Items.Add(Status)
    End Sub

    Private Function AddButton(caption As String, action As Action) As ToolStripButton
        ' The Name is the caption without spaces, e.g. "Week Back" becomes WeekBack.
        Dim b As New ToolStripButton(caption) With {.Name = caption.Replace(" ", "")}
        AddHandler b.Click, Sub() action()
        Tools.Items.Add(b)
        Return b
    End Function

    Private Sub TempsMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        controller = New Controller(Me, Tabs)
        ' Set before the first ShowTab: a view such as OpSummaryControl casts
        ' ActiveDocument.DataObject to Controller in its field initializer, and it would find no
        ' controller otherwise.
        RSObjectModel.Application.ActiveDocument.DataObject = controller
        controller.ShowTab("Week View", New PlanForm)
        controller.ShowTab("Availability", New OpAvailability)
        controller.ShowTab("Placements", New OpSummary)
        controller.ShowTab("Pending", New PendingForm)
        controller.ShowTab("Accounts", New Accounts)
        controller.ShowTab("Compliance", New Compliance)
        controller.ShowTab("GP Charts", New TSGPForm)
        ' Selected before the SelectedIndexChanged handler below is attached, so this first
        ' selection does not call TabShown.
        Tabs.SelectedIndex = 0
        ' The first entry is the controller's StatusInClearances, followed by each distinct
        ' non-null ContactStatus of contacts with Descriptor 2, in sorted order.
        Status.Items.Add(controller.StatusInClearances)
        For Each r As DataRow In RSObjectModel.Application.DataService.DataServer.SQLQuery(
                "SELECT DISTINCT ContactStatus FROM Contacts WHERE Descriptor = 2 AND ContactStatus IS NOT NULL ORDER BY ContactStatus").Rows
            Status.Items.Add(r(0).ToString)
        Next
        ' Chosen before the handler below is attached, so the start-up selection does not reach
        ' SetClearanceStatus.
        Status.SelectedIndex = 0
        AddHandler Status.SelectedIndexChanged, Sub() controller.SetClearanceStatus(Status.Text)
        AddHandler Tabs.SelectedIndexChanged, Sub() controller.TabShown()
        ' Only users with HasFullView get this button, appended at the end of the toolbar after
        ' the status box.
        If controller.HasFullView Then AddButton("Consultant", AddressOf PickConsultant)
    End Sub

    ''' <summary>A manager picks, with the host's user picker, the consultant whose workspace is shown.</summary>
    Private Sub PickConsultant()
        Dim users = RSObjectModel.Application.Factory.GetUsersExplorer()
        ' Cancel or an empty selection leaves the consultant as it is, and the picker is disposed
        ' in either case.
        If users.ShowDialog() = DialogResult.OK AndAlso users.SelectedUser <> "" Then controller.ChangeUser(users.SelectedUser)
        users.Dispose()
    End Sub

    ''' <summary>Shows the compliance tab listing the clearance chosen.</summary>
    Private Sub ShowCompliance(clearance As String)
        ' Every page's Tag is read as a TabItem, and if no page has ItemId Compliance, First
        ' throws InvalidOperationException.
        Dim page = Tabs.TabPages.Cast(Of TabPage).First(Function(p) CType(p.Tag, TabItem).ItemId = "Compliance")
        Tabs.SelectedTab = page
        ' The found tab's view is cast to Compliance and searches for the clearance code, e.g.
        ' DBS3.
        CType(CType(page.Tag, TabItem).ItemInstance, Compliance).ItemSearch(clearance)
    End Sub

    ''' <summary>The month and delete buttons act on open calendars only.</summary>
    Friend Sub CalendarButtons(enabled As Boolean)
        For Each b In calendarTools
            b.Enabled = enabled
        Next
    End Sub

    ''' <summary>The host asks before it closes the document: every tab must agree to close.</summary>
    Public Function CloseQuery() As Boolean
        ' ToList takes a copy of the pages, so CloseTab can remove tabs during the loop. The first
        ' refusal stops the loop, and the tabs before it have already gone through CloseTab.
        For Each page In Tabs.TabPages.Cast(Of TabPage).ToList
            If Not controller.CloseTab(page) Then Return False
        Next
        Return True
    End Function
End Class
