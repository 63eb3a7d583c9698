''' <summary>
''' The Temp Staff workspace, the Inspector of the host's "Temp Staff" document: a toolbar for the
''' week, saving, copying, bookings and the calendar, and one tab per view. On Load its Controller
''' becomes the document's DataObject, before any view is built.
''' </summary>
Public Class TempsMain
    Inherits Form

    Private ReadOnly Tabs As New TabControl With {.Name = "Tabs", .Dock = DockStyle.Fill}
    Private ReadOnly Tools As New ToolStrip With {.Name = "Tools"}
    Private ReadOnly calendarTools As New List(Of ToolStripItem)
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
        calendarTools.Add(AddButton("Month Back", Sub() controller.MoveCalendar(-1)))
        calendarTools.Add(AddButton("Month Forward", Sub() controller.MoveCalendar(1)))
        calendarTools.Add(AddButton("Delete Booking", Sub() controller.DeleteCalendarBooking()))
        CalendarButtons(False)
    End Sub

    Private Function AddButton(caption As String, action As Action) As ToolStripButton
        Dim b As New ToolStripButton(caption) With {.Name = caption.Replace(" ", "")}
        AddHandler b.Click, Sub() action()
        Tools.Items.Add(b)
        Return b
    End Function

    Private Sub TempsMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        controller = New Controller(Me, Tabs)
        RSObjectModel.Application.ActiveDocument.DataObject = controller
        controller.ShowTab("Week View", New PlanForm)
        controller.ShowTab("Availability", New OpAvailability)
        Tabs.SelectedIndex = 0
        AddHandler Tabs.SelectedIndexChanged, Sub() controller.TabShown()
    End Sub

    ''' <summary>The month and delete buttons act on open calendars only.</summary>
    Friend Sub CalendarButtons(enabled As Boolean)
        For Each b In calendarTools
            b.Enabled = enabled
        Next
    End Sub

    ''' <summary>The host asks before it closes the document: every tab must agree to close.</summary>
    Public Function CloseQuery() As Boolean
        For Each page In Tabs.TabPages.Cast(Of TabPage).ToList
            If Not controller.CloseTab(page) Then Return False
        Next
        Return True
    End Function
End Class
