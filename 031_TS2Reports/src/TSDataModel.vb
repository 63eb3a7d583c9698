' Loads contract bookings for a date period and team into a bound list, then works out worked-day
' counts and margins for reporting. Callers set StartDate, EndDate and Team, then call GetData.
' GetData builds BookingObj entries from a joined query, then GetAvailability adds Days and
' TotalDays from the Availability table. In all-bookings mode, a trailing summary row of
' day-weighted margins is also appended. GetTotals computes the same weighted figures on demand
' from whatever the list holds. The other getters run their own period queries and return raw
' tables, or Nothing after showing the error.
Imports RSObjectModel

Public Class TSDataModel
    Private user As String
    ''' <summary>
    ''' A BindingList, so controls bound to it see each Clear and Add made by GetData. BookingsList
    ''' hands out this same instance.
    ''' </summary>
    Private bookingsList1 As New System.ComponentModel.BindingList(Of BookingObj)()
    ''' <summary>
    ''' Usernames loaded once in the constructor. GetData with ownerType 1 keeps only bookings whose
    ''' owner appears here.
    ''' </summary>
    Private resourcers As New List(Of String)
    ''' <summary>
    ''' Report period. Both must be set before any query method runs, because an unset Date is
    ''' Date.MinValue and is formatted straight into the SQL.
    ''' </summary>
    Private _StartDate As Date
    Private _EndDate As Date
    Private _Team As String
    ''' <summary>
    ''' WHERE tail for bookings that overlap the period. A booking qualifies if it started on or
    ''' before the end date and either is open-ended (null, or 2000-01-01 treated the same way) or
    ''' ends on or after the start date. Placeholders are {0} end date, {1} start date and {2}
    ''' team-name prefix for LIKE. Rows lacking either rate are excluded.
    ''' </summary>
    Private allBookings As String = "(Contracts2.StartDate <= '{0}T23:59:59') AND (EndDate = '2000-01-01' OR EndDate is Null OR EndDate >= '{1}T00:00:00') AND (Teams.TeamName like '{2}%') AND (Contracts2.PayRate is not null) AND (Contracts2.ChargeRate is not null) Order By Contracts2.Username, StartDate"
    ''' <summary>
    ''' WHERE tail for bookings registered inside the period, or whose CurrentWeekend falls inside
    ''' it. The placeholder order is the same as allBookings.
    ''' </summary>
    Private newBookings As String = "((Contracts2.RegDate >= '{1}T00:00:00' AND Contracts2.RegDate <= '{0}T23:59:59') OR (Contracts2.CurrentWeekend >= '{1}T00:00:00' AND Contracts2.CurrentWeekend <= '{0}T23:59:59')) AND (Teams.TeamName like '{2}%') AND (Contracts2.PayRate is not null) AND (Contracts2.ChargeRate is not null) Order By Contracts2.Username, StartDate"
    ''' <summary>
    ''' Same date test as newBookings, but without the team filter or ordering, so only {0} and {1}
    ''' are used.
    ''' </summary>
    Private newBookingsOwners As String = "((Contracts2.RegDate >= '{1}T00:00:00' AND Contracts2.RegDate <= '{0}T23:59:59') OR (Contracts2.CurrentWeekend >= '{1}T00:00:00' AND Contracts2.CurrentWeekend <= '{0}T23:59:59')) AND (Contracts2.PayRate is not null) AND (Contracts2.ChargeRate is not null)"

    Public Sub New()
        ' Each matching Settings row adds its StrValue1 as text, and duplicates are kept. If no
        ' row matches, the list stays empty and ownerType 1 then drops every booking.
        For Each r In CType(Application.CustomTables, DataSet).Tables("Settings").Select("Id=260")
            resourcers.Add(r("StrValue1").ToString)
        Next
    End Sub
    Public ReadOnly Property BookingsList() As System.ComponentModel.BindingList(Of BookingObj)
        Get
            Return Me.bookingsList1
        End Get

    End Property
    Public ReadOnly Property ResourcersList() As List(Of String)
        Get
            Return Me.resourcers
        End Get

    End Property

    Property StartDate() As Date
        Get
            Return Me._StartDate
        End Get
        Set(ByVal Value As Date)
            Me._StartDate = Value
        End Set
    End Property
    Property EndDate() As Date
        Get
            Return Me._EndDate
        End Get
        Set(ByVal Value As Date)
            Me._EndDate = Value
        End Set
    End Property
    Property Team() As String
        Get
            Return _Team
        End Get
        Set(value As String)
            _Team = value
        End Set
    End Property
    ''' <summary>
    ''' bookType 0 uses allBookings and appends a summary row; any other value uses newBookings and
    ''' sets CandidateOwner. ownerType 0 reports the row's Username as Consultant. Any other
    ''' ownerType reports the operative's owner instead, and ownerType 1 also filters by
    ''' ResourcersList.
    ''' </summary>
    Public Sub GetData(ByVal bookType As Integer, ownerType As Integer)
        Dim ds As DataTable
        ' The join ends in "Where " so one of the criteria strings can be appended directly.
        Dim query1 As String = "Select Contracts2.*,Teams.TeamName,Contacts.DisplayName as Operative, Contacts.Username 
                                        FROM Teams INNER JOIN Users ON Teams.TeamId = Users.TeamId 
                                                   INNER JOIN Contracts2 
                                                   INNER JOIN Contacts ON Contracts2.OperativeId = Contacts.ContactId ON Users.UserName = Contracts2.UserName 
                                                   Where "
        Dim query2 As String = "UPDATE Contracts2 SET Sector = Companies.Sector FROM Contracts2 INNER JOIN  Companies ON Contracts2.CompanyId = Companies.CompanyId"
        Dim criteria As String

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Cleared first, so a failed or empty run leaves an empty list rather than the
            ' previous results.
            bookingsList1.Clear()
            ' Copies each company's Sector onto its Contracts2 rows before reading, so the Sector
            ' read below reflects Companies at the time of the run.
            Call Application.DataService.Datasave.SQLNonQuery(query2)
            If bookType = 0 Then
                criteria = allBookings
            Else
                criteria = newBookings
            End If
            ' EndDate fills {0} and StartDate fills {1}, matching the criteria strings. Single
            ' quotes in the team are doubled so the name stays inside its LIKE literal. A Nothing
            ' Team throws here and lands in the catch below.
            ds = Application.DataService.DataServer.SQLQuery(String.Format(query1 & criteria, EndDate.ToString("yyyy-MM-dd"), StartDate.ToString("yyyy-MM-dd"), Team.Trim.Replace("'", "''")))
            ' An empty result leaves the list empty and skips both GetAvailability and the summary
            ' row. Finally still restores the cursor.
            If ds.Rows.Count = 0 Then Exit Sub
            If bookType = 1 Then
                Dim q3 As String = "SELECT Contracts2.OperativeId, Contacts.UserName FROM Contracts2 INNER JOIN Contacts ON Contracts2.OperativeId = Contacts.ContactId Where "
                Application.DataService.DataServer.SQLQuery(String.Format(q3 & newBookingsOwners, EndDate.ToString("yyyy-MM-dd"), StartDate.ToString("yyyy-MM-dd")))
            End If

            Dim b As BookingObj
            Dim owner As String = String.Empty
            For Each dr As DataRow In ds.Rows
                b = New BookingObj()
                ' One lookup per row fetches the Username of the Contacts record for OperativeId.
                ' It drives the ownerType filter and becomes Consultant or CandidateOwner.
                owner = Application.DataService.DataServer.GetItem("Contacts", dr("OperativeId").ToString, "Username")
                ' ownerType 1 keeps only owners found in ResourcersList; every other ownerType
                ' keeps the row.
                If (ownerType = 1 AndAlso resourcers.Contains(owner)) OrElse ownerType <> 1 Then
                    b.ContractId = dr("ContractId").ToString
                    If ownerType = 0 Then
                        b.Consultant = dr("Username").ToString
                    Else
                        b.Consultant = owner
                    End If
                    b.Team = dr("TeamName").ToString
                    b.Operative = dr("Operative").ToString
                    If bookType = 1 Then
                        b.CandidateOwner = owner
                    End If
                    b.Role = dr("Description").ToString
                    b.Company = dr("CompanyName").ToString
                    b.Sector = dr("Sector").ToString
                    ' The nested checks drop a row entirely if StartDate, EndDate, ChargeRate or
                    ' PayRate is null. Open-ended bookings that allBookings matches with a null
                    ' EndDate therefore never reach the list.
                    If dr.IsNull("StartDate") = False Then
                        b.StartDate = dr("StartDate")
                        If dr.IsNull("EndDate") = False Then
                            b.EndDate = dr("endDate")
                            If dr.IsNull("ChargeRate") = False Then
                                b.ChargeRate = dr("ChargeRate")
                                If dr.IsNull("PayRate") = False Then
                                    b.PayRate = dr("PayRate")
                                    b.Margin = b.ChargeRate - b.PayRate
                                    ' TrueMargin is Margin less 25 percent of itself: ChargeRate
                                    ' 20 and PayRate 12 give Margin 8 and TrueMargin 6.
                                    b.TrueMargin = b.Margin - (b.Margin * 25.0 / 100)
                                    b.Shift = dr("Shift").ToString
                                    If dr.IsNull("PayPlan") Then
                                        ' A null PayPlan becomes 1, which lets GetAvailability
                                        ' apply half-day counting to this booking.
                                        b.PayPlan = 1
                                    Else
                                        b.PayPlan = dr("PayPlan")
                                    End If
                                    b.WorkHours = dr("WorkHours").ToString
                                    ' Both counters start at zero and are filled in only by
                                    ' GetAvailability.
                                    b.Days = 0
                                    b.TotalDays = 0
                                    ' Null weekday flags count as not worked. GetAvailability uses
                                    ' these flags to decide which dates of a weekend availability
                                    ' row count.
                                    If dr.IsNull("WorkMon") Then
                                        b.Mon = False
                                    Else
                                        b.Mon = dr("WorkMon")
                                    End If
                                    If dr.IsNull("WorkTue") Then
                                        b.Tue = False
                                    Else
                                        b.Tue = dr("WorkTue")
                                    End If
                                    If dr.IsNull("WorkWed") Then
                                        b.Wed = False
                                    Else
                                        b.Wed = dr("WorkWed")
                                    End If
                                    If dr.IsNull("WorkThu") Then
                                        b.Thu = False
                                    Else
                                        b.Thu = dr("WorkThu")
                                    End If
                                    If dr.IsNull("WorkFri") Then
                                        b.Fri = False
                                    Else
                                        b.Fri = dr("WorkFri")
                                    End If
                                    If dr.IsNull("WorkSat") Then
                                        b.Sat = False
                                    Else
                                        b.Sat = dr("WorkSat")
                                    End If
                                    If dr.IsNull("WorkSun") Then
                                        b.Sun = False
                                    Else
                                        b.Sun = dr("WorkSun")
                                    End If
                                    If dr.IsNull("CurrentWeekend") Then
                                        ' A null CurrentWeekend is stored as DateTime.MinValue.
                                        b.Extended = DateTime.MinValue
                                    Else
                                        b.Extended = dr("CurrentWeekend")
                                    End If
                                    ' RegDate is read without a null check, so a null here throws
                                    ' and ends the run in the catch with the list only partly
                                    ' filled.
                                    b.RegDate = dr("RegDate")
                                    bookingsList1.Add(b)
                                End If
                            End If

                        End If
                    End If
                End If
            Next
            ds.Dispose()
            ' Must run after the list is built, because it matches availability rows to these
            ' bookings by ContractId.
            GetAvailability()
            ' In all-bookings mode, a final BookingObj is appended whose Margin and TrueMargin are
            ' averages weighted by in-period Days. For example, Margin 10 over 4 days and Margin
            ' 20 over 1 day give (40 + 20) / 5 = 12.
            If bookType = 0 Then
                Dim margin As Decimal = 0
                Dim truemargin As Decimal = 0
                Dim days As Decimal = 0
                Dim totaldays As Decimal = 0
                Dim marginDays As Decimal = 0
                Dim truemarginDays As Decimal = 0
                For Each b In BookingsList
                    marginDays += (b.Margin * b.Days)
                    truemarginDays += (b.TrueMargin * b.Days)
                    margin += b.Margin
                    truemargin += b.TrueMargin
                    days += b.Days
                    totaldays += b.TotalDays
                Next
                Dim book As New BookingObj()
                ' With bookings but zero total days, the margins stay at whatever a new BookingObj
                ' holds. With no bookings at all, they are set to 0.
                If BookingsList.Count > 0 Then
                    If days > 0 Then
                        book.Margin = marginDays / days
                        book.TrueMargin = truemarginDays / days
                    End If
                Else
                    book.Margin = 0
                    book.TrueMargin = 0
                End If
                book.Days = days
                book.TotalDays = totaldays
                ' The summary row goes into the same bound list, so anything iterating
                ' BookingsList afterwards, GetTotals included, sees it as the last entry.
                BookingsList.Add(book)
            End If

        Catch ex As Exception
            ' Errors are shown and not rethrown, so a caller sees a failed run only through this
            ' message box.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Scans for the row whose first column, trimmed, equals the trimmed contactId, and returns
    ''' that row's second column. With no match it shows a message box and returns an empty string.
    ''' </summary>
    Private Function GetOwner(ByRef dt As DataTable, ByVal contactId As String) As String
        For Each dr As DataRow In dt.Rows
            If String.Equals(dr(0).ToString.Trim, contactId.Trim) Then
                Return dr(1).ToString
            End If
        Next
        MsgBox("not found")
        Return String.Empty
    End Function
    ''' <summary>
    ''' Computes the same Days-weighted Margin and TrueMargin as the summary row in GetData, over
    ''' the list as it currently stands. Margins are 0 when there are no bookings or no days. Only
    ''' Days is copied to the result, not TotalDays.
    ''' </summary>
    Function GetTotals() As PerformanceObj

        Dim margin As Decimal = 0
        Dim truemargin As Decimal = 0
        Dim days As Decimal = 0
        Dim totaldays As Decimal = 0
        Dim marginDays As Decimal = 0
        Dim truemarginDays As Decimal = 0
        For Each b In BookingsList
            marginDays += (b.Margin * b.Days)
            truemarginDays += (b.TrueMargin * b.Days)
            margin += b.Margin
            truemargin += b.TrueMargin
            days += b.Days
            totaldays += b.TotalDays
        Next
        Dim book As New PerformanceObj()
        If BookingsList.Count > 0 AndAlso days > 0 Then
            book.Margin = marginDays / days
            book.TrueMargin = truemarginDays / days
        Else
            book.Margin = 0
            book.TrueMargin = 0
        End If
        book.Days = days

        Return book
    End Function
    ''' <summary>
    ''' Returns every user with their team, ordered by team name, or Nothing after showing the error
    ''' if the query fails.
    ''' </summary>
    Function GetUsers() As DataTable
        Dim query As String = "SELECT Users.UserName, Teams.TeamName FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId Order by Teamname"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return Application.DataService.DataServer.SQLQuery(query)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Trials are bookings whose ShiftId begins with "paid trial" or "free trial" and whose start
    ''' falls inside the period. Unlike GetData, {0} here is StartDate and {1} is EndDate.
    ''' </summary>
    Function GetTrialsData() As DataTable
        Dim query As String = "SELECT Contracts2.ContractId, Contracts2.ShiftId, Contracts2.Username
                                FROM Contracts2 
                                Where (ShiftId like'paid trial%' OR ShiftId like'free trial%') and
                                (Contracts2.StartDate >= '{0}T00:00:00') AND Contracts2.StartDate<='{1}T23:59:59'"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return Application.DataService.DataServer.SQLQuery(String.Format(query, StartDate.ToString("yyyy-MM-dd"), EndDate.ToString("yyyy-MM-dd")))

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        ' Reached only when the query threw, so callers must expect Nothing.
        Return Nothing
    End Function
    ''' <summary>
    ''' Interviews whose InterviewDate falls within the whole days from StartDate through EndDate.
    ''' </summary>
    Function GetInterviews() As DataTable
        Dim query As String = "SELECT Interviews.InterviewId, Interviews.Username
                                        FROM Interviews 
                                        Where InterviewDate>='{0}T00:00:00' AND InterviewDate <= '{1}T23:59:59'"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return Application.DataService.DataServer.SQLQuery(String.Format(query, StartDate.ToString("yyyy-MM-dd"), EndDate.ToString("yyyy-MM-dd")))

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Placements starting in the period that have an InvoiceTotal. The lower bound is a bare date,
    ''' so matching begins at midnight of StartDate.
    ''' </summary>
    Function GetPlacements() As DataTable
        Dim query As String = "Select Username, CandidateProvider, Invoiced, InvoiceTotal From Placements where StartDate>='{0}' AND StartDate<= '{1}T23:59:59' And InvoiceTotal is not null"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return Application.DataService.DataServer.SQLQuery(String.Format(query, StartDate.ToString("yyyy-MM-dd"), EndDate.ToString("yyyy-MM-dd")))

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same columns and filters as GetPlacements, but selected by DatePlaced instead of StartDate.
    ''' </summary>
    Function GetPlacements2() As DataTable
        Dim query As String = "Select Username, CandidateProvider, Invoiced, InvoiceTotal From Placements where DatePlaced is not null AND InvoiceTotal is not null AND DatePlaced>='{0}' AND DatePlaced<= '{1}T23:59:59'"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return Application.DataService.DataServer.SQLQuery(String.Format(query, StartDate.ToString("yyyy-MM-dd"), EndDate.ToString("yyyy-MM-dd")))

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Fills TotalDays with all allocations and Days with allocations inside StartDate..EndDate,
    ''' for each listed booking that an Availability row allocated as 1 or 2 matches.
    ''' </summary>
    Private Sub GetAvailability()
        Dim query As String = "Select ContractId, StartDate, EndDate, OperativeId, AllocatedTo From Availability Where (StartDate >= '{0}') AND (EndDate = '2000-01-01' OR EndDate is Null OR EndDate <= '{1}T23:59:59') and (AllocatedTo=1 or AllocatedTo=2)"
        Dim b As BookingObj
        ' The bounds start outside any real range and close in on the earliest booking start and
        ' the latest booking end. With an empty list they never move, so the query asks for rows
        ' starting on or after 2050-01-01.
        Dim dtMin As Date = New Date(2050, 1, 1)
        Dim dtMax As Date = New Date(1900, 1, 1)
        For Each b In BookingsList
            If b.StartDate < dtMin Then dtMin = b.StartDate
            If b.EndDate > dtMax Then dtMax = b.EndDate
        Next
        ' This query runs outside the Try below, so a failure here propagates to GetData's catch.
        Dim ds As DataTable = Application.DataService.DataServer.SQLQuery(String.Format(query, dtMin.ToString("yyyy-MM-dd"), dtMax.ToString("yyyy-MM-dd")))
        If ds.Rows.Count = 0 Then Exit Sub
        Dim daysAllocated As Decimal
        Try

            For Each av As DataRow In ds.Rows
                If av.IsNull("AllocatedTo") = False AndAlso av.IsNull("OperativeId") = False Then
                    ' Matched on ContractId text, and only the first matching booking is updated.
                    Dim result = From p In BookingsList Where p.ContractId = av("ContractId").ToString
                    If result.Count <> 0 Then
                        b = result(0)
                        ' Each allocated day counts one unit. PayPlan 1 bookings whose Shift
                        ' starts with "morn" or "afte", in any case, count half, so a "Morning"
                        ' shift counts 0.5.
                        daysAllocated = 1
                        If b.PayPlan = 1 Then
                            If b.Shift.ToLower.StartsWith("morn") = True Or b.Shift.ToLower.StartsWith("afte") = True Then
                                daysAllocated = 0.5
                            End If
                        End If
                        Select Case CType(av("AllocatedTo"), Integer)
                            ' Each row allocated as 1 adds one unit to TotalDays however many days
                            ' it spans. It adds to Days only if it has an EndDate and lies
                            ' entirely within the period.
                            Case 1 'in contract
                                b.TotalDays = b.TotalDays + daysAllocated
                                'for dates only
                                If av.IsNull("EndDate") = False AndAlso CType(av("StartDate"), Date) >= StartDate AndAlso CType(av("EndDate"), Date) <= EndDate Then
                                    b.Days = b.Days + daysAllocated
                                End If
                            Case 2 'weekends
                                ' Walks each calendar day from the row's start to its end
                                ' inclusive, counting only days whose weekday flag is set. For
                                ' example, Friday to Monday with only Sat and Sun set and a
                                ' half-day shift adds 0.5 + 0.5 = 1 to TotalDays.
                                If av.IsNull("StartDate") = False Then
                                    Dim dateIte As Date = CType(av("StartDate"), Date).Date
                                    ' A null EndDate makes this cast throw, which exits the loop
                                    ' through the catch below and leaves later rows uncounted.
                                    While dateIte <= CType(av("EndDate"), Date).Date
                                        Select Case dateIte.DayOfWeek
                                            Case DayOfWeek.Monday
                                                If b.Mon = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    ' dateIte sits at midnight. A period EndDate
                                                    ' carrying a time of day still includes its own day,
                                                    ' while a StartDate with a time excludes its own
                                                    ' day.
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Tuesday
                                                If b.Tue = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Wednesday
                                                If b.Wed = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Thursday
                                                If b.Thu = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Friday
                                                If b.Fri = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Saturday
                                                If b.Sat = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If
                                            Case DayOfWeek.Sunday
                                                If b.Sun = True Then
                                                    b.TotalDays = b.TotalDays + daysAllocated
                                                    If dateIte >= StartDate And dateIte <= EndDate Then
                                                        b.Days = b.Days + daysAllocated
                                                    End If
                                                End If

                                        End Select
                                        dateIte = dateIte.AddDays(1)
                                    End While
                                End If
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            ' The error is shown and swallowed, so GetData carries on to the summary row with
            ' whatever counts were reached.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
End Class
