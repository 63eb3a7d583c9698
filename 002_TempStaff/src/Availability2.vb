' Shows one contact's availability and bookings on a month calendar and lets the user edit them
' through a context menu and drag and drop, writing changes straight to the database with SQL.
' Each load queries the contact's Availability rows for the 42 days the calendar displays and
' merges them into the controller's data set. It then turns them into CalendarDay objects in Days,
' each holding Assignment entries, and ShowCalendar draws Days as calendar appointments. A mouse
' down records the clicked date and its day object, and the menu handlers, drag starts and booking
' deletion then act on those. Controller events drive refreshes and month changes, and
' CloseRequested unhooks them.
Imports RSDatasave2
Imports RSObjectModel
Imports Kobush.Windows.Forms
Public Class Availability2

    ''' <summary>
    ''' Load docks this calendar into Panel1, and CloseRequested disposes it.
    ''' </summary>
    Private WithEvents Calendar1 As New Calendar

    ''' <summary>
    ''' Date of the last pressed or dropped cell, which the menu actions, CancelBooking and
    ''' SplitAvailability act on; OnOpenContact resets it to today after each load.
    ''' </summary>
    Private currentCellDate As Date
    ''' <summary>
    ''' Scratch appointment that ShowCalendar reuses for each event it adds.
    ''' </summary>
    Private event1 As Appointment
    ''' <summary>
    ''' Maps designator text to appointment colour; a designator missing here, such as "Public
    ''' Holiday" from the menu, falls back to NiceColors.Color3 in ShowCalendar.
    ''' </summary>
    Private colours As New Hashtable
    'The first day of the calendar values
    Private calendarFirstDay As Date
    ''' <summary>
    ''' Set 41 days after calendarFirstDay, so the two bound the 42 days that are loaded; bookings
    ''' are clipped to this range.
    ''' </summary>
    Private calendarLastDay As Date
    ''' <summary>
    ''' Held as the first of the displayed month; navigation adds or subtracts whole months from it.
    ''' </summary>
    Private calendarDisplayDate As Date
    Private dsData As DataSet
    Private dvItems As DataView
    ''' <summary>
    ''' Stays Nothing with the parameterless constructor, in which case OnRefresh does nothing.
    ''' </summary>
    Private contactId As String = Nothing
    Private backDays As Integer = 60
    Private dragsize As Size
    ''' <summary>
    ''' Box around the mouse-down point; a drag starts only once the pointer leaves it, and it is
    ''' set to Empty after each drag so one press starts at most one drag.
    ''' </summary>
    Private DragRectangle As Rectangle

    Private currentCellText As String = ""    'current cell mouse left down drag text
    Private currentCellId As String = ""      'operative id for the current cell being dragged
    Private selectedDayObj As CalendarDay   'object created to represent the day in the calendar 
    ''' <summary>
    ''' Cache of contract details and working-day flags keyed by contract id; OnOpenContact does not
    ''' clear it, so it lasts until CloseRequested.
    ''' </summary>
    Private Contracts As New Dictionary(Of String, CalendarContract)
    ''' <summary>
    ''' One CalendarDay per date that has entries, rebuilt from the server on every load.
    ''' </summary>
    Private Days As List(Of CalendarDay) = New List(Of CalendarDay)
    Private controller As Controller

    Public Sub New()
        InitializeComponent()
        ' Startup must run in the constructor so the controller exists before Load hooks its
        ' events.
        Startup()
    End Sub

    Public Sub New(ByVal Id As String, ByVal name As String)
        InitializeComponent()
        ' The id is stored now and loaded in Load, once the calendar has a first visible cell.
        contactId = Id
        Me.Size = New Size(1000, 800)
        Me.Text = "Availability - " & name
        Startup()
    End Sub

    Public Sub CloseForm()
        ' The Boolean result of CloseRequested is discarded here.
        CloseRequested()
    End Sub
    Public Function CloseRequested() As Boolean

        ' The same five handlers that Load added are removed before the controller calls below, so
        ' a refresh raised by CalendarClosing or RefreshAvailability cannot reach this form after
        ' its calendar is disposed.
        RemoveHandler controller.RefreshAvailabilityCalendar, AddressOf OnRefresh
        RemoveHandler controller.CalendarDeleteCurrentContract, AddressOf OnDeleteBooking
        RemoveHandler controller.CalendarBack, AddressOf OnCalendarBack
        RemoveHandler controller.CalendarForward, AddressOf OnCalendarForward
        RemoveHandler controller.UpdateCalendar, AddressOf OnRefresh

        controller.CalendarClosing()
        controller.RefreshAvailability()

        controller = Nothing

        Calendar1.Dispose()
        Calendar1 = Nothing


        Panel1.Dispose()
        Days.Clear()
        Contracts.Clear()

        ' Always returns True, so a caller cannot use the result to keep the form open.
        Return True
    End Function

    Private Sub Availability2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Panel1.Controls.Add(Calendar1)
        Calendar1.DefaultCellStyle.SelectionBackColor = SystemColors.InactiveCaption
        Calendar1.Dock = DockStyle.Fill

        Calendar1.AllowDrop = True
        dragsize = SystemInformation.DragSize
        Calendar1.ContextMenuStrip = ContextMenuStrip1

        ' Formatting today as yyyy-MM-01 and parsing it back gives midnight on the first of the
        ' current month, so the grid opens on this month.
        Calendar1.CurrentDate = Date.Parse(Date.Today.ToString("yyyy-MM-01"))
        calendarDisplayDate = Calendar1.CurrentDate
        ' Needs the calendar already in the panel with CurrentDate set, because OnOpenContact
        ' reads FirstDisplayedCell to find the window start.
        OnOpenContact(contactId)
        ' OnRefresh serves both the refresh and update events; this list must stay in step with
        ' the RemoveHandler calls in CloseRequested.
        AddHandler controller.RefreshAvailabilityCalendar, AddressOf OnRefresh
        AddHandler controller.CalendarDeleteCurrentContract, AddressOf OnDeleteBooking
        AddHandler controller.CalendarBack, AddressOf OnCalendarBack
        AddHandler controller.CalendarForward, AddressOf OnCalendarForward
        AddHandler controller.UpdateCalendar, AddressOf OnRefresh

    End Sub
    Private Sub Startup()
        ' The CType throws if the active document's DataObject holds a type other than Controller.
        controller = CType(Application.ActiveDocument.DataObject, Controller)
        dsData = controller.TempDataSet
        ' Keys must match designator text exactly, because ShowCalendar looks up the raw text.
        colours.Add("Available", NiceColors.Color2)
        colours.Add("Booked", NiceColors.Color5)
        colours.Add("Unavailable", NiceColors.Color4)
        colours.Add("Sick", NiceColors.Color1)
        colours.Add("Holiday", NiceColors.Color6)
        colours.Add("Interview", NiceColors.Color8)
        colours.Add("Unknown", NiceColors.Color9)

        ' The half-day and night variants share the full-day colour.
        colours.Add("Available-AM", NiceColors.Color2)
        colours.Add("Available-PM", NiceColors.Color2)
        colours.Add("Available-NT", NiceColors.Color2)
    End Sub
    ''' <summary>
    ''' Rebuilds Days from the server for the current 42-day window; refreshes, month changes,
    ''' dropped bookings, and booking deletion and cancellation all end up here.
    ''' </summary>
    Private Sub OnOpenContact(ByVal Id As String)

        Try
            Cursor.Current = Cursors.WaitCursor

            contactId = Id
            ' Cleared before the merge so that rows from a previous contact or month do not
            ' remain.
            dsData.Tables("Availability").Clear()

            Days.Clear()
            ' The first visible cell can fall in the previous month; the window runs 42 days from
            ' it.
            Dim firstCell As DayCell = CType(Calendar1.Rows(Calendar1.FirstDisplayedCell.RowIndex).Cells(Calendar1.FirstDisplayedCell.ColumnIndex), Kobush.Windows.Forms.DayCell)

            currentCellDate = firstCell.StartTime
            calendarFirstDay = currentCellDate
            calendarLastDay = currentCellDate.AddDays(41)
            ' Picks rows whose id matches either ContactId or OperativeId and whose EndDate is
            ' either 2000-01-01, which ProcessBooking treats as open-ended, or on or after the
            ' first visible day; booking rows that start after the window are dropped later in
            ' ProcessBooking.
            Dim dt As DataTable = Application.DataService.DataServer.SQLQuery(String.Format("Select * From Availability Where (ContactId = '{0}' OR OperativeId ='{0}') AND (EndDate = '2000-01-01T00:00:00' OR EndDate >= '{1}T00:00:00')", SqlEscape(Id), calendarFirstDay.ToString("yyyy-MM-dd")))
            ' Accepting changes before and after the merge leaves the merged rows Unchanged, so
            ' the data set does not hold them as pending inserts.
            dt.AcceptChanges()
            dt.TableName = "Availability"
            dsData.Merge(dt)
            dsData.Tables("Availability").AcceptChanges()
            dt.Dispose()
            ' Because it is reset to today, menu actions taken before the next click act on
            ' today's date.
            currentCellDate = Date.Today

            ' With no rows, Populate is skipped and ShowCalendar clears the events of the previous
            ' load from the now empty Days list.
            If dsData.Tables("Availability").Rows.Count <> 0 Then

                Populate()
            Else
                ShowCalendar()
            End If
        Catch ex As System.Net.Sockets.SocketException
            MessageBox.Show("Data Service unavailable")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub OnRefresh()
        If Not String.IsNullOrEmpty(contactId) Then
            OnOpenContact(contactId)
        End If

    End Sub
    ''' <summary>
    ''' Rows lacking either date are skipped; booked rows spread into one entry per working day, and
    ''' other rows give one entry on their start date.
    ''' </summary>
    Private Sub Populate()
        Me.Calendar1.CalendarEvents.Clear()

        For Each dr As DataRow In dsData.Tables("Availability").Rows
            Dim designator As String
            If dr.IsNull("StartDate") Or dr.IsNull("EndDate") Then
                Continue For
            End If
            ' Lower-cased so that any casing of Booked counts as a booking; ShowCalendar and the
            ' drag code compare against "Booked" exactly, which is the text ProcessBooking always
            ' writes.
            designator = dr("Designator").ToString.ToLower
            Select Case designator
                Case "booked"
                    ' Column 0 is passed as the key that the Process methods look up again with
                    ' Rows.Find.
                    ProcessBooking(dr(0).ToString)
                Case Else
                    ' Rows with an empty designator are not shown.
                    If Not String.IsNullOrEmpty(dr("Designator").ToString) Then
                        ProcessNonBooking(dr(0).ToString)
                    End If

            End Select
        Next
        ShowCalendar()

    End Sub
    ''' <summary>
    ''' Spreads one booking row over the visible window. With D as the first visible day, a row from
    ''' D-5 to D+50 is clipped to D..D+41, a row with EndDate 2000-01-01 runs to D+41, and a row
    ''' starting at D+45 is skipped. Each date in range on which the contract works gets a Booked
    ''' assignment.
    ''' </summary>
    Private Sub ProcessBooking(ByVal AvailId As String)

        Dim dr As DataRow = dsData.Tables("Availability").Rows.Find(AvailId)
        If dr Is Nothing Then Exit Sub
        Dim contractDetails As CalendarContract = GetContractDetails(dr("ContractId").ToString)
        ' A contract with no Contracts2 row hides the whole booking.
        If contractDetails Is Nothing Then Exit Sub

        Dim startDate As Date = Date.MinValue
        Dim endDate As Date = Date.MinValue

        'is the start date before the first day of the calendar days?
        If CType(dr("StartDate"), Date).Date < calendarFirstDay.Date Then
            startDate = calendarFirstDay.Date
        Else
            If CType(dr("StartDate"), Date).Date > calendarLastDay.Date Then
                Exit Sub
            Else
                startDate = CType(dr("StartDate"), Date).Date
            End If
        End If

        ' An EndDate of 2000-01-01 is treated as having no end, so the booking runs to the last
        ' visible day.
        If CType(dr("EndDate"), Date).Date = Date.Parse("2000-01-01").Date Then
            endDate = calendarLastDay
        Else
            If CType(dr("EndDate"), Date).Date <= calendarLastDay.Date Then
                endDate = CType(dr("EndDate"), Date).Date
            Else
                endDate = calendarLastDay
            End If
        End If

        'cater for the start date being after the end date. Not likely to happen, but just in case

        Dim i As Date = startDate
        Dim assigned As Assignment
        ' When the start falls after the end, the loop does not run and nothing is added.
        While i.Date <= endDate.Date
            ' DayOfWeek converts to 0 for Sunday through 6 for Saturday, the same order
            ' GetContractDetails uses when it fills the contract flags.
            If Not IsWorkingDay(dr("ContractId").ToString, i.DayOfWeek) Then
                i = i.AddDays(1)
            Else
                ' The date is passed without its time part, so GetDayObj's exact comparison
                ' returns the same object when several bookings fall on one day.
                Dim dayobj As CalendarDay = GetDayObj(i.Date)
                assigned = New Assignment
                assigned.Assignation = "Booked"
                assigned.AvailabilityId = AvailId
                assigned.ContractId = dr("ContractId").ToString
                assigned.CompanyName = contractDetails.CompanyName
                assigned.CompanyId = dr("CompanyId").ToString
                assigned.ContactId = dr("ContactId").ToString
                assigned.WorkingDay = True
                dayobj.Availabilities.Add(assigned)
                i = i.AddDays(1)
            End If
        End While

    End Sub


    ''' <summary>
    ''' Handles a booking dropped on another day. The contract's EndDate becomes the drop date, the
    ''' non-booked entries on that day are deleted, and a one-day Booked row for the drop date is
    ''' inserted with the contract and company ids from the drag payload.
    ''' </summary>
    Private Sub ChangeBookingEndDate(endDate As Date, availId As String, contractId As String, companyId As String)
        '1. update contract record for contractId with endDate
        '2. Insert availability record for conctactId with startDate and endDate as date entered

        '1
        Dim sql As String = "Update Contracts2 Set EndDate = '{0}T00:00:00' Where ContractId = '{1}'"
        Cursor.Current = Cursors.WaitCursor
        Try
            Application.DataService.Datasave.SQLNonQuery(String.Format(sql, endDate.ToString("yyyy-MM-dd"), SqlEscape(contractId)))
            ' Here currentCellDate holds the drop date, which Calendar1_DragDrop sets just before
            ' the call.
            Dim day As CalendarDay = GetDayObj(currentCellDate)
            ClearSelected(day, endDate)

            ' The inserted row gets a fresh key from the factory rather than the dragged row's id.
            Dim id As String = Application.Factory.GetStringKey()
            Dim ins As String = "Insert Into Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate,EndDate,AllocatedTo, ContractId, CompanyId) Values('{0}', '{1}','Booked','{2}','{2}','{1}','{1}',2,'{3}','{4}')"
            Application.DataService.Datasave.SQLNonQuery(String.Format(ins, SqlEscape(id), endDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture), SqlEscape(contactId), SqlEscape(contractId), SqlEscape(companyId)))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Function IsWorkingDay(ByVal contractId As String, ByVal dayNo As Integer) As Boolean
        ' A contract missing from the cache counts as working every day; ProcessBooking fills the
        ' cache through GetContractDetails before it asks.
        If Not Contracts.ContainsKey(contractId) Then
            Return True
        End If

        Return Contracts(contractId)(dayNo)
    End Function


    ''' <summary>
    ''' A non-booked row covers only its StartDate; EndDate is not read here, and the assignment
    ''' carries no contract or company.
    ''' </summary>
    Private Sub ProcessNonBooking(ByVal AvailId As String)
        'AvailId is unique for each singl p/b day
        Dim assigned As New Assignment
        Dim dr As DataRow = dsData.Tables("Availability").Rows.Find(AvailId)
        If dr Is Nothing Then Exit Sub
        assigned.AvailabilityId = AvailId
        assigned.Assignation = dr("Designator").ToString
        assigned.WorkingDay = False
        ' StartDate is passed with any time part intact, and GetDayObj matches on the full value.
        Dim dayobj As CalendarDay = GetDayObj(CType(dr("StartDate"), Date))
        dayobj.Availabilities.Add(assigned)

    End Sub

    ''' <summary>
    ''' Linear search over Days comparing full date-time values, so a date carrying a time part gets
    ''' its own object; a missing date gets a new CalendarDay appended, so callers always receive a
    ''' day they can add to.
    ''' </summary>
    Private Function GetDayObj(ByVal dt As Date) As CalendarDay
        For Each day As CalendarDay In Days
            If Date.Equals(day.DayDate, dt) Then
                Return day
            End If
        Next
        Dim newDay As CalendarDay = Nothing
        newDay = New CalendarDay
        newDay.DayDate = dt
        Days.Add(newDay)

        Return newDay
    End Function

    ''' <summary>
    ''' Get od, add to collection and return CalendarContract object used to display company name in calendar
    ''' </summary>
    ''' <param name="contractId">Contract Id</param>
    ''' <returns>Calendar contract object</returns>
    ''' <remarks></remarks>
    Private Function GetContractDetails(ByVal contractId As String) As CalendarContract
        ' A found contract is cached for the life of the form; a null table or a missing row
        ' returns Nothing without caching, so the query repeats for each booking row on that
        ' contract.
        Dim sql As String = "Select ContractId,CompanyName, CompanyId, WorkMon, WorkTue, WorkWed, WorkThu, WorkFri,WorkSat, WorkSun From Contracts2 Where ContractId = '{0}' "
        If Contracts.ContainsKey(contractId) Then
            Return Contracts(contractId)
        Else
            Dim conDetails As New CalendarContract

            Dim dt As DataTable = Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(contractId)))

            If dt Is Nothing Then
                Return Nothing
            End If
            If dt.Rows.Count = 0 Then
                Return Nothing
            End If
            conDetails.CompanyId = dt.Rows(0).Item("CompanyId").ToString
            conDetails.CompanyName = dt.Rows(0).Item("CompanyName").ToString
            conDetails.ContractId = dt.Rows(0).Item("ContractId").ToString()
            ' Index 0 is Sunday, to match DayOfWeek; each flag is converted from the column's
            ' string form, and a value that does not convert to Boolean makes the CType throw.
            conDetails(0) = CType(dt.Rows(0).Item("WorkSun").ToString, Boolean) 'SUNDAY
            conDetails(1) = CType(dt.Rows(0).Item("WorkMon").ToString, Boolean)
            conDetails(2) = CType(dt.Rows(0).Item("WorkTue").ToString, Boolean)
            conDetails(3) = CType(dt.Rows(0).Item("WorkWed").ToString, Boolean)
            conDetails(4) = CType(dt.Rows(0).Item("WorkThu").ToString, Boolean)
            conDetails(5) = CType(dt.Rows(0).Item("WorkFri").ToString, Boolean)
            conDetails(6) = CType(dt.Rows(0).Item("WorkSat").ToString, Boolean)

            Contracts.Add(contractId, conDetails)
            Return conDetails
        End If

    End Function
    ''' <summary>
    ''' Rebuilds every appointment from Days. Each assignment gives one appointment on its day,
    ''' coloured by designator. Each Booked assignment also gives a second appointment showing the
    ''' company name in NiceColors.Color0, and both carry the availability id.
    ''' </summary>
    Private Sub ShowCalendar()
        Me.Calendar1.CalendarEvents.Clear()

        For Each dayObj As CalendarDay In Days
            If dayObj.Availabilities.Count > 0 Then
                For Each assigned As Assignment In dayObj.Availabilities
                    event1 = New Appointment
                    event1.StartTime = dayObj.DayDate
                    event1.EndTime = dayObj.DayDate

                    event1.Id = assigned.AvailabilityId
                    event1.Text = assigned.Assignation
                    If colours.ContainsKey(event1.Text) Then
                        event1.BackColor = CType(colours(event1.Text), Color)
                    Else
                        event1.BackColor = NiceColors.Color3
                    End If
                    Me.Calendar1.CalendarEvents.Add(event1)

                    'Add booking
                    If assigned.Assignation = "Booked" Then
                        event1 = New Appointment
                        event1.StartTime = dayObj.DayDate
                        event1.EndTime = dayObj.DayDate
                        event1.Id = assigned.AvailabilityId
                        event1.Text = assigned.CompanyName
                        event1.BackColor = NiceColors.Color0
                        Me.Calendar1.CalendarEvents.Add(event1)
                    End If

                Next
            End If
        Next

        Calendar1.Refresh()
    End Sub

    Private Sub Calendar1_CellMouseDown(sender As Object, e As MouseEventArgs) Handles Calendar1.MouseDown
        ' A press outside a cell returns early and leaves the previous selection in place.
        Dim hti As DataGridView.HitTestInfo = Calendar1.HitTest(e.X, e.Y)
        If hti.Type <> DataGridViewHitTestType.Cell Then Exit Sub

        Dim clickedCell As DayCell = CType(Calendar1.Rows(hti.RowIndex).Cells(hti.ColumnIndex), Kobush.Windows.Forms.DayCell)
        currentCellDate = clickedCell.StartTime

        'find the calendaar day obj corresponding to this date
        Dim selDay As CalendarDay = Nothing
        For Each day As CalendarDay In Days
            If Date.Equals(day.DayDate, currentCellDate) Then
                selDay = day
                Exit For
            End If
        Next
        ' A day with no entries clears the selection, so dragging from it does nothing and the
        ' menu actions pass Nothing to MakeAssignment.
        If selDay Is Nothing Then
            selectedDayObj = Nothing
            Exit Sub
        End If


        selectedDayObj = selDay 'the day obj to be dragged

        DragRectangle = Rectangle.Empty
        ' Centred on the press point: for a 4 by 4 drag size, a press at (100, 50) gives a box
        ' starting at (98, 48).
        DragRectangle = New Rectangle(New Point((e.X - dragsize.Width / 2),
                                                        (e.Y - dragsize.Height / 2)), dragsize)

    End Sub


    Private Sub Calendar1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Calendar1.DragDrop
        Dim cal As Kobush.Windows.Forms.Calendar = CType(sender, Kobush.Windows.Forms.Calendar)
        ' Control.MousePosition is in screen coordinates, so it is converted to the calendar's
        ' client space before the hit test.
        Dim pt As Point = Control.MousePosition
        Dim hti As DataGridView.HitTestInfo = cal.HitTest(Calendar1.PointToClient(pt).X, Calendar1.PointToClient(pt).Y)
        If hti.Type <> DataGridViewHitTestType.Cell Then Exit Sub
        Dim dataObj As DataObject = CType(e.Data, DataObject)
        If dataObj.GetDataPresent(DataFormats.CommaSeparatedValue, False) Then
            ' The payload is split on commas: field 0 picks the action, and the remaining fields
            ' carry its data.
            Dim dataText() As String = dataObj.GetData(DataFormats.CommaSeparatedValue, False).split(",")
            Dim dropCell As DayCell = CType(Calendar1.Rows(hti.RowIndex).Cells(hti.ColumnIndex), Kobush.Windows.Forms.DayCell)
            currentCellDate = dropCell.StartTime
            Dim dayObj As CalendarDay = GetDayObj(currentCellDate)

            Select Case dataText(0)
                Case "7"
                    ' A designator dragged from another day is copied here and replaces this day's
                    ' non-booked entries.
                    MakeAssignment(dayObj, dataText(1), currentCellDate)

                Case "22"   'retain the company information for the booking on BOTH contractIds
                    ChangeBookingEndDate(currentCellDate, dataText(1), dataText(2), dataText(3))
                    ' The reload redraws the calendar, so the ShowCalendar call below is skipped.
                    OnOpenContact(contactId)
                    Exit Sub
            End Select

        End If

        ShowCalendar()

    End Sub


    Private Sub Calendar1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Calendar1.DragEnter
        ' Every drag is accepted as a copy; DragDrop ignores payloads without CSV data.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub Calendar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calendar1.MouseMove
        Dim Text As String = Nothing
        Dim dataObj As DataObject
        If selectedDayObj Is Nothing Then Exit Sub

        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then

            ' A drag starts only after a mouse down in a cell with entries has set the rectangle
            ' and the pointer has left it.
            If DragRectangle <> Rectangle.Empty And Not DragRectangle.Contains(e.X, e.Y) Then

                Try
                    ' A Booked entry takes priority: if the day has one, its availability,
                    ' contract and company ids are sent under code 22 and nothing else is dragged;
                    ' otherwise the first non-booked designator is sent under code 7.
                    For Each assign As Assignment In selectedDayObj.Availabilities
                        If String.Equals(assign.Assignation, "Booked") Then
                            dataObj = New DataObject(DataFormats.CommaSeparatedValue, "22," & assign.AvailabilityId & "," & assign.ContractId & "," & assign.CompanyId)
                            ' DoDragDrop blocks until the drop completes, so the drop handler has
                            ' already run when the rectangle is cleared.
                            Calendar1.DoDragDrop(dataObj, DragDropEffects.Copy)
                            DragRectangle = Rectangle.Empty
                            Exit Sub
                        End If
                    Next
                    For Each assign As Assignment In selectedDayObj.Availabilities
                        If Not String.Equals(assign.Assignation, "Booked") Then
                            Text = assign.Assignation
                            Exit For
                        End If
                    Next
                    If String.IsNullOrEmpty(Text) Then
                        Exit Sub
                    End If

                    dataObj = New DataObject(DataFormats.CommaSeparatedValue, "7," & Text)
                    Calendar1.DoDragDrop(dataObj, DragDropEffects.Copy)
                    DragRectangle = Rectangle.Empty
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)

                End Try

            End If


        End If

    End Sub


    'if cellDay has availabilities which are not "booked" delete all of them and replace with text from param
    Private Sub MakeAssignment(ByRef day As CalendarDay, ByVal text As String, ByVal dt As Date)
        Dim dayObj As CalendarDay = day
        ' With no day object, a new one is added to Days for the date without its time part.
        If dayObj Is Nothing Then
            dayObj = New CalendarDay
            dayObj.DayDate = dt.Date
            Days.Add(dayObj)
        Else
            If day.Availabilities.Count > 0 Then
                ' Deletions are gathered in a separate list because removing from Availabilities
                ' inside the For Each would throw.
                Dim delList As New List(Of Assignment)
                For Each assigned As Assignment In day.Availabilities
                    If Not String.Equals(assigned.Assignation, "Booked") Then
                        DeleteAvailabilityRecord(assigned.AvailabilityId, "")
                        delList.Add(assigned)
                    End If
                Next
                For Each assign As Assignment In delList
                    day.Availabilities.Remove(assign)

                Next
            End If
        End If

        Dim id As String = Application.Factory.GetStringKey()
        ' Writes a single-day row: DateAvailable, StartDate and EndDate all take the same date,
        ' and ContactId and OperativeId both take the form's contact.
        Dim ins As String = "Insert Into Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate,EndDate,AllocatedTo) Values('{0}', '{1}','{2}','{3}','{3}','{1}','{1}',0)"
        Application.DataService.Datasave.SQLNonQuery(String.Format(ins, SqlEscape(id), dt.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture), SqlEscape(text), SqlEscape(contactId)))
        Dim newAssignment As New Assignment
        newAssignment.Assignation = text
        newAssignment.AvailabilityId = id
        ' The entry is appended locally instead of reloading, so it shows without another query.
        dayObj.Availabilities.Add(newAssignment)


        ShowCalendar()
    End Sub

    Private Sub DeleteBooking(ByRef day As CalendarDay)
        ' Each Booked entry on the day is confirmed separately, and any answer other than No goes
        ' ahead.
        If day Is Nothing Then Exit Sub
        'one check to be carried out - is this a booking?
        If day.Availabilities.Count = 0 Then Exit Sub
        Dim delList As New List(Of Assignment)
        For Each booking As Assignment In day.Availabilities
            If String.Equals(booking.Assignation, "Booked") Then
                If MessageBox.Show("Are you sure want to DELETE the booking for " & booking.CompanyName & " ?", "Delete Booking", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.No Then
                    ' Time register and rate rows are deleted first, then the contract, then the
                    ' booking's availability row and every availability row for that contract.
                    DeleteTimeAndRateRecords(booking.ContractId)
                    DeleteBookingOnServer(booking.ContractId)
                    DeleteAvailabilityRecord(booking.AvailabilityId, booking.ContractId)
                    delList.Add(booking)
                End If

            End If
        Next
        If delList.Count > 0 Then
            For Each assign As Assignment In delList
                day.Availabilities.Remove(assign)
            Next
        End If

        ' The reload rebuilds Days from the server, replacing the local removals above.
        OnOpenContact(contactId)
    End Sub
    Private Sub DeleteBookingOnServer(ByVal contractId As String)
        Dim contractSQL As String = "Delete From Contracts2 Where ContractId='{0}'"
        Dim rateInstanceSQL As String = "Delete From RateInstances Where ContractId='{0}'"
        ' Errors are shown in a message box and not rethrown, so DeleteBooking continues with its
        ' next step after a failure.
        Try
            Cursor.Current = Cursors.WaitCursor
            Application.DataService.Datasave.SQLNonQuery(String.Format(contractSQL, SqlEscape(contractId)))
            Application.DataService.Datasave.SQLNonQuery(String.Format(rateInstanceSQL, SqlEscape(contractId)))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub DeleteAvailabilityRecord(ByVal availId As String, ByVal contractId As String)
        Dim avSql As String = "Delete From Availability Where AvailabilityId = '{0}'"
        Dim avSql2 As String = "Delete From Availability Where ContractId = '{0}'" 'for deleting non-booked postings between start date and end date
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The availId row is always deleted; a non-empty contractId also removes every
            ' availability row tied to that contract, while callers clearing single entries pass
            ' an empty string.
            Application.DataService.Datasave.SQLNonQuery(String.Format(avSql, SqlEscape(availId)))
            If Not String.IsNullOrEmpty(contractId) Then
                Application.DataService.Datasave.SQLNonQuery(String.Format(avSql2, SqlEscape(contractId)))
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub DeleteTimeAndRateRecords(ByVal contractid As String)
        Dim ratesSql As String = "Delete From RateInstances Where ContractId='{0}'"
        Dim enteredSql As String = "Delete From TimeRegister Where ContractId='{0}'"
        ' Follows the same pattern as the other delete helpers: a failure shows a message and the
        ' caller continues.
        Try
            Cursor.Current = Cursors.WaitCursor
            Application.DataService.Datasave.SQLNonQuery(String.Format(ratesSql, SqlEscape(contractid)))
            Application.DataService.Datasave.SQLNonQuery(String.Format(enteredSql, SqlEscape(contractid)))

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Takes the clicked day out of each booking on the selected day by editing the booking's row
    ''' on the server. With C as the clicked date, a row from C to C is deleted, a row ending on C
    ''' then ends on C-1, a row starting on C then starts on C+1, and a row from C-3 to C+5 becomes
    ''' C-3..C-1 plus a new row C+1..C+5.
    ''' </summary>
    Private Sub CancelBooking(ByVal day As CalendarDay)

        Dim avSql As String = "Select StartDate, EndDate From Availability Where AvailabilityId='{0}'"
        Dim endateSql As String = "Update Availability Set EndDate='{0}T00:00:00' Where AvailabilityId='{1}'"
        Dim sdateSql As String = "Update Availability Set StartDate='{0}T00:00:00' Where AvailabilityId='{1}'"

        Try
            Cursor.Current = Cursors.WaitCursor
            For Each booking As Assignment In day.Availabilities

                If String.Equals(booking.Assignation, "Booked") Then
                    Dim dt As DataTable = Application.DataService.DataServer.SQLQuery(String.Format(avSql, SqlEscape(booking.AvailabilityId)))
                    ' If a booking's row is already gone from the server, the whole method ends
                    ' and skips any further bookings on the day.
                    If dt.Rows.Count = 0 Then Exit Sub
                    Dim dr As DataRow = dt.Rows(0)
                    ' The comparisons use full date-time values; dates are written with T00:00:00,
                    ' so they match midnight cell dates.
                    If Date.Equals(CType(dr("StartDate"), Date), CType(dr("EndDate"), Date)) Then
                        DeleteAvailabilityRecord(booking.AvailabilityId, "")
                    Else
                        If Date.Equals(CType(dr("EndDate"), Date), currentCellDate) Then
                            Application.DataService.Datasave.SQLNonQuery(String.Format(endateSql, currentCellDate.AddDays(-1).ToString("yyyy-MM-dd"), SqlEscape(booking.AvailabilityId)))
                        Else
                            If Date.Equals(CType(dr("StartDate"), Date), currentCellDate) Then
                                Application.DataService.Datasave.SQLNonQuery(String.Format(sdateSql, currentCellDate.AddDays(1).ToString("yyyy-MM-dd"), SqlEscape(booking.AvailabilityId)))
                            Else
                                SplitAvailability(booking, CType(dr("EndDate"), Date))
                            End If
                        End If
                    End If
                    ' The contact is reloaded after each booking is handled.
                    OnOpenContact(contactId)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)

        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Sub
    Private Sub SplitAvailability(ByRef assigned As Assignment, ByVal endDate As Date)
        'endDate is the end date on the booking which had a period of availability between time now and the end of the booking

        Dim endSql As String = "Update Availability Set EndDate='{0}T00:00:00' Where AvailabilityId='{1}'"
        'change the end date of the current availability posting to the day before current calendar day is clicked
        Application.DataService.Datasave.SQLNonQuery(String.Format(endSql, currentCellDate.AddDays(-1).ToString("yyyy-MM-dd"), SqlEscape(assigned.AvailabilityId)))

        'rewrite the existing booking with end date to the previous end date
        Dim id As String = Application.Factory.GetStringKey()
        ' Placeholder 5 fills StartDate with the day after the clicked date, while DateAvailable
        ' and EndDate take the original end date; the contract and company come from the
        ' assignment, so the second part stays on the same contract.
        Dim insSql As String = "Insert Into Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate,EndDate,AllocatedTo, ContractId, CompanyId) Values('{0}', '{1}','Booked','{2}','{2}','{5}','{1}',2,'{3}','{4}')"
        Application.DataService.Datasave.SQLNonQuery(String.Format(insSql,
                                                    SqlEscape(id), endDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture),
                                                    SqlEscape(contactId),
                                                    SqlEscape(assigned.ContractId),
                                                    SqlEscape(assigned.CompanyId),
                                                    currentCellDate.AddDays(1).ToString("yyyy-MM-dd")))


    End Sub
    Private Sub OnCalendarForward()
        'back  and forward buttons will not be added to these forms (not yet anyway)

        calendarDisplayDate = calendarDisplayDate.AddMonths(1)
        ' SetDate snaps the date to the month start and reloads the window.
        SetDate(calendarDisplayDate)

    End Sub

    Private Sub OnCalendarBack()
        calendarDisplayDate = calendarDisplayDate.AddMonths(-1)
        SetDate(calendarDisplayDate)
    End Sub

    Private Sub OnDeleteBooking()
        ' Reached through the controller's delete event, and needs an earlier mouse down on a day
        ' with entries.
        If selectedDayObj Is Nothing Then Exit Sub

        DeleteBooking(selectedDayObj)
    End Sub
    ''' <summary>
    ''' Deletes each non-booked entry on the day from the server and from Availabilities, leaving
    ''' bookings in place.
    ''' </summary>
    Private Sub ClearSelected(ByRef day As CalendarDay, ByVal dt As Date)
        If day Is Nothing Then Exit Sub
        If day.Availabilities.Count = 0 Then Exit Sub

        Dim delList As New List(Of Assignment)
        'Prior to calling this: Check is selectedDayObj is nothing then if not start this
        For Each assigned As Assignment In day.Availabilities
            If Not String.Equals(assigned.Assignation, "Booked") Then
                'delete this record in the database and remove from day.Availabilities
                DeleteAvailabilityRecord(assigned.AvailabilityId, "")
                delList.Add(assigned)
            End If
        Next
        If delList.Count > 0 Then
            For Each assign As Assignment In delList
                day.Availabilities.Remove(assign)
            Next
        End If
        ShowCalendar() 'Redraw calendar
    End Sub

    Private Sub SetDate(dt As Date)
        ' Snaps to the first of the month so the grid starts on that month; the reload then
        ' recomputes the 42-day window from the new first visible cell.
        calendarDisplayDate = Date.Parse(dt.ToString("yyyy-MM-01"))
        Calendar1.CurrentDate = calendarDisplayDate
        OnOpenContact(contactId)
    End Sub

    Private Sub ClearSelectedDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearSelectedDayToolStripMenuItem.Click
        ClearSelected(selectedDayObj, currentCellDate)
    End Sub

    ''' <summary>
    ''' Each designator item replaces the selected day's non-booked entries with its own text on
    ''' currentCellDate.
    ''' </summary>
    Private Sub AvailableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Available", currentCellDate)
    End Sub
    Private Sub AvailableAMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableAMToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Available-AM", currentCellDate)
    End Sub
    Private Sub AvailablePMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailablePMToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Available-PM", currentCellDate)
    End Sub
    Private Sub AvailableNTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableNTToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Available-NT", currentCellDate)
    End Sub

    Private Sub UnavailableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnavailableToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Unavailable", currentCellDate)
    End Sub

    Private Sub PublicHolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PublicHolidayToolStripMenuItem.Click
        ' "Public Holiday" has no entry in colours, so it shows in the fallback colour.
        MakeAssignment(selectedDayObj, "Public Holiday", currentCellDate)
    End Sub
    Private Sub HolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HolidayToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Holiday", currentCellDate)
    End Sub

    Private Sub SickToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SickToolStripMenuItem.Click
        MakeAssignment(selectedDayObj, "Sick", currentCellDate)
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs)
        ClearSelected(selectedDayObj, currentCellDate)
    End Sub

    ''' <summary>
    ''' Removes the whole contract and its records, unlike the cancel item below, which takes only
    ''' the clicked day out of a booking.
    ''' </summary>
    Private Sub DeleteBookingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteBookingToolStripMenuItem.Click
        DeleteBooking(selectedDayObj)
    End Sub

    Private Sub CancelBookingOnSelectedDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelBookingOnSelectedDayToolStripMenuItem.Click
        CancelBooking(selectedDayObj)
    End Sub

    'Doubles single quotes so a value can be placed inside a quoted SQL literal
    Private Shared Function SqlEscape(ByVal value As String) As String
        ' Nothing passes through, and String.Format then writes an empty value between the quotes.
        If value Is Nothing Then Return Nothing
        Return value.Replace("'", "''")
    End Function

End Class
