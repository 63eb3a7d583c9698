' Builds a per-consultant activity statistics grid for a chosen reporting period. SetDates turns
' Period, ReportDate and DayNumber into an inclusive start and end date, raises PeriodSelected and
' writes the range to the status label. Show then loads contacts, companies, vacancies, journal
' entries, interviews, placements and log items for that range with one query per table. For each
' user, optionally limited to one team, it counts rows by re-filtering shared DataViews and adds
' one row to a results table bound to the grid. The constructor builds and binds that table, sets
' the column headers and applies saved column visibility; SelectColumns lets the user change which
' columns show.
Imports System.IO
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Results
    ''' <summary>
    ''' Receives its columns from dtResults through Bindingsource1, so grid columns can be addressed
    ''' by the table's column names.
    ''' </summary>
    Private DataGridView1 As DataGridView
    Private Bindingsource1 As BindingSource
    Private dtJournal As DataTable
    Private dtInterviews As DataTable
    Private dtPlacements As DataTable
    Private dtLogs As DataTable
    Private dtContacts As DataTable
    Private dtCompanies As DataTable
    Private dtVacancies As DataTable
    ''' <summary>
    ''' Each view wraps the table of the same suffix from the latest GetRawData call, and its
    ''' RowFilter is overwritten by every counting function that uses it.
    ''' </summary>
    Private dvContacts As DataView
    Private dvCompanies As DataView
    Private dvVacancies As DataView
    Private dvJournal As DataView
    Private dvInterviews As DataView
    Private dvPlacements As DataView
    Private dvLogs As DataView
    Private dtResults As DataTable 'the final results data table
    Private ToolStripProgressBar1 As ToolStripProgressBar
    Private ToolStripStatusLabel1 As ToolStripStatusLabel
    ''' <summary>
    ''' Must be "Day", "Week" or "Month" for SetDates to compute a range; any other value leaves
    ''' startDate and endDate unchanged.
    ''' </summary>
    Private reportPeriod As String = "Week" 'default
    Private reportDate1 As Date = Date.Today
    Private usersList As ArrayList
    Private teamName1 As String = ""
    Private startDate As Date
    Private endDate As Date
    Private startDateString As String
    Private endDateString As String
    ''' <summary>
    ''' Compared with DayOfWeek in SetDates, so 0 is Sunday through 6 for Saturday; it picks the
    ''' first day of a weekly period.
    ''' </summary>
    Private dayNo As Integer = 0
    ''' <summary>
    ''' Read by CreateDataTable and Show to decide whether the optional CollectingNames and
    ''' CVReceived columns exist and get filled.
    ''' </summary>
    Private logSubjectCollection As List(Of String)
    Private cvEvents As String = "Event=27 OR Event=9"
    ''' <summary>
    ''' Carries the dates already formatted as "dd MMM yyyy", not Date values.
    ''' </summary>
    Public Event PeriodSelected(StartDateString As String, EndDateString As String)
    ''' <summary>
    ''' Maps grid column names to visibility; created lazily and shared by CheckColsOnFile and
    ''' SelectColumns so both work on the same state.
    ''' </summary>
    Private columnsSelected As Dictionary(Of String, Boolean)
    Private daysInMonth() As Integer = {0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
    ''' <summary>
    ''' Default header texts for SalesCallType1 to SalesCallType8, in the same order as the
    ''' salesBand codes used by GetLogSales.
    ''' </summary>
    Private salesCols() As String = {"1st Ints", "2nd Ints", "TermsAgreed", "Leads", "Referrals", "Offers", "Invoiced", "Others"}

    ''' <summary>
    ''' The order matters: subjects must be stored before CreateDataTable reads LogSubjects, the
    ''' table must be bound before SetColumns renames grid columns by name, and CheckColsOnFile
    ''' needs those columns to seed its visibility dictionary.
    ''' </summary>
    Public Sub New(ByRef dg As DataGridView, ByRef subjects As List(Of String))
        logSubjectCollection = subjects
        DataGridView1 = dg
        CreateDataTable()

        Bindingsource1 = New BindingSource
        Bindingsource1.DataSource = dtResults
        DataGridView1.DataSource = Bindingsource1
        SetColumns()
        CheckColsOnFile()
    End Sub
    ''' <summary>
    ''' Replacing the list after construction does not add or remove the optional columns, because
    ''' the table is built only once in the constructor.
    ''' </summary>
    Public Property LogSubjects As List(Of String)
        Get
            Return logSubjectCollection
        End Get
        Set(value As List(Of String))
            logSubjectCollection = value
        End Set
    End Property
    Public Property DayNumber As Integer
        Get
            Return dayNo
        End Get
        Set(value As Integer)
            dayNo = value
        End Set
    End Property
    Public Property ProgressBar As ToolStripProgressBar
        Get
            Return ToolStripProgressBar1
        End Get
        Set(value As ToolStripProgressBar)
            ToolStripProgressBar1 = value
        End Set
    End Property
    Public Property StatusLabel As ToolStripStatusLabel
        Get
            Return ToolStripStatusLabel1
        End Get
        Set(value As ToolStripStatusLabel)
            ToolStripStatusLabel1 = value
        End Set
    End Property
    Public Property Period As String
        Get
            Return reportPeriod
        End Get
        Set(value As String)
            reportPeriod = value
        End Set
    End Property
    Public Property ReportDate As Date
        Get
            Return reportDate1
        End Get
        Set(value As Date)
            reportDate1 = value
        End Set
    End Property
    Public Property TeamName As String
        Get
            Return teamName1
        End Get
        Set(value As String)
            teamName1 = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the grid with one row per user for the range set by the last SetDates call;
    ''' ProgressBar must be assigned beforehand. Any exception is shown in a message box and the
    ''' cursor is restored in Finally.
    ''' </summary>
    Public Sub Show()
        Dim teamId As String
        Dim users As DataView
        Try
            teamId = ""
            ' Single quotes are doubled so the team name stays a literal inside the
            ' DataTable.Select expression; an unknown team exits before the old results are
            ' cleared, so the previous grid stays on screen.
            If TeamName <> "" Then
                Dim rows = RSObjectModel.Application.CustomTables.Tables("Teams").Select($"TeamName = '{TeamName.Replace("'", "''")}'")
                If rows.Length = 0 Then
                    Exit Sub
                End If
                teamId = rows(0)("TeamId").ToString()
            End If
            ' Clearing keeps the table and its columns, so the grid's column layout and header
            ' texts survive between runs.
            dtResults.Clear()
            users = New DataView(RSObjectModel.Application.CustomTables.Tables("Users"))
            users.Sort = "Username ASC"
            If teamId <> "" Then users.RowFilter = $"TeamId ='{teamId}'"
            Cursor.Current = Cursors.WaitCursor
            ProgressBar.Value = 0
            ProgressBar.Step = 1
            ProgressBar.Minimum = 0
            ' One step per user in the filtered view, so the bar reaches its maximum exactly when
            ' the loop finishes.
            ProgressBar.Maximum = users.Count
            Dim uName As String
            ' All source tables are loaded once here, before the loop, and each user is then
            ' counted in memory by filtering rather than by a query per user.
            GetRawData()
            For Each drv As DataRowView In users
                ' Escaped for use inside the quoted filter literals of the functions that take
                ' uName; the log counts are filtered on the ShortUser value instead.
                uName = drv("Username").ToString.Replace("'", "''")
                Dim userRow As DataRow = dtResults.NewRow
                ProgressBar.PerformStep()
                ' The table column is named "UserName"; this lookup still finds it because
                ' DataTable column lookup falls back to a case-insensitive match.
                userRow("Username") = drv("Username").ToString
                userRow("Clients") = GetClientCount(uName)
                userRow("Candidates") = GetCandidateCount(uName)
                userRow("Companies") = GetCompanyCount(uName)
                userRow("Vacancies") = GetVacancyCount(uName)
                userRow("Interviews") = GetInterviewsCount(uName)
                userRow("CVsSent") = GetCVSentCount(uName)
                userRow("Placements") = GetPlacementsCount(uName)
                userRow("LogsTotal") = GetLogsCount(drv("ShortUser").ToString)
                userRow("Log Notes") = GetLogNotes(drv("ShortUser").ToString)
                userRow("Log Calls") = GetLogCalls(drv("ShortUser").ToString)
                userRow("Log Meetings") = GetLogMeetings(drv("ShortUser").ToString)
                userRow("Sales Calls") = GetLogSalesCalls(drv("ShortUser").ToString)
                ' The second argument indexes salesBand in GetLogSales, so SalesCallTypeN receives
                ' the count for rank N-1; for example rank 2 counts log items with Tag=3.
                userRow("SalesCallType1") = GetLogSales(drv("ShortUser").ToString, 0)
                userRow("SalesCallType2") = GetLogSales(drv("ShortUser").ToString, 1)
                userRow("SalesCallType3") = GetLogSales(drv("ShortUser").ToString, 2)
                userRow("SalesCallType4") = GetLogSales(drv("ShortUser").ToString, 3)
                userRow("SalesCallType5") = GetLogSales(drv("ShortUser").ToString, 4)
                userRow("SalesCallType6") = GetLogSales(drv("ShortUser").ToString, 5)
                userRow("SalesCallType7") = GetLogSales(drv("ShortUser").ToString, 6)
                userRow("SalesCallType8") = GetLogSales(drv("ShortUser").ToString, 7)
                userRow("CVRequests") = GetCVRequests(uName)
                userRow("Referrals") = GetReferrals(drv("ShortUser").ToString)
                userRow("RS EMailer Sent") = GetEmails(uName, 4)
                userRow("Contact Form EMails") = GetEmails(uName, 33)
                ' Same test as in CreateDataTable; the column exists only when the subject was in
                ' the list at construction, so a list changed later could write to a missing
                ' column and end in the Catch.
                If LogSubjects.Contains("collecting names:") Then
                    userRow("CollectingNames") = GetCollectNames(drv("ShortUser").ToString)
                End If
                If LogSubjects.Contains("cv received") Then
                    userRow("CVReceived") = GetCVsReceived(drv("ShortUser").ToString)
                End If

                dtResults.Rows.Add(userRow)
                DataGridView1.Refresh()
            Next
            ProgressBar.Value = 0
            Bindingsource1.ResumeBinding()
            DataGridView1.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Replaces every source table and view for the current startDate and endDate; the old views
    ''' are disposed first because new ones are created for the new tables.
    ''' </summary>
    Private Sub GetRawData()
        If dvJournal IsNot Nothing Then dvJournal.Dispose()
        If dvInterviews IsNot Nothing Then dvInterviews.Dispose()
        If dvPlacements IsNot Nothing Then dvPlacements.Dispose()
        If dvLogs IsNot Nothing Then dvLogs.Dispose()
        If dvContacts IsNot Nothing Then dvContacts.Dispose()
        If dvCompanies IsNot Nothing Then dvCompanies.Dispose()
        If dvVacancies IsNot Nothing Then dvVacancies.Dispose()
        ' Each range runs from midnight on the start date to 23:59:59 on the end date, so both end
        ' days are fully included; for a Day period both placeholders get the same date and the
        ' query covers that one day.
        Dim cQuery As String = "Select Descriptor, Username From Contacts Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim compQuery As String = "Select Owner From Companies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim vacQuery As String = "Select Username From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim journalQuery As String = "Select Event, Username from Journal where EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' "
        Dim intQuery As String = "Select Username From Interviews Where InterviewDate>='{0}T00:00:00' AND InterviewDate<= '{1}T23:59:59'"
        Dim placementQuery As String = "Select Username from Placements where Lastupdate>='{0}T00:00:00' AND LastupDate<= '{1}T23:59:59'"
        Dim logsQuery As String = "Select Shortuser, Subject, Type, Icon,Tag from LogItems Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59'"

        'contacts for registered clients and candidates (descriptor=1 or descriptor=2)
        dtContacts = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(cQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvContacts = New DataView(dtContacts)
        'companies
        dtCompanies = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(compQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvCompanies = New DataView(dtCompanies)
        'vacancies
        dtVacancies = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(vacQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvVacancies = New DataView(dtVacancies)
        'Journal records
        dtJournal = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(journalQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvJournal = New DataView(dtJournal)
        'Interviews
        dtInterviews = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(intQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvInterviews = New DataView(dtInterviews)
        'Placements
        dtPlacements = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(placementQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvPlacements = New DataView(dtPlacements)
        'logs
        dtLogs = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(logsQuery, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        dvLogs = New DataView(dtLogs)
    End Sub
    ''' <summary>
    ''' Returns -1 rather than 0 when filtering fails, so a failed count can be told apart from a
    ''' real zero in the grid.
    ''' </summary>
    Private Function GetEmails(user As String, jevent As Integer) As Integer
        Try
            dvJournal.RowFilter = String.Format("Event = {0} AND Username ='{1}'", jevent.ToString, user)
            Return dvJournal.Count
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Private Function GetClientCount(user As String) As Integer
        ' Clients and candidates come from the same contacts view, split by Descriptor 1 and 2.
        dvContacts.RowFilter = String.Format("Descriptor=1 AND Username='{0}'", user)
        Return dvContacts.Count
    End Function
    Private Function GetCandidateCount(user As String) As Integer
        dvContacts.RowFilter = String.Format("Descriptor=2 AND Username='{0}'", user)
        Return dvContacts.Count
    End Function
    Private Function GetCompanyCount(user As String) As Integer
        dvCompanies.RowFilter = String.Format("Owner='{0}'", user)
        Return dvCompanies.Count
    End Function
    Private Function GetVacancyCount(user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username='{0}'", user)
        Return dvVacancies.Count
    End Function
    Private Function GetInterviewsCount(user As String) As Integer
        dvInterviews.RowFilter = String.Format("Username='{0}'", user)
        Return dvInterviews.Count
    End Function
    Private Function GetCVSentCount(user As String) As Integer
        Try
            ' Counts journal rows whose Event is 27 or 9 for this user.
            dvJournal.RowFilter = String.Format("(event=27 OR event=9) AND Username='{0}'", user)
            Return dvJournal.Count
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Private Function GetPlacementsCount(user As String) As Integer
        dvPlacements.RowFilter = String.Format("Username ='{0}'", user)
        Return dvPlacements.Count
    End Function
    ''' <summary>
    ''' Counts only log items of Type 5, 6 or 7; the Icon-based counts below do not filter on Type,
    ''' so they are not subsets of this total.
    ''' </summary>
    Private Function GetLogsCount(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND (Type=5 OR Type=6 OR Type=7)", user)
        Return dvLogs.Count
    End Function
    Private Function GetLogNotes(user As String) As Integer
        ' Same Type set as GetLogsCount narrowed to Icon=1, so this count is never above LogsTotal
        ' for the same user.
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=1 AND (Type=6 OR Type=5 OR Type=7)", user)
        Return dvLogs.Count
    End Function
    Private Function GetLogMeetings(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=13", user)
        Return dvLogs.Count
    End Function
    Private Function GetLogCalls(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=2", user)
        Return dvLogs.Count
    End Function
    Private Function GetLogSalesCalls(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=14", user)
        Return dvLogs.Count
    End Function
    ''' <summary>
    ''' Valid ranks are 0 to 7, one per salesBand entry; Show passes exactly that range. Only
    ''' Icon=14 items are counted, so the eight results together cannot exceed Sales Calls.
    ''' </summary>
    Private Function GetLogSales(user As String, rank As Integer) As Integer
        'salesBand matches custom codes:   First=0, Second=1, Terms=3, Leads=5, Referral=7, Offer=8, Invoice=9, Others(Sales)=11
        Dim salesBand() As Integer = {0, 1, 3, 5, 7, 8, 9, 11}
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=14 AND Tag={1}", user, salesBand(rank))
        Return dvLogs.Count
    End Function
    Private Function GetCVRequests(user As String) As Integer
        Try
            dvJournal.RowFilter = String.Format("Event = 24 AND Username='{0}'", user)
            Return dvJournal.Count
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Private Function GetCollectNames(user As String) As Integer
        ' Like with a trailing * makes this a prefix match on Subject, on top of Icon=2 and
        ' Type=5; GetReferrals and GetCVsReceived use the same pattern with other prefixes.
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=2 AND Type=5 and Subject Like 'Collecting Names*'", user)
        Return dvLogs.Count
    End Function
    Private Function GetReferrals(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=2 AND Type=5 and Subject Like 'Referral*'", user)
        Return dvLogs.Count
    End Function
    Private Function GetCVsReceived(user As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=2 AND Type=5 and Subject Like 'CV Received*'", user)
        Return dvLogs.Count
    End Function

    ''' <summary>
    ''' Must run before Show, since GetRawData reads startDate and endDate. StatusLabel must be set,
    ''' or the exception is caught and shown after PeriodSelected has already been raised.
    ''' </summary>
    Public Sub SetDates()
        Try
            Select Case reportPeriod
                Case "Day"
                    startDate = reportDate1
                    endDate = reportDate1
                Case "Week"
                    ' Steps back one day at a time until the weekday matches dayNo; with dayNo=1
                    ' and a report date on a Thursday (4) it moves back three days to Monday, and
                    ' the end date becomes the Sunday six days later.
                    If dayNo = reportDate1.DayOfWeek Then
                        startDate = reportDate1
                    Else
                        startDate = reportDate1
                        ' Ends only when a weekday equals dayNo, so DayNumber must be between 0
                        ' and 6.
                        While startDate.DayOfWeek <> dayNo
                            startDate = startDate.AddDays(-1)
                        End While
                    End If
                    endDate = startDate.AddDays(6)
                Case "Month"
                    ' Rebuilds the first day of the month from text in "1 MMM yyyy" form; the end
                    ' date uses Date.DaysInMonth, so for a 30-day month it is day 30 of that same
                    ' month.
                    startDate = Date.Parse("1 " & reportDate1.ToString("MMM") & " " & reportDate1.ToString("yyyy"))
                    endDate = Date.Parse(Date.DaysInMonth(reportDate1.Year, reportDate1.Month).ToString & " " & reportDate1.ToString("MMM") & " " & reportDate1.ToString("yyyy"))
            End Select
            startDateString = startDate.ToString("dd MMM yyyy")
            endDateString = endDate.ToString("dd MMM yyyy")

            RaiseEvent PeriodSelected(startDateString, endDateString)
            ToolStripStatusLabel1.Text = "From " & startDateString & " to " & endDateString
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Column names here are the keys Show writes to and that SetColumns and the column-visibility
    ''' code look up, so renaming one means changing every place it is used.
    ''' </summary>
    Private Sub CreateDataTable()
        dtResults = New DataTable("Results")
        Dim col As DataColumn
        col = New DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "UserName"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Clients"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Candidates"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Companies"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Vacancies"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Interviews"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "CVsSent"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Placements"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "LogsTotal"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Log Notes"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Log Calls"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Log Meetings"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Sales Calls"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType1"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType2"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType3"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType4"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType5"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType6"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType7"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "SalesCallType8"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "CVRequests"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Referrals"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "RS EMailer Sent"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Contact Form EMails"
        dtResults.Columns.Add(col)


        ' Optional columns are added only when the exact lower-case subject string is in
        ' LogSubjects at construction time.
        If LogSubjects.Contains("collecting names:") Then
            col = New DataColumn
            col.DataType = System.Type.GetType("System.Int32")
            col.ColumnName = "CollectingNames"
            dtResults.Columns.Add(col)
        End If
        If LogSubjects.Contains("cv received") Then
            col = New DataColumn
            col.DataType = System.Type.GetType("System.Int32")
            col.ColumnName = "CVReceived"
            dtResults.Columns.Add(col)
        End If

    End Sub

    ''' <summary>
    ''' Column headers are set in two passes: the salesCols defaults first, then names taken from
    ''' the Status table where rows with StatusType=8 exist.
    ''' </summary>
    Private Sub SetColumns()
        With DataGridView1
            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        End With
        ' Only header texts change; the underlying column names stay as in dtResults, so code that
        ' looks up columns by name is unaffected.
        With DataGridView1
            .Columns("UserName").HeaderText = "Consultant"
            .Columns("SalesCallType1").HeaderText = salesCols(0)
            .Columns("SalesCallType2").HeaderText = salesCols(1)
            .Columns("SalesCallType3").HeaderText = salesCols(2)
            .Columns("SalesCallType4").HeaderText = salesCols(3)
            .Columns("SalesCallType5").HeaderText = salesCols(4)
            .Columns("SalesCallType6").HeaderText = salesCols(5)
            .Columns("SalesCallType7").HeaderText = salesCols(6)
            .Columns("SalesCallType8").HeaderText = salesCols(7)

        End With
        'get any custom codes used and replace the column names
        Dim statusView As New DataView(RSObjectModel.Application.CustomTables.Tables("Status"))
        ' With no StatusType=8 rows the defaults from salesCols stay and the view is disposed
        ' before returning.
        statusView.RowFilter = "StatusType=8"
        If statusView.Count = 0 Then
            statusView.Dispose()
            Exit Sub
        End If
        ' After sorting by BackColour, the i-th row names SalesCallType(i+1); with three rows,
        ' columns 1 to 3 get status names and columns 4 to 8 keep their salesCols defaults.
        statusView.Sort = "BackColour ASC"
        With DataGridView1
            .Columns("SalesCallType1").HeaderText = statusView(0)("StatusValue").ToString
            If statusView.Count > 1 Then .Columns("SalesCallType2").HeaderText = statusView(1)("StatusValue").ToString
            If statusView.Count > 2 Then .Columns("SalesCallType3").HeaderText = statusView(2)("StatusValue").ToString
            If statusView.Count > 3 Then .Columns("SalesCallType4").HeaderText = statusView(3)("StatusValue").ToString
            If statusView.Count > 4 Then .Columns("SalesCallType5").HeaderText = statusView(4)("StatusValue").ToString
            If statusView.Count > 5 Then .Columns("SalesCallType6").HeaderText = statusView(5)("StatusValue").ToString
            If statusView.Count > 6 Then .Columns("SalesCallType7").HeaderText = statusView(6)("StatusValue").ToString
            If statusView.Count > 7 Then .Columns("SalesCallType8").HeaderText = statusView(7)("StatusValue").ToString
        End With

        statusView.Dispose()

    End Sub
    ''' <summary>
    ''' Applies saved visibility from UserStatsColumns.txt in the user's Documents\RSFormSettings
    ''' folder; if the file is absent, columns keep their current visibility.
    ''' </summary>
    Private Sub CheckColsOnFile()
        Dim myDocPath As String
        Dim FileName As String
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim line As String
        Dim cols As String()
        Dim showCol As Boolean

        myDocPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        FileName = myDocPath & "\RSFormSettings\UserStatsColumns.txt"
        ' Seeding with every grid column's current visibility means columns not named in the file
        ' keep their present state when the dictionary is applied.
        If columnsSelected Is Nothing Then
            columnsSelected = New Dictionary(Of String, Boolean)
            For Each column As DataGridViewColumn In DataGridView1.Columns
                columnsSelected.Add(column.Name, column.Visible)
            Next
        End If
        If System.IO.File.Exists(FileName) Then
            'read the file and populate the dictionary so we can set the columns up as required
            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            line = sr.ReadLine()
            ' Reading stops at the first empty line, so any lines after a blank one are ignored.
            While Not String.IsNullOrEmpty(line)
                showCol = False
                cols = line.Split(",")
                ' Only lines with exactly one comma are used; the second field shows the column
                ' when it starts with an upper-case "T", so "Clients,True" shows Clients while
                ' "Clients,False" or "Clients, True" (leading space) hides it.
                If cols.Length = 2 Then
                    If cols(1).StartsWith("T") Then showCol = True
                    ' Every name in the file that matches a grid column becomes a dictionary key,
                    ' and every key is applied to DataGridView1.Columns below.
                    If DataGridView1.Columns.Contains(cols(0)) Then columnsSelected(cols(0)) = showCol
                End If
                line = sr.ReadLine
            End While
            sr.Close()
            sr.Dispose()
            fs.Close()
            fs.Dispose()
            For Each item In columnsSelected
                DataGridView1.Columns(item.Key).Visible = item.Value
            Next
            DataGridView1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick visible columns through a selector from RSObjectModel's factory;
    ''' visibility is reapplied from columnsSelected after the dialog closes, so the selection has
    ''' to be made in that same dictionary.
    ''' </summary>
    Public Sub SelectColumns()

        If columnsSelected Is Nothing Then
            columnsSelected = New Dictionary(Of String, Boolean)
            For Each column As DataGridViewColumn In DataGridView1.Columns
                columnsSelected.Add(column.Name, column.Visible)
            Next
        End If
        With RSObjectModel.Application.Factory
            Dim colSelector = .GetColumnSelector(columnsSelected)
            ' Same file name that CheckColsOnFile reads when the grid is set up.
            colSelector.FileName = "UserStatsColumns.txt"
            colSelector.ShowDialog()
            colSelector.Dispose()
        End With
        ' Every key in the dictionary is a grid column name, since keys come only from grid
        ' columns or from file entries already checked against the grid.
        For Each item In columnsSelected
            DataGridView1.Columns(item.Key).Visible = item.Value
        Next
        DataGridView1.Refresh()

    End Sub
End Class
