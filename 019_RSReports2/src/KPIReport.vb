' Builds a per-consultant KPI grid for the controller's date range. Load checks the schema and
' settings, creates the result columns, groups users into teams and hooks the controller's events.
' RunKPIReport then loads each source once into DataViews, counts each user's rows with
' RowFilters, and adds team subtotal rows and a grand total. Clicking a count cell runs a matching
' detail query into a second grid, and double-clicking a detail row opens that record through the
' application factory. Column visibility comes from a settings file or a selection dialog, and the
' grid can be exported to Excel; Load must run before any report, since it builds the shared
' tables and team lists.
Imports System.IO
Imports RSFunctions2
Public Class KPIReport

    ''' <summary>
    ''' The source tables are filled on each run by GetRawData and RunKPIReport. dtResults holds the
    ''' grid rows; CreateDataTable creates it once, and each run clears and refills it. dtDetails
    ''' holds whichever detail query ShowDetails ran last.
    ''' </summary>
    Dim dtDetails As DataTable = Nothing, Controller As ReportsController, dtResults As DataTable, dtUsersTeams As DataTable, dt As DataTable, dtCalls As DataTable, dtUsers As DataTable, dtJournal As DataTable, dtInterviews As DataTable, dtPlacements As DataTable, dtLogs As DataTable, dtContacts As DataTable, dtCompanies As DataTable, dtVacancies As DataTable, dtDiary As DataTable
    ''' <summary>
    ''' One view per source table. Each count method overwrites its view's RowFilter before reading
    ''' Count, so a view carries only the filter of the most recent count.
    ''' </summary>
    Dim dvContacts As DataView, dvCompanies As DataView, dvVacancies As DataView, dvJournal As DataView, dvInterviews As DataView, dvPlacements As DataView, dvLogs As DataView, dvDiary As DataView
    ''' <summary>
    ''' TeamUserList pairs team names with usernames. TeamsList fixes the order in which teams
    ''' appear in the results, and is sorted when it is filled from the Teams table.
    ''' </summary>
    Dim TeamUserList As New Teams, TeamsList As New List(Of String)
    ''' <summary>
    ''' Its result tells Load whether the Vacancies table has a SignedOff column, which decides
    ''' whether the two signed-off result columns exist at all.
    ''' </summary>
    Dim getColumnsList As String = "Select Column_name From Information_Schema.columns Where table_name = 'Vacancies'"
    Dim hasSignedOffCol As Boolean = False
    ''' <summary>
    ''' Maps column name to visibility. It is created from the grid on first use and then shared by
    ''' the settings file reader and the column selection dialog.
    ''' </summary>
    Private listOfColumns As Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Maps a sales-call Tag value (0, 1, 3, 5, 7, 8, 9, 11) to the ordinal of its SalesCall column
    ''' in dtResults; CreateDataTable fills it once.
    ''' </summary>
    Dim salesOutcomesOrdinals As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Maps Username to ShortUser from the Users table. LogItems rows are matched by short user, so
    ''' GetSalesCallsOutcomes translates each username through this map.
    ''' </summary>
    Dim shortUsers As New Dictionary(Of String, String)
    ''' <summary>
    ''' Set in Load when the Settings table has a row with Id=102. It adds four PermanentJob columns
    ''' and their counts.
    ''' </summary>
    Dim isGallera As Boolean = False
    ''' <summary>
    ''' Header text of the last clicked KPI cell. SetDetailsGrid and the double-click handler branch
    ''' on it, so it must match the Case labels there.
    ''' </summary>
    Dim selectedItem As String
    ''' <summary>
    ''' Load replaces this with a version that drops suspended users when the Users table has a
    ''' Suspended column.
    ''' </summary>
    Dim getUsers As String = "SELECT Users.UserName, Users.Office, Teams.TeamName  FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId"
    ''' <summary>
    ''' Date-range templates: {0} and {1} take yyyy-MM-dd strings, and the appended time parts widen
    ''' them to whole days, so both the start date and the end date are included.
    ''' </summary>
    Dim sqlContacts As String = "Select Descriptor, Username From Contacts Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
    Dim sqlCompanies As String = "Select Owner From Companies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
    Dim sqlVacancies As String = "Select Username, SignedOff, PermanentJob From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
    Dim sqlJournal As String = "Select Event, Username from Journal where EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' "
    ''' <summary>
    ''' Loads any interview whose interview date or registration date touches the range. The count
    ''' methods then filter on one date column, so each count still applies the exact range to its
    ''' own column. For example, an interview registered before the start but held inside the range
    ''' is loaded, counted in Total Interviews and not counted in RegInterviews.
    ''' </summary>
    Dim sqlInterviews As String = "Select Username, RegDate, InterviewDate, InterviewNo, IsFinalInterview From Interviews Where (InterviewDate>='{0}T00:00:00' OR RegDate>='{0}T00:00:00') " & _
    " AND (InterviewDate<= '{1}T23:59:59' OR RegDate <= '{1}T23:59:59')"
    Dim sqlPlacements As String = "Select Username from Placements where DatePlaced>='{0}T00:00:00' AND DatePlaced<= '{1}T23:59:59'"
    Dim sqlLogItems As String = "Select Shortuser, Subject, Type, Icon,Tag from LogItems Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59'"
    ''' <summary>
    ''' Only Icon=2 diary items are loaded. As with interviews, either date can bring a row in, and
    ''' GetMeetingsCount reapplies the range to RegDate or ItemDate.
    ''' </summary>
    Dim sqlDiary As String = "Select Username, RegDate, ItemDate,  ContactId From DiaryTable Where Icon=2 AND (ItemDate>='{0}T00:00:00' OR RegDate>='{0}T00:00:00') AND " & _
    "(ItemDate<= '{1}T23:59:59' OR RegDate <= '{1}T23:59:59') "
    ''' <summary>
    ''' Detail templates for ShowDetails: {0} is the username with its single quotes doubled, and
    ''' {1} and {2} are the start and end dates.
    ''' </summary>
    Dim getClients As String = "Select Username, DisplayName, Company, ContactId, JobTitle, ContactStatus,  RegDate, Descriptor From Contacts where (Descriptor = 1) AND (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getCandidates As String = "Select Username, DisplayName,  ContactId, JobTitle, ContactStatus,  RegDate, Descriptor From Contacts where (Descriptor = 2) AND (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getCompanies As String = "Select Owner, CompanyName, CompanyStatus, RegDate, CompanyId From Companies Where (Owner = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getVacancies As String = "Select Username, JobNumber, Company, DisplayName, JobTitle, JobStatus, RegDate From Vacancies Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getInterviews As String = "Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getPlacements As String = "Select Username, PlacementId, ContactId, DisplayName, Company, DatePlaced, StartDate, Position From Placements Where (Username = '{0}') AND (DatePlaced>='{1}T00:00:00') AND (DatePlaced<= '{2}T23:59:59')"
    Dim getMeetings As String = "SELECT DiaryTable.Username, DiaryTable.DiaryItemId, DiaryTable.ContactId, DiaryTable.Subject, DiaryTable.ItemDate, Contacts.Descriptor, Contacts.DisplayName From DiaryTable INNER JOIN Contacts ON DiaryTable.ContactId = Contacts.ContactId where DiaryTable.Type=10 AND (DiaryTable.Username = '{0}') AND (DiaryTable.RegDate>='{1}T00:00:00') AND (DiaryTable.RegDate<= '{2}T23:59:59')"
    Dim getSpecCVsSent As String = "SELECT Journal.Username, Journal.Text, Journal.Name, Contacts.DisplayName As Candidate, Contacts_1.DisplayName As Client, Journal.EventDate FROM Journal INNER JOIN  Contacts ON Journal.EntityId = Contacts.ContactId INNER JOIN   Contacts AS Contacts_1 ON Journal.Name = Contacts_1.ContactId Where Journal.Event=9 AND (Journal.Username = '{0}') AND (EventDate>='{1}T00:00:00') AND (EventDate<= '{2}T23:59:59')"
    Dim getManagedCVsSent As String = "SELECT Journal.Username, Journal.Text, Journal.Name, Contacts.DisplayName As Candidate, Contacts_1.DisplayName As Client, Journal.EventDate FROM Journal INNER JOIN  Contacts ON Journal.EntityId = Contacts.ContactId INNER JOIN   Contacts AS Contacts_1 ON Journal.Name = Contacts_1.ContactId Where Journal.Event=27 AND (Journal.Username = '{0}') AND (EventDate>='{1}T00:00:00') AND (EventDate<= '{2}T23:59:59')"
    Dim sqlSalesCallsLogs As String = "Select LogItemId, ItemId, Type, Shortuser, LogDate, Subject, Tag From LogItems Where Tag = {0} AND Icon = 14 AND ShortUser='{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:59'"

    ''' <summary>
    ''' Keeps the controller. The report dates, team, office and feature switches are all read from
    ''' it later, and its events are hooked up only in Load.
    ''' </summary>
    Public Sub New(ctrl As ReportsController)
        InitializeComponent()
        Controller = ctrl
    End Sub

    ''' <summary>
    ''' Startup order matters here. The schema and settings checks must run before CreateDataTable,
    ''' because they decide which columns exist. The grid must be bound before SetColumns and
    ''' GetColsFromFile, which address columns by name. Events are hooked last, so no report runs
    ''' before the table and the teams are ready.
    ''' </summary>
    Private Sub KPIReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reads the Vacancies column names; a row equal to SignedOff switches on the signed-off
        ' counts.
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(getColumnsList)
        For Each row As DataRow In dt.Rows
            If (row(0).ToString = "SignedOff") Then
                hasSignedOffCol = True
            End If
        Next
        ' The schema table is needed only for this check, so it is disposed at once.
        dt.Dispose()

        'allow gallera clients to see antals reportStructures
        If RSObjectModel.Application.CustomTables.Tables("Settings").Select("Id=102").Length > 0 Then
            isGallera = True
        End If

        ' Builds dtResults and the salesOutcomesOrdinals map. It must not be called twice, because
        ' the map's Add would fail on the repeated keys.
        CreateDataTable()
        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoResizeColumns()
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
            .GridColor = Color.Gainsboro
            .SelectionMode = DataGridViewSelectionMode.CellSelect
        End With
        With DataGridView2
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
        End With

        dtUsers = RSObjectModel.Application.CustomTables.Tables("Users")
        If dtUsers.Columns.Contains("Suspended") Then
            getUsers = "SELECT Users.UserName, Users.Office, Teams.TeamName FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId Where Users.Suspended is null or Users.Suspended ='false'"
        End If
        ' Each Username becomes a key. A duplicate Username would make Dictionary.Add throw and
        ' stop Load at this point.
        For Each row As DataRow In dtUsers.Rows
            shortUsers.Add(row("Username").ToString, row("ShortUser").ToString)
        Next

        ' GetTeams fills TeamsList first. HasTeams or NoTeams then fills TeamUserList, and
        ' HasTeams may append further team names.
        GetTeams()
        If Controller.HasTeams Then
            HasTeams()
        Else
            NoTeams()
        End If
        ' Binding through BindingSource1 lets RowPostPaint, the Excel export and ShowDetails read
        ' the underlying row by grid index.
        BindingSource1.DataSource = dtResults
        DataGridView1.DataSource = BindingSource1

        ' SetColumns runs after binding because it addresses the generated grid columns by name.
        SetColumns()
        GetColsFromFile()
        ' This runs after the saved settings are applied, so the columns whose header starts with
        ' SalesCa start hidden whatever the file says; the selection dialog can show them again.
        For Each col In DataGridView1.Columns
            If (col.GetType Is GetType(DataGridViewTextBoxColumn)) AndAlso ((col.HeaderText.StartsWith("SalesCa"))) Then
                col.Visible = False
            End If
        Next
        ' Each handler added here has a matching RemoveHandler in CloseDown.
        AddHandler Controller.ReportDateChanged, AddressOf OnDateChanged
        AddHandler Controller.KPIToExcel, AddressOf OnKPIToExcel
        AddHandler Controller.SelectColumns, AddressOf OnSelectColumns
    End Sub

    ''' <summary>
    ''' Loads each source once for the date range. Every per-user count afterwards is a RowFilter on
    ''' these views, not another query. A failure is rethrown, so RunKPIReport stops and shows it.
    ''' </summary>
    Private Sub GetRawData()
        Try
            ' The status text and wait cursor cover the queries; RunKPIReport sets them again for
            ' the processing phase.
            RSObjectModel.Application.ShowStatus(Me, "Reading data")
            Cursor.Current = Cursors.WaitCursor

            'make sure we have cleaned up the previous data
            If Not dvJournal Is Nothing Then
                dvJournal.Dispose()
            End If
            If Not dvInterviews Is Nothing Then
                dvInterviews.Dispose()
            End If
            If Not dvPlacements Is Nothing Then
                dvPlacements.Dispose()
            End If
            If Not dvLogs Is Nothing Then
                dvLogs.Dispose()
            End If
            If Not dvContacts Is Nothing Then
                dvContacts.Dispose()
            End If
            If Not dvCompanies Is Nothing Then
                dvCompanies.Dispose()
            End If
            If Not dvVacancies Is Nothing Then
                dvVacancies.Dispose()
            End If
            If Not dvDiary Is Nothing Then
                dvDiary.Dispose()
            End If

            'run the queries
            dtContacts = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlContacts, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            ' The view wraps the freshly loaded table, so counts on it read only rows already held
            ' in memory.
            dvContacts = New DataView(dtContacts)

            dtCompanies = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlCompanies, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvCompanies = New DataView(dtCompanies)

            dtVacancies = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlVacancies, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvVacancies = New DataView(dtVacancies)

            dtJournal = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlJournal, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvJournal = New DataView(dtJournal)

            dtInterviews = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlInterviews, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvInterviews = New DataView(dtInterviews)

            dtPlacements = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlPlacements, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvPlacements = New DataView(dtPlacements)

            dtLogs = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlLogItems, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvLogs = New DataView(dtLogs)

            dtDiary = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlDiary, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvDiary = New DataView(dtDiary)

        Catch ex As Exception
            Throw
        Finally
            ' Restores the cursor on both success and failure.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Detaches this report from the controller's events, so the controller no longer calls into
    ''' it. After this, any code that uses Controller fails, so call it only when the report is
    ''' closing.
    ''' </summary>
    Public Sub CloseDown()
        RemoveHandler Controller.ReportDateChanged, AddressOf OnDateChanged
        RemoveHandler Controller.KPIToExcel, AddressOf OnKPIToExcel
        RemoveHandler Controller.SelectColumns, AddressOf OnSelectColumns
        Controller = Nothing
        TeamUserList = Nothing
    End Sub

    Private Sub DataGridView1_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        ' Subtotal rows, including Grand Totals, are marked by IsTeamName and drawn with a pale
        ' yellow background. The flag is read through BindingSource1 by row index, so it does not
        ' matter whether the IsTeamName column is visible.
        If BindingSource1.Item(e.RowIndex).Item("IsTeamName") Then
            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(255, 244, 188)
        End If
    End Sub

    ''' <summary>
    ''' Applies saved column visibility from RSReports2.txt in the user's Documents\RSFormSettings
    ''' folder. Each line is Name,Flag: a flag starting with T shows the column and any other flag
    ''' hides it, so "Placements,True" shows Placements and "Placements,False" hides it. Names not
    ''' in the grid, lines without exactly one comma, and everything after the first blank line are
    ''' ignored.
    ''' </summary>
    Private Sub GetColsFromFile()
        Dim fileName As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RSFormSettings\RSReports2.txt"
        Try
            'initialise the dictionary if needed
            If (listOfColumns Is Nothing) Then
                listOfColumns = New Dictionary(Of String, Boolean)
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    listOfColumns.Add(col.Name, col.Visible)
                Next
            End If

            ' With no settings file nothing changes, and the dictionary stays as seeded from the
            ' grid.
            If (System.IO.File.Exists(fileName)) Then
                Dim reader As StreamReader = Nothing, fs As FileStream = Nothing
                Dim lineOfData As String, dataArray As String(), addToList As Boolean
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                reader = New StreamReader(fs)
                If (listOfColumns Is Nothing) Then listOfColumns = New Dictionary(Of String, Boolean)
                lineOfData = reader.ReadLine()
                While Not String.IsNullOrEmpty(lineOfData)
                    addToList = False
                    dataArray = lineOfData.Split(",")
                    If (dataArray.Length = 2) Then
                        ' Only the first character is tested, so "True" and "T" both mean visible.
                        If (dataArray(1).StartsWith("T")) Then addToList = True
                        If listOfColumns.ContainsKey(dataArray(0)) Then listOfColumns(dataArray(0)) = addToList
                    End If
                    lineOfData = reader.ReadLine()
                End While
                reader.Close() : reader.Dispose() : fs.Close() : fs.Dispose()
                ' Applied after the file is closed; entries for columns that are not in the grid
                ' are skipped.
                For Each kvp As KeyValuePair(Of String, Boolean) In listOfColumns
                    If DataGridView1.Columns.Contains(kvp.Key) Then DataGridView1.Columns.Item(kvp.Key).Visible = kvp.Value
                Next
                DataGridView1.Refresh()
            End If
        Catch ex As Exception
            ' Any read error leaves the columns as they were and asks the user to choose them
            ' again.
            MessageBox.Show("There was an error reading your column settings - please select columns again " + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Opens SelectCols on the shared listOfColumns, using the same settings file name that
    ''' GetColsFromFile reads. It then reapplies whatever visibility the dictionary holds after the
    ''' dialog closes.
    ''' </summary>
    Public Sub OnSelectColumns()
        Try
            'initialise the dictionary if needed
            If (listOfColumns Is Nothing) Then
                listOfColumns = New Dictionary(Of String, Boolean)
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    listOfColumns.Add(col.Name, col.Visible)
                Next
            End If

            ' The dictionary itself is passed, so any changes the dialog makes to it are seen by
            ' the loop below.
            Dim sc As New SelectCols(listOfColumns)
            sc.Filename = "RSReports2.txt"
            sc.ShowDialog()
            sc.Dispose()
            'set the visible cols
            For Each kvp As KeyValuePair(Of String, Boolean) In listOfColumns
                If DataGridView1.Columns.Contains(kvp.Key) Then DataGridView1.Columns.Item(kvp.Key).Visible = kvp.Value
            Next
            DataGridView1.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' "To Excel": the KPI grid as shown (visible columns, their headers) to a new workbook, the
    ''' period in row 1, the headers in row 3 and the rows from row 4; team and total rows in bold.
    ''' </summary>
    Public Sub OnKPIToExcel()
        Try
            ' Excel is started through COM late binding, and the first sheet of the new workbook
            ' receives the report.
            Dim oxcel As Excel.Application = CType(CreateObject("Excel.Application"), Excel.Application)
            Dim osheet As Excel.Worksheet = CType(oxcel.Workbooks.Add(System.Reflection.Missing.Value).Sheets(1), Excel.Worksheet)
            osheet.Name = "KPI Report"
            ' Dates are written as dd MMM yyyy here, unlike the yyyy-MM-dd form used in the
            ' queries.
            osheet.Cells(1, 1) = "Start Date   " & Controller.StartDate.ToString("dd MMM yyyy")
            osheet.Cells(1, 2) = "End Date   " & Controller.EndDate.ToString("dd MMM yyyy")
            ' Only visible columns are exported, in their on-screen order, so hidden counts such
            ' as the SalesCall columns are left out.
            Dim cols = DataGridView1.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
            For i = 0 To cols.Count - 1
                osheet.Cells(3, i + 1) = cols(i).HeaderText
            Next
            osheet.Range(osheet.Cells(3, 1), osheet.Cells(3, cols.Count)).Font.Bold = True
            For Each r As DataGridViewRow In DataGridView1.Rows
                For i = 0 To cols.Count - 1
                    ' Grid row index r maps to sheet row 4 + r, so the first grid row lands in row
                    ' 4, below the headers in row 3.
                    osheet.Cells(4 + r.Index, i + 1) = r.Cells(cols(i).Index).FormattedValue
                Next
                ' Subtotal rows and Grand Totals carry IsTeamName = True and are bolded across the
                ' exported width.
                If CBool(BindingSource1.Item(r.Index).Item("IsTeamName")) Then osheet.Range(osheet.Cells(4 + r.Index, 1), osheet.Cells(4 + r.Index, cols.Count)).Font.Bold = True
            Next
            oxcel.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Sets the order of teams in the report. With teams on, it takes every team name from the
    ''' Teams table sorted alphabetically, or "All Consultants" if that table is empty. With teams
    ''' off, "All Consultants" is the only entry, matching the team that NoTeams puts every user
    ''' under.
    ''' </summary>
    Private Sub GetTeams()
        If Controller.HasTeams Then
            For Each row As DataRow In RSObjectModel.Application.CustomTables.Tables("Teams").Rows
                TeamsList.Add(row("TeamName").ToString)
            Next
            'If all else fails..we're all in it together so lets pick up all consultants
            If TeamsList.Count = 0 Then
                TeamsList.Add("All Consultants")
            Else
                TeamsList.Sort()
            End If
        Else
            TeamsList.Add("All Consultants")
        End If
    End Sub

    ''' <summary>
    ''' Fills TeamUserList from the users-to-teams join. If nobody is on a team, users go under "All
    ''' Consultants", which RunKPIReport lists only when TeamsList contains that name. Otherwise
    ''' each active user's team, limited to the selected office when offices are used, is appended
    ''' to TeamsList if it is not already there.
    ''' </summary>
    Private Sub HasTeams()
        dtUsersTeams = RSObjectModel.Application.DataService.DataServer.SQLQuery(getUsers)
        'Then store all the users and their teams
        For Each row As DataRow In dtUsersTeams.Rows
            ' Every joined row becomes a team-user pair. The inner join returns no user whose
            ' TeamId has no matching row in Teams.
            TeamUserList.AddItem(New TeamUser(row("TeamName").ToString, row("Username").ToString))
        Next

        'see if the team user list has any content - if not then no one on a team
        If TeamUserList.Count() = 0 Then
            ' A user is added here only when offices are in use and the user's office matches the
            ' selected one, compared case-insensitively.
            For Each row2 As DataRow In dtUsers.Rows
                ' A user counts as active when the Users table has no Suspended column, the value
                ' is null, or it converts to False.
                If Not dtUsers.Columns.Contains("Suspended") OrElse row2.IsNull("Suspended") OrElse CBool(row2("Suspended")) = False Then
                    If Controller.HasOffices AndAlso String.Equals(row2("Office").ToString.ToLower, Controller.SelectedOffice.ToLower) Then
                        TeamUserList.AddItem(New TeamUser("All Consultants", row2("Username").ToString))
                    End If
                End If
            Next
        Else
            For Each row2 As DataRow In dtUsers.Rows
                If Not dtUsers.Columns.Contains("Suspended") OrElse row2.IsNull("Suspended") OrElse CBool(row2("Suspended")) = False Then
                    If Not Controller.HasOffices OrElse String.Equals(row2("Office").ToString.ToLower, Controller.SelectedOffice.ToLower) Then
                        ' The office test only decides which team names are added; membership for
                        ' reporting still comes from TeamUserList.
                        Dim team As String = TeamUserList.CheckUser(row2("Username").ToString)
                        If Not String.IsNullOrEmpty(team) AndAlso (Not TeamsList.Contains(team)) Then TeamsList.Add(team)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Without teams, every active user goes under "All Consultants", the single entry GetTeams put
    ''' in TeamsList.
    ''' </summary>
    Private Sub NoTeams()
        For Each row As DataRow In dtUsers.Rows
            If Not dtUsers.Columns.Contains("Suspended") OrElse row.IsNull("Suspended") OrElse CBool(row("Suspended")) = False Then
                TeamUserList.AddItem(New TeamUser("All Consultants", row("Username").ToString))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds dtResults. For each team in TeamsList, optionally limited to the controller's
    ''' selected team, it first adds a subtotal row, then one row per member, adding each member's
    ''' counts onto the subtotal. When TeamsList has more than one entry, a Grand Totals row sums
    ''' the subtotals. Errors are shown in a message box, and any rows already added stay in the
    ''' table.
    ''' </summary>
    Public Sub RunKPIReport()
        Try
            Dim totRow, row As DataRow, team As String, username As String
            'Need to sort out totals
            Cursor.Current = Cursors.WaitCursor
            ' Clearing removes the old rows in place, so the grid stays bound to the same table.
            dtResults.Clear()

            GetRawData()

            ' StaffDays totals are loaded only when the controller has them. This date-range query
            ' is rebuilt on every run, and BindingSource3 is then filtered per user inside the
            ' loop.
            If Controller.HasStaffDays Then
                If (Not dtCalls Is Nothing) Then
                    dtCalls.Dispose()
                    dtCalls = Nothing
                End If
                dtCalls = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, CallsDuration, CallsCount From StaffDays Where ItemDate >= '{0}T00:00:00' AND ItemDate <= '{1}T23:59:59'", Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                BindingSource3.DataSource = dtCalls
            End If

            RSObjectModel.Application.ShowStatus(Me, "Processing data")
            Cursor.Current = Cursors.WaitCursor

            ' The order of TeamsList becomes the row order of the report.
            For Each team In TeamsList
                ' An empty selected team reports every team; otherwise team names are compared
                ' case-insensitively.
                If String.IsNullOrEmpty(Controller.SelectedTeam) OrElse String.Equals(team.ToLower, Controller.SelectedTeam.ToLower) Then
                    'Output Empty line
                    row = CreateEmptyRecord()
                    totRow = row
                    row.Item("Username") = team
                    row.EndEdit()
                    'Get the team Users
                    For Each user As TeamUser In TeamUserList.GetTeamUsers(team)
                        row = dtResults.NewRow
                        row.Item("IsTeamName") = False
                        row.Item("Username") = user.User
                        username = row.Item("Username").ToString
                        'then get our details
                        row.Item("Clients") = GetClientCount(username)
                        ' Each per-user count is added onto the subtotal straight away; for
                        ' example, members with 3 and 4 clients leave the team row at 7.
                        totRow.Item("Clients") += CType(row.Item("Clients"), Integer)
                        row.Item("Candidates") = GetCandidateCount(username)
                        totRow.Item("Candidates") += CType(row.Item("Candidates"), Integer)
                        row.Item("Companies") = GetCompanyCount(username)
                        totRow.Item("Companies") += CType(row.Item("Companies"), Integer)
                        row.Item("Vacancies") = GetVacancyCount(username)
                        totRow.Item("Vacancies") += CType(row.Item("Vacancies"), Integer)
                        row.Item("CVs Added") = GetCVsToDatabase(username)
                        totRow.Item("CVs Added") += CType(row.Item("CVs Added"), Integer)
                        row.Item("CVs Assigned") = GetCVsAssigned(username)
                        totRow.Item("CVs Assigned") += CType(row.Item("CVs Assigned"), Integer)
                        row.Item("Managed CVs Sent") = GetCVSentCount(username, 27)
                        totRow.Item("Managed CVs Sent") += CType(row.Item("Managed CVs Sent"), Integer)
                        row.Item("Spec CVs Sent") = GetCVSentCount(username, 9)
                        totRow.Item("Spec CVs Sent") += CType(row.Item("Spec CVs Sent"), Integer)
                        ' RegInterviews and Total Interviews are the same count made on different
                        ' date columns.
                        row.Item("RegInterviews") = GetInterviewsCount("RegDate", username)
                        totRow.Item("RegInterviews") += CType(row.Item("RegInterviews"), Integer)
                        row.Item("RegMeetings") = GetMeetingsCount("RegDate", username)
                        totRow.Item("RegMeetings") += CType(row.Item("RegMeetings"), Integer)
                        ' Meetings counts the same diary rows as RegMeetings, but by ItemDate
                        ' instead of RegDate.
                        row.Item("Meetings") = GetMeetingsCount("ItemDate", username)
                        totRow.Item("Meetings") += CType(row.Item("Meetings"), Integer)
                        row.Item("1st Interviews") = GetFirstInterviews(username)
                        totRow.Item("1st Interviews") += CType(row.Item("1st Interviews"), Integer)
                        row.Item("1st InterviewsReg") = GetFirstInterviewsReg(username)
                        totRow.Item("1st InterviewsReg") += CType(row.Item("1st InterviewsReg"), Integer)
                        row.Item("Final Interviews") = GetFinalInterviewsCount(username)
                        totRow.Item("Final Interviews") += CType(row.Item("Final Interviews"), Integer)
                        row.Item("Total Interviews") = GetInterviewsCount("InterviewDate", username)
                        totRow.Item("Total Interviews") += CType(row.Item("Total Interviews"), Integer)
                        row.Item("Placements") = GetPlacementsCount(username)
                        totRow.Item("Placements") += CType(row.Item("Placements"), Integer)
                        row.Item("EmailsSent") = GetEmailsCount(username)
                        totRow.Item("EmailsSent") += CType(row.Item("EmailsSent"), Integer)
                        If Controller.HasStaffDays Then
                            ' The filter must be set before GetCallsCount and GetCallsDuration,
                            ' which sum whatever rows BindingSource3 currently exposes. Single
                            ' quotes in the username are doubled for the filter expression.
                            Me.BindingSource3.Filter = String.Format("Username = '{0}'", Replace(username, "'", "''"))
                            row.Item("CallsCount") = GetCallsCount(username)
                            totRow.Item("CallsCount") += CType(row.Item("CallsCount"), Integer)
                            row.Item("CallsDuration") = GetCallsDuration(username)
                            totRow.Item("CallsDuration") += CType(row.Item("CallsDuration"), Integer)
                        End If

                        ' These columns exist only when hasSignedOffCol was set before
                        ' CreateDataTable, so this test and the one there must agree.
                        If hasSignedOffCol Then
                            row.Item("Vacancies Signed Off") = GetManagedVacanciesCount(username)
                            totRow.Item("Vacancies Signed Off") += CType(row.Item("Vacancies Signed Off"), Integer)
                            row.Item("Lead Vacancies") = GetUnManagedVacanciesCount(username)
                            totRow.Item("Lead Vacancies") += CType(row.Item("Lead Vacancies"), Integer)
                        End If

                        'allow gallera clients to see antals reportStructures
                        If isGallera Then
                            row.Item("DALDARA Contingent") = GetDALDARACount(username)
                            totRow.Item("DALDARA Contingent") += CType(row.Item("DALDARA Contingent"), Integer)
                            row.Item("CJR-Non Qual") = GetCJRCount(username)
                            totRow.Item("CJR-Non Qual") += CType(row.Item("CJR-Non Qual"), Integer)
                            row.Item("Qualified Contingent") = GetQualifiedCount(username)
                            totRow.Item("Qualified Contingent") += CType(row.Item("Qualified Contingent"), Integer)
                            row.Item("Retained Assignment") = GetRetainedCount(username)
                            totRow.Item("Retained Assignment") += CType(row.Item("Retained Assignment"), Integer)
                        End If

                        'SalesCalls mapping:
                        Dim salesOutcomesMappings As New List(Of Integer)
                        salesOutcomesMappings.Add(0)
                        salesOutcomesMappings.Add(1)
                        salesOutcomesMappings.Add(3)
                        salesOutcomesMappings.Add(5)
                        salesOutcomesMappings.Add(7)
                        salesOutcomesMappings.Add(8)
                        salesOutcomesMappings.Add(9)
                        salesOutcomesMappings.Add(11)
                        For Each salesOutcomesMapping In salesOutcomesMappings
                            ' The column is addressed by its ordinal, not its name, so the map
                            ' stays correct however far the optional columns shifted the ordinals.
                            row.Item(salesOutcomesOrdinals(salesOutcomesMapping)) = GetSalesCallsOutcomes(username, salesOutcomesMapping)
                            totRow.Item(salesOutcomesOrdinals(salesOutcomesMapping)) += CType(row.Item(salesOutcomesOrdinals(salesOutcomesMapping)), Integer)
                        Next

                        'Add the new row 
                        row.EndEdit()
                        ' Member rows are added after their subtotal row, which keeps each team's
                        ' rows together under its header row.
                        dtResults.Rows.Add(row)
                    Next
                    totRow.EndEdit()
                End If
            Next

            'Add a grand total row for sales meetings report
            If TeamsList.Count > 1 Then
                ' Appended after all the team blocks, so the scan below meets this row last and
                ' stops there.
                row = CreateEmptyRecord()
                row.Item("Username") = "Grand Totals"
                row.EndEdit()
                ' totRow is reused as the loop variable here; the team subtotal reference is no
                ' longer needed once the team loop has ended.
                For Each totRow In dtResults.Rows
                    If CBool(totRow.Item("IsTeamName")) = True Then
                        If totRow.Item("Username").ToString = "Grand Totals" Then
                            row.EndEdit()
                            Exit For
                        Else
                            row("Clients") += CType(totRow.Item("Clients"), Integer)
                            row("Candidates") += CType(totRow.Item("Candidates"), Integer)
                            row("Companies") += CType(totRow.Item("Companies"), Integer)
                            row("Vacancies") += CType(totRow.Item("Vacancies"), Integer)
                            row("CVs Added") += CType(totRow.Item("CVs Added"), Integer)
                            row("CVs Assigned") += CType(totRow.Item("CVs Assigned"), Integer)
                            row("Managed CVs Sent") += CType(totRow.Item("Managed CVs Sent"), Integer)
                            row("Spec CVs Sent") += CType(totRow.Item("Spec CVs Sent"), Integer)
                            row("RegInterviews") += CType(totRow.Item("RegInterviews"), Integer)
                            row("RegMeetings") += CType(totRow.Item("RegMeetings"), Integer)
                            row("Meetings") += CType(totRow.Item("Meetings"), Integer)
                            row("1st Interviews") += CType(totRow.Item("1st Interviews"), Integer)
                            row("1st InterviewsReg") += CType(totRow.Item("1st InterviewsReg"), Integer)
                            row("Final Interviews") += CType(totRow.Item("Final Interviews"), Integer)
                            row("Total Interviews") += CType(totRow.Item("Total Interviews"), Integer)
                            row("Placements") += CType(totRow.Item("Placements"), Integer)
                            If Controller.HasStaffDays Then
                                row.Item("CallsCount") += CType(totRow.Item("CallsCount"), Integer)
                                row.Item("CallsDuration") += CType(totRow.Item("CallsDuration"), Integer)
                            End If
                            row("EmailsSent") += CType(totRow.Item("EmailsSent"), Integer)

                            If hasSignedOffCol Then
                                row.Item("Vacancies Signed Off") += CType(totRow.Item("Vacancies Signed Off"), Integer)
                                row.Item("Lead Vacancies") += CType(totRow.Item("Lead Vacancies"), Integer)
                            End If

                            'allow gallera clients to see antals reportStructures
                            If isGallera Then
                                row.Item("DALDARA Contingent") += CType(totRow.Item("DALDARA Contingent"), Integer)
                                row.Item("CJR-Non Qual") += CType(totRow.Item("CJR-Non Qual"), Integer)
                                row.Item("Qualified Contingent") += CType(totRow.Item("Qualified Contingent"), Integer)
                                row.Item("Retained Assignment") += CType(totRow.Item("Retained Assignment"), Integer)
                            End If

                            ' Sums every SalesCall column; the ordinal guard stops at any column
                            ' past the end of dtResults.
                            For Each kvp In salesOutcomesOrdinals
                                If (kvp.Value > dtResults.Columns.Count - 1) Then Exit For
                                row.Item(kvp.Value) += CType(totRow.Item(kvp.Value), Integer)
                            Next
                        End If
                    End If
                Next
            End If

            BindingSource1.EndEdit()
            DataGridView1.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        Finally
            Cursor.Current = Cursors.Default
            RSObjectModel.Application.ShowStatus(Me, "Ready")
        End Try
    End Sub

    ''' <summary>
    ''' Creates and adds a subtotal row with IsTeamName set to True and every count column set to 0,
    ''' so the += steps in RunKPIReport start from zero rather than DBNull. The optional columns are
    ''' zeroed only under the same flags that created them.
    ''' </summary>
    Private Function CreateEmptyRecord() As DataRow
        Dim row As DataRow
        row = dtResults.NewRow
        row.Item("IsTeamName") = True
        row.Item("Clients") = 0
        row.Item("Candidates") = 0
        row.Item("Companies") = 0
        row.Item("Vacancies") = 0
        row.Item("CVs Added") = 0
        row.Item("CVs Assigned") = 0
        row.Item("Managed CVs Sent") = 0
        row.Item("Spec CVs Sent") = 0
        row.Item("RegInterviews") = 0
        row.Item("RegMeetings") = 0
        row.Item("Meetings") = 0
        row.Item("1st Interviews") = 0
        row.Item("1st InterviewsReg") = 0
        row.Item("Final Interviews") = 0
        row.Item("Total Interviews") = 0
        row.Item("Placements") = 0
        row.Item("CallsCount") = 0
        row.Item("CallsDuration") = 0
        ' Same guard as in CreateDataTable, since assigning a column that does not exist would
        ' throw.
        If hasSignedOffCol Then
            row.Item("Vacancies Signed Off") = 0
            row.Item("Lead Vacancies") = 0
        End If
        row.Item("EmailsSent") = 0

        If isGallera Then
            row.Item("DALDARA Contingent") = 0
            row.Item("CJR-Non Qual") = 0
            row.Item("Qualified Contingent") = 0
            row.Item("Retained Assignment") = 0
        End If

        For Each kvp In salesOutcomesOrdinals
            If (kvp.Value > dtResults.Columns.Count - 1) Then Exit For
            row.Item(kvp.Value) = 0
        Next

        ' The row is added before it is returned, so callers fill it in place and its position is
        ' fixed ahead of the rows that follow.
        dtResults.Rows.Add(row)
        Return row
    End Function

    ''' <summary>
    ''' Counts the user's vacancies in range whose PermanentJob is exactly "DALDARA Contingent"; the
    ''' CJR count uses a prefix match instead.
    ''' </summary>
    Private Function GetDALDARACount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}' AND PermanentJob='DALDARA Contingent'", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    Private Function GetCJRCount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}' AND PermanentJob like'CJR%'", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    Private Function GetQualifiedCount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}' AND PermanentJob='Qualified Contingent'", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    Private Function GetRetainedCount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}' AND PermanentJob='Retained Assignment'", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    ''' <summary>
    ''' Counts Journal rows in range with Event 4 for the user. Each Journal-based count reuses
    ''' dvJournal and replaces its filter.
    ''' </summary>
    Private Function GetEmailsCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=4 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' col names the diary date column to test, RegDate or ItemDate. The range is reapplied here
    ''' because GetRawData loaded rows where either date was in range.
    ''' </summary>
    Private Function GetMeetingsCount(ByVal col As String, ByVal user As String) As Integer
        dvDiary.RowFilter = String.Format("Username='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", Replace(user, "'", "''"), col, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvDiary.Count
    End Function

    Private Function GetCVsToDatabase(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=2 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvJournal.Count
    End Function

    Private Function GetCVsAssigned(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=3 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' Descriptor 1 rows feed Clients and Descriptor 2 rows feed Candidates; both come from the
    ''' same contacts view.
    ''' </summary>
    Private Function GetClientCount(ByVal user As String) As Integer
        dvContacts.RowFilter = String.Format("Descriptor=1 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvContacts.Count
    End Function

    Private Function GetCandidateCount(ByVal user As String) As Integer
        dvContacts.RowFilter = String.Format("Descriptor=2 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvContacts.Count
    End Function

    Private Function GetCompanyCount(ByVal user As String) As Integer
        ' Companies are matched by Owner rather than by Username.
        dvCompanies.RowFilter = String.Format("Owner ='{0}'", Replace(user, "'", "''"))
        Return dvCompanies.Count
    End Function

    Private Function GetVacancyCount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}'", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    ''' <summary>
    ''' col is RegDate or InterviewDate; RunKPIReport uses the first for RegInterviews and the
    ''' second for Total Interviews.
    ''' </summary>
    Private Function GetInterviewsCount(ByVal col As String, ByVal user As String) As Integer
        dvInterviews.RowFilter = String.Format("Username ='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", Replace(user, "'", "''"), col, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function

    ''' <summary>
    ''' First interviews are rows with InterviewNo 1 and the interview date in range;
    ''' GetFirstInterviewsReg applies the same test to the registration date.
    ''' </summary>
    Private Function GetFirstInterviews(ByVal user As String) As Integer
        dvInterviews.RowFilter = String.Format("InterviewNo=1 AND Username ='{0}' AND InterviewDate >='{1}T00:00:00' AND InterviewDate<= '{2}T23:59:59'", Replace(user, "'", "''"), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function

    Private Function GetFirstInterviewsReg(ByVal user As String) As Integer
        dvInterviews.RowFilter = String.Format("InterviewNo=1 AND Username ='{0}' AND RegDate >='{1}T00:00:00' AND RegDate<= '{2}T23:59:59'", Replace(user, "'", "''"), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function

    ''' <summary>
    ''' IsFinalInterview is compared with the string 'True'.
    ''' </summary>
    Private Function GetFinalInterviewsCount(ByVal user As String) As Integer
        dvInterviews.RowFilter = String.Format("IsFinalInterview='True' AND Username ='{0}' AND InterviewDate >='{1}T00:00:00' AND InterviewDate<= '{2}T23:59:59'", Replace(user, "'", "''"), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function

    ''' <summary>
    ''' journalEvent selects the Journal event; RunKPIReport passes 27 for Managed CVs Sent and 9
    ''' for Spec CVs Sent.
    ''' </summary>
    Private Function GetCVSentCount(ByVal user As String, ByVal journalEvent As Integer) As Integer
        dvJournal.RowFilter = String.Format("Event={1} AND Username ='{0}'", Replace(user, "'", "''"), journalEvent)
        Return dvJournal.Count
    End Function

    Private Function GetPlacementsCount(ByVal user As String) As Integer
        dvPlacements.RowFilter = String.Format("Username='{0}'", Replace(user, "'", "''"))
        Return dvPlacements.Count
    End Function

    ''' <summary>
    ''' Sums the third column of the StaffDays query, CallsCount, over the rows BindingSource3
    ''' currently shows, skipping null values. The user argument is not read, so the per-user filter
    ''' set in RunKPIReport decides which rows are summed.
    ''' </summary>
    Private Function GetCallsCount(ByVal user As String) As Integer
        Dim calls As Integer = 0
        For Each row As DataRowView In BindingSource3
            If Not row(2) Is DBNull.Value Then calls += CType(row(2), Integer)
        Next
        Return calls
    End Function

    ''' <summary>
    ''' Works like GetCallsCount, but sums the second column, CallsDuration.
    ''' </summary>
    Private Function GetCallsDuration(ByVal user As String) As Integer
        Dim duration As Integer = 0
        For Each row As DataRowView In BindingSource3
            If Not row(1) Is DBNull.Value Then duration += CType(row(1), Integer)
        Next
        Return duration
    End Function

    ''' <summary>
    ''' Signed-off vacancies are counted from Journal rows with Event 32, while lead vacancies come
    ''' from the Vacancies view.
    ''' </summary>
    Private Function GetManagedVacanciesCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=32 AND Username ='{0}'", Replace(user, "'", "''"))
        Return dvJournal.Count
    End Function

    Private Function GetUnManagedVacanciesCount(ByVal user As String) As Integer
        ' A null SignedOff counts the same as False.
        dvVacancies.RowFilter = String.Format("Username='{0}' AND (SignedOff = 'False' OR SignedOff Is null)", Replace(user, "'", "''"))
        Return dvVacancies.Count
    End Function

    ''' <summary>
    ''' Counts LogItems rows for the user's short user with Icon 14 and the given Tag. The user must
    ''' be a key of shortUsers, which Load builds; a missing key throws KeyNotFoundException, which
    ''' reaches RunKPIReport's message box.
    ''' </summary>
    Private Function GetSalesCallsOutcomes(ByVal user As String, ByVal tag As Integer) As Integer
        dvLogs.RowFilter = String.Format("Shortuser='{0}' AND Icon=14 AND Tag='{1}'", Replace(shortUsers(user), "'", "''"), tag.ToString())
        Return dvLogs.Count
    End Function

    ''' <summary>
    ''' Styles the results grid and sets the display headers. Renaming RegMeetings and RegInterviews
    ''' here is why ShowDetails and the double-click handler accept both spellings.
    ''' </summary>
    Private Sub SetColumns()
        Try
            'Not allowed to change any of this stuff and user cant resize columns
            With DataGridView1
                .AllowDrop = True
                .BackgroundColor = SystemColors.Window
                .ReadOnly = False
                .EnableHeadersVisualStyles = False
                .RowHeadersDefaultCellStyle.BackColor = Color.White
                .RowHeadersVisible = False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.White
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
                .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 8.25, Drawing.FontStyle.Bold)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .BackgroundColor = Color.White
                .RowsDefaultCellStyle.BackColor = Color.White

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .GridColor = Color.FromArgb(208, 194, 159)
                .MultiSelect = True
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

                ' Header text changed here is what ShowDetails and the export see; the column
                ' names stay unchanged for lookups in code.
                .Columns.Item("Username").HeaderText = "Team/Consultant"
                .Columns.Item("IsTeamName").Visible = False
                .Columns.Item("RegMeetings").HeaderText = "Reg Meetings"
                .Columns.Item("RegInterviews").HeaderText = "Reg Interviews"
                ' The calls columns always exist in dtResults. Without StaffDays they stay hidden
                ' and hold nothing beyond the zeros on subtotal rows.
                If Not Controller.HasStaffDays Then
                    .Columns.Item("CallsDuration").Visible = False
                    .Columns.Item("CallsCount").Visible = False
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Ignores a range whose start is after its end; otherwise it reruns the whole report.
    ''' </summary>
    Private Sub OnDateChanged()
        If Controller.StartDate <= Controller.EndDate Then
            RunKPIReport()
        End If
    End Sub

    ''' <summary>
    ''' Defines the result columns in the order the grid shows them. Ordinal 0 is IsTeamName and
    ''' ordinal 1 is Username, which the click handlers rely on. The optional signed-off pair comes
    ''' before the SalesCall columns and shifts their ordinals: without it EmailsSent is ordinal 20
    ''' and SalesCall0 is 21, and with it SalesCall0 is 23. That is why the ordinal of each
    ''' SalesCall column is recorded as it is added.
    ''' </summary>
    Private Sub CreateDataTable()
        Dim column As DataColumn
        dtResults = New DataTable("Results")

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Boolean")
        column.ColumnName = "IsTeamName"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.String")
        column.ColumnName = "Username"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Clients"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Candidates"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Companies"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Vacancies"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "CVs Added"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "CVs Assigned"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Spec CVs Sent"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "RegMeetings"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Meetings"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Managed CVs Sent"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "RegInterviews"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "1st Interviews"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "1st InterviewsReg"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Final Interviews"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Total Interviews"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "Placements"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "CallsCount"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "CallsDuration"
        dtResults.Columns.Add(column)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "EmailsSent"
        dtResults.Columns.Add(column)

        ' Added only when Load found SignedOff in Vacancies, which happens before this method
        ' runs.
        If hasSignedOffCol Then
            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "Vacancies Signed Off"
            dtResults.Columns.Add(column)

            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "Lead Vacancies"
            dtResults.Columns.Add(column)
        End If

        ' The Caption holds the tag value, while the names run SalesCall0 to SalesCall7 in
        ' sequence. The tags skip values, so SalesCall2 holds tag 3.
        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall0"
        column.AllowDBNull = True
        column.Caption = "0"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(0, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall1"
        column.AllowDBNull = True
        column.Caption = "1"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(1, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall2"
        column.AllowDBNull = True
        column.Caption = "3"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(3, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall3"
        column.AllowDBNull = True
        column.Caption = "5"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(5, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall4"
        column.AllowDBNull = True
        column.Caption = "7"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(7, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall5"
        column.AllowDBNull = True
        column.Caption = "8"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(8, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall6"
        column.AllowDBNull = True
        column.Caption = "9"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(9, column.Ordinal)

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "SalesCall7"
        column.AllowDBNull = True
        column.Caption = "11"
        dtResults.Columns.Add(column)
        salesOutcomesOrdinals.Add(11, column.Ordinal)

        'allow gallera clients to see antals reportStructures
        If isGallera Then
            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "DALDARA Contingent"
            column.AllowDBNull = True
            dtResults.Columns.Add(column)

            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "CJR-Non Qual"
            column.AllowDBNull = True
            dtResults.Columns.Add(column)

            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "Qualified Contingent"
            column.AllowDBNull = True
            dtResults.Columns.Add(column)

            column = New DataColumn()
            column.DataType = System.Type.GetType("System.Int32")
            column.ColumnName = "Retained Assignment"
            column.AllowDBNull = True
            dtResults.Columns.Add(column)
        End If
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Column 0 is the hidden IsTeamName column, so clicking it never opens details.
        If (e.ColumnIndex <> 0) Then
            ShowDetails(e.ColumnIndex, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Public entry point that shows details for the first selected cell. It needs at least one
    ''' selected cell, because SelectedCells(0) is read directly.
    ''' </summary>
    Public Sub ShowDetails()
        Dim colIndex As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        Dim rowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex
        ShowDetails(colIndex, rowIndex)
    End Sub

    ''' <summary>
    ''' Clears the detail grid, then, for a nonzero count cell, runs a query matching that column's
    ''' count and binds the result through SetDetailsGrid. The grid column index is used against
    ''' dtResults.Columns, so this relies on the grid columns being generated from dtResults in the
    ''' same order. The branch is chosen by header text, so a renamed header needs a matching Case
    ''' label.
    ''' </summary>
    Private Sub ShowDetails(colIndex As Integer, rowIndex As Integer)
        Dim sdt As String = Controller.StartDate.ToString("yyyy-MM-dd"), edt As String = Controller.EndDate.ToString("yyyy-MM-dd")
        Try
            ' Previous details are cleared first, so an early exit below leaves the detail grid
            ' empty instead of showing an older result.
            If Not dtDetails Is Nothing Then
                dtDetails.Rows.Clear()
                DataGridView2.Refresh()
            End If

            ' Returns without querying for the name column, the hidden flag column, a header click
            ' (row -1) or a zero count.
            If dtResults.Columns(colIndex).ColumnName = "Username" Then
                Exit Sub
            ElseIf colIndex = 0 OrElse rowIndex < 0 Then
                Exit Sub
            ElseIf DataGridView1.Rows(rowIndex).Cells(colIndex).Value = 0 Then
                Exit Sub
            End If
            ' On a subtotal or Grand Totals row this cell holds the team name, so the detail
            ' queries filter on that text as a username.
            Dim username As String = Replace(CStr(BindingSource1.Item(rowIndex).Item("Username")), "'", "''")
            ' Stored for the double-click handler, which branches on the same text after the
            ' details are shown.
            selectedItem = DataGridView1.Columns(colIndex).HeaderText
            Select Case selectedItem
                Case "Clients"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getClients, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Candidates"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCandidates, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Companies"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCompanies, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Vacancies"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getVacancies, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getInterviews, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Placements"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getPlacements, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "CVs Added"
                    ' The Journal detail queries use SELECT *, which is why SetDetailsGrid hides
                    ' several raw Journal columns for these two items.
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From Journal Where Event=2 And EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Username=N'{2}'", sdt, edt, username))
                    SetDetailsGrid(selectedItem)
                Case "Spec CVs Sent"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getSpecCVsSent, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "Managed CVs Sent"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getManagedCVsSent, username, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    SetDetailsGrid(selectedItem)
                Case "CVs Assigned"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From Journal Where Event=3 And EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Username=N'{2}'", sdt, edt, username))
                    SetDetailsGrid(selectedItem)
                ' Both the column name and its display header are listed, because selectedItem is
                ' the header text that SetColumns set.
                Case "RegMeetings", "Reg Meetings" 'Allow for mulitple column names
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select DiaryTable.Username, DiaryTable.DiaryItemId, DiaryTable.ContactId, DiaryTable.Subject, DiaryTable.ItemDate, Contacts.Descriptor, Contacts.DisplayName 
                                From DiaryTable INNER JOIN Contacts On DiaryTable.ContactId = Contacts.ContactId 
                                where Icon=2 AND (DiaryTable.Username = '{0}') AND (DiaryTable.RegDate>='{1}T00:00:00') AND (DiaryTable.RegDate<= '{2}T23:59:59')", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "Meetings"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select DiaryTable.Username, DiaryTable.DiaryItemId, DiaryTable.ContactId, DiaryTable.Subject, DiaryTable.ItemDate, Contacts.Descriptor, Contacts.DisplayName 
                                From DiaryTable INNER JOIN Contacts On DiaryTable.ContactId = Contacts.ContactId 
                                where Icon=2 AND (DiaryTable.Username = '{0}') AND (DiaryTable.ItemDate>='{1}T00:00:00') AND (DiaryTable.ItemDate<= '{2}T23:59:59')", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "RegInterviews", "Reg Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews 
                                        Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "1st Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews 
                                        Where (Username = '{0}') AND (InterviewDate>='{1}T00:00:00') AND (InterviewDate<= '{2}T23:59:59') AND InterviewNo = 1", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "1st InterviewsReg"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews 
                                        Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59') AND InterviewNo = 1", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "Final Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews 
                                        Where (Username = '{0}') AND (InterviewDate>='{1}T00:00:00') AND (InterviewDate<= '{2}T23:59:59') AND IsFinalInterview='True'", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "Total Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews 
                                        Where (Username = '{0}') AND (InterviewDate>='{1}T00:00:00') AND (InterviewDate<= '{2}T23:59:59')", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "EmailsSent"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Journal.Username, Journal.Text, Journal.Name,  Journal.EventDate 
                                    FROM Journal Where Journal.Event=4 And (Journal.Username = '{0}') AND (EventDate>='{1}T00:00:00') AND (EventDate<= '{2}T23:59:59')", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "Vacancies Signed Off"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.DisplayName as Client, Vacancies.JobTitle as Position, Vacancies.JobStatus, Journal.EventDate as Date
                                    FROM   Journal INNER JOIN Vacancies ON Journal.EntityId = Vacancies.JobNumber
                                    Where Event=32 AND EventDate>='{0}' and EventDate<='{1}T23:59:59' And Journal.Username='{2}'", sdt, edt, username))
                    SetDetailsGrid(selectedItem)
                Case "Lead Vacancies"
                    ' Applies the same SignedOff test as GetUnManagedVacanciesCount, here against
                    ' the database.
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username=N'{2}' AND (SignedOff = 'False' OR SignedOff Is null)", sdt, edt, username))
                    SetDetailsGrid(selectedItem)
                ' selectedItem is used as a PermanentJob prefix here, so these three headers must
                ' match the start of the stored PermanentJob values.
                Case "DALDARA Contingent", "Qualified Contingent", "Retained Assignment" 'Allow for mulitple column names
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.DisplayName as Client, Vacancies.JobTitle as Position, Vacancies.JobStatus, Vacancies.PermanentJob as Designator From Vacancies 
                                            Where Username='{0}' AND PermanentJob like '{1}%' AND RegDate>='{2}T00:00:00' AND RegDate<= '{3}T23:59:59'", username, selectedItem, sdt, edt))
                    SetDetailsGrid(selectedItem)
                Case "CJR-Non Qual"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.DisplayName as Client, Vacancies.JobTitle as Position, Vacancies.JobStatus, Vacancies.PermanentJob as Designator From Vacancies 
                                            Where Username='{0}' AND PermanentJob like 'CJR%' AND RegDate>='{1}T00:00:00' AND RegDate<= '{2}T23:59:59'", username, sdt, edt))
                    SetDetailsGrid(selectedItem)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Binds dtDetails to the second grid and hides id and code columns for the chosen item. The
    ''' column names must match the query ShowDetails ran for that item; otherwise the lookup throws
    ''' and the error is shown in a message box.
    ''' </summary>
    Private Sub SetDetailsGrid(item As String)
        Try
            BindingSource2.DataSource = dtDetails
            DataGridView2.DataSource = BindingSource2
            Select Case item
                Case "Clients"
                    With DataGridView2
                        .Columns("ContactId").Visible = False
                        .Columns("Descriptor").Visible = False
                        .Columns("RegDate").HeaderText = "Date Created"
                        .Columns("DisplayName").HeaderText = "Client Name"
                    End With
                Case "Candidates"
                    With DataGridView2
                        .Columns("ContactId").Visible = False
                        .Columns("Descriptor").Visible = False
                        .Columns("RegDate").HeaderText = "Date Created"
                        .Columns("DisplayName").HeaderText = "Candidate Name"
                    End With
                Case "Companies"
                    With DataGridView2
                        .Columns("CompanyId").Visible = False
                        .Columns("RegDate").HeaderText = "Date Created"
                    End With
                Case "Vacancies"
                    With DataGridView2
                        .Columns("JobNumber").Visible = False
                        .Columns("DisplayName").HeaderText = "Client"
                        .Columns("RegDate").HeaderText = "Date Created"
                    End With
                Case "Placements"
                    With DataGridView2
                        .Columns("PlacementId").Visible = False
                        .Columns("ContactId").Visible = False
                        .Columns("DisplayName").HeaderText = "Candidate"
                    End With
                Case "CVs Added", "CVs Assigned"
                    With DataGridView2
                        .Columns("EventId").Visible = False
                        .Columns("Event").Visible = False
                        .Columns("Value").Visible = False
                        .Columns("RegDate").Visible = False
                        .Columns("EntityId").Visible = False
                        .Columns("Name").Visible = False
                        .Columns("UserId").Visible = False
                    End With
                Case "Spec CVs Sent", "Managed CVs Sent"
                    DataGridView2.Columns("Name").Visible = False
                Case "1st Interviews", "Total Interviews", "1st InterviewsReg", "RegInterviews", "Reg Interviews"
                    With DataGridView2
                        .Columns("InterviewId").Visible = False
                        .Columns("CandidateId").Visible = False
                    End With
                Case "Meetings", "RegMeetings", "Reg Meetings"
                    With DataGridView2
                        .Columns("DiaryItemId").Visible = False
                        .Columns("ContactId").Visible = False
                        .Columns("Descriptor").Visible = False
                        .Columns("DisplayName").Visible = False
                    End With
                Case "Lead Vacancies"
                    ' The Lead Vacancies query selects every Vacancies column, so all of them are
                    ' hidden first and six are shown again in a fixed order.
                    For Each column As DataGridViewColumn In DataGridView2.Columns
                        column.Visible = False
                    Next
                    'Make the grid bigger and easier to see
                    With DataGridView2
                        .Columns("Username").Visible = True
                        .Columns("Company").Visible = True
                        .Columns("DisplayName").Visible = True
                        .Columns("DisplayName").HeaderText = "Client"
                        .Columns("JobTitle").Visible = True
                        .Columns("JobTitle").HeaderText = "Position"
                        .Columns("JobStatus").Visible = True
                        .Columns("Sector").Visible = True
                        .Columns("Username").DisplayIndex = 0
                        .Columns("Company").DisplayIndex = 1
                        .Columns("DisplayName").DisplayIndex = 2
                        .Columns("JobTitle").DisplayIndex = 3
                        .Columns("JobStatus").DisplayIndex = 4
                        .Columns("Sector").DisplayIndex = 5
                    End With
                Case "Vacancies Signed Off", "DALDARA Contingent"
                    ' JobNumber is hidden but still read by the double-click handler to open the
                    ' vacancy.
                    DataGridView2.Columns("JobNumber").Visible = False
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Opens the record behind the selected detail row, choosing the entity type and the id column
    ''' from selectedItem. The columns read here must exist in that item's detail query. EmailsSent
    ''' rows open nothing.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView2.DoubleClick
        ' Needs a whole selected row; DataGridView2 uses full-row selection, which Load sets.
        If DataGridView2.SelectedRows.Count = 0 Then Exit Sub
        Dim row As Integer = DataGridView2.SelectedRows(0).Index
        Try
            Select Case selectedItem
                Case "Clients"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("ContactId").ToString, BindingSource2.Item(row).Item("DisplayName").ToString, 1)
                Case "Candidates"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("ContactId").ToString, BindingSource2.Item(row).Item("DisplayName").ToString, 2)
                Case "Companies"
                    RSObjectModel.Application.Factory.ShowCompany(BindingSource2.Item(row).Item("CompanyId").ToString, BindingSource2.Item(row).Item("CompanyName").ToString)
                Case "Vacancies", "Lead Vacancies", "Vacancies Signed Off"
                    RSObjectModel.Application.Factory.ShowVacancy(BindingSource2.Item(row).Item("JobNumber").ToString, BindingSource2.Item(row).Item("Company").ToString)
                Case "Placements"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("ContactId").ToString, BindingSource2.Item(row).Item("DisplayName").ToString, 2)
                ' Matched against header text, where the RegInterviews column appears as Reg
                ' Interviews.
                Case "Reg Interviews", "1st Interviews", "1st InterviewsReg", "Total Interviews"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("CandidateId").ToString, BindingSource2.Item(row).Item("CandidateName").ToString, 2)
                Case "Meetings", "RegMeetings", "Reg Meetings"
                    ' Meeting contacts can be clients or candidates, so the contact's own
                    ' Descriptor is passed through.
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("ContactId").ToString, BindingSource2.Item(row).Item("DisplayName").ToString, CInt(BindingSource2.Item(row).Item("Descriptor")))
                Case "Spec CVs Sent", "Managed CVs Sent"
                    ' Journal.Name joins to the client contact in the detail query, so these rows
                    ' open the client, not the candidate.
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2.Item(row).Item("Name").ToString, BindingSource2.Item(row).Item("Client").ToString, 1)
                Case "DALDARA Contingent", "Qualified Contingent", "Retained Assignment", "CJR-Non Qual"
                    RSObjectModel.Application.Factory.ShowVacancy(BindingSource2.Item(row).Item("JobNumber").ToString, BindingSource2.Item(row).Item("Company").ToString)
                Case "EmailsSent"
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

End Class
