''' <summary>
''' Builds a per-consultant activity summary for the date range held by the ReportsController, and
''' shows drill-down rows for whichever summary cell the user picks. Load builds the results table,
''' renames its sales-call columns from the Status custom table, binds the top grid and subscribes
''' to the controller's events. Run (called from OnDateChanged or by the owner) picks the users to
''' show and calls GetRawData once to pull every user's rows for the range. Each Get...Count
''' function then narrows one shared DataView with RowFilter and reads its Count. A cell click or
''' the controller's ShowDetails event runs a per-user query into dtDetails, which SetDetailsGrid
''' shapes and a double click opens; sales-call cells instead store currentTag and currentUser for
''' the three link labels. CloseDown removes the event handlers that Load added.
''' </summary>
Public Class NewItems
    ''' <summary>
    ''' Untyped, so calls on it are late bound; the same object becomes the active document's
    ''' DataObject, and its dataset (dsData) later receives LogItems rows in the double-click
    ''' handler.
    ''' </summary>
    Dim Datasource
    Dim dsData As DataSet
    Private Controller As ReportsController
    ''' <summary>
    ''' dtResults holds one row per consultant and feeds the top grid; dtDetails holds whatever the
    ''' bottom grid currently shows; dtSalesCallsLogs is read only to count rows for Label1.
    ''' </summary>
    Dim dtResults, dtDetails, dtSalesCallsLogs As DataTable
    ''' <summary>
    ''' Header text of the last clicked summary column; both SetDetailsGrid and the double-click
    ''' handler branch on it, so it must stay in step with dtDetails.
    ''' </summary>
    Dim selectedItem As String
    ''' <summary>
    ''' Set together with currentUser only in the sales-call branch of ShowDetails, and read by the
    ''' three link-label handlers, which become visible only after that branch has run.
    ''' </summary>
    Dim currentTag As Integer
    Dim currentUser As String
    ''' <summary>
    ''' Raw tables for the whole date range and all users, replaced on every GetRawData call.
    ''' </summary>
    Dim dtJournal, dtInterviews, dtPlacements, dtLogs, dtContacts, dtCompanies, dtVacancies, dtDiary As DataTable
    ''' <summary>
    ''' Each view is shared by the count functions, which overwrite its RowFilter; a count is only
    ''' valid right after its own filter is set.
    ''' </summary>
    Dim dvContacts, dvCompanies, dvVacancies, dvJournal, dvInterviews, dvPlacements, dvLogs, dvDiary As DataView
    ''' <summary>
    ''' Maps Username to ShortUser, because LogItems rows are keyed by ShortUser while the other
    ''' tables use Username. Run refills it, and a lookup for a user who is not in it throws
    ''' KeyNotFoundException.
    ''' </summary>
    Dim shortUsers As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps a sales-call tag to the ordinal of its dtResults column. With the column order built in
    ''' CreateDataTable, tag 0 maps to 10, 1 to 11, 3 to 12, 5 to 13, 7 to 14, 8 to 15, 9 to 16 and
    ''' 11 to 17.
    ''' </summary>
    Dim salesOutcomesOrdinals As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Detail query templates take {0} the user, {1} the start date and {2} the end date, both as
    ''' yyyy-MM-dd. The appended T00:00:00 and T23:59:59 make both end days count in full.
    ''' </summary>
    Dim getClients As String = "Select Username, DisplayName, Company, ContactId, JobTitle, ContactStatus,  RegDate, Descriptor From Contacts where (Descriptor = 1) AND (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getCandidates As String = "Select Username, DisplayName,  ContactId, JobTitle, ContactStatus,  RegDate, Descriptor From Contacts where (Descriptor = 2) AND (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getCompanies As String = "Select Owner, CompanyName, CompanyStatus, RegDate, CompanyId From Companies Where (Owner = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getVacancies As String = "Select Username, JobNumber, Company, DisplayName, JobTitle, JobStatus, RegDate From Vacancies Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getInterviews As String = "Select Username, InterviewId, CandidateId, Company,InterviewDate, Job, CandidateName,ClientName, Status From Interviews Where (Username = '{0}') AND (RegDate>='{1}T00:00:00') AND (RegDate<= '{2}T23:59:59')"
    Dim getPlacements As String = "Select Username, PlacementId, ContactId, DisplayName, Company, DatePlaced, StartDate, Position From Placements Where (Username = '{0}') AND (DatePlaced>='{1}T00:00:00') AND (DatePlaced<= '{2}T23:59:59')"
    ''' <summary>
    ''' Joins Contacts so that each meeting row carries the Descriptor and DisplayName that the
    ''' double-click handler passes on when it opens the contact.
    ''' </summary>
    Dim getMeetings As String = "SELECT DiaryTable.Username, DiaryTable.DiaryItemId, DiaryTable.ContactId, DiaryTable.Subject, DiaryTable.ItemDate, Contacts.Descriptor, Contacts.DisplayName From DiaryTable INNER JOIN Contacts ON DiaryTable.ContactId = Contacts.ContactId where DiaryTable.Type=10 AND (DiaryTable.Username = '{0}') AND (DiaryTable.RegDate>='{1}T00:00:00') AND (DiaryTable.RegDate<= '{2}T23:59:59')"
    ''' <summary>
    ''' Contacts is joined twice: EntityId gives the Candidate name, and Name, which holds a
    ''' ContactId, gives the Client name. The double-click handler opens the contact whose id is in
    ''' Name.
    ''' </summary>
    Dim getSpecCVsSent As String = "SELECT Journal.Username, Journal.Text, Journal.Name, Contacts.DisplayName As Candidate, Contacts_1.DisplayName As Client, Journal.EventDate FROM Journal INNER JOIN  Contacts ON Journal.EntityId = Contacts.ContactId INNER JOIN   Contacts AS Contacts_1 ON Journal.Name = Contacts_1.ContactId Where Journal.Event=9 AND (Journal.Username = '{0}') AND (EventDate>='{1}T00:00:00') AND (EventDate<= '{2}T23:59:59')"
    Dim getManagedCVsSent As String = "SELECT Journal.Username, Journal.Text, Journal.Name, Contacts.DisplayName As Candidate, Contacts_1.DisplayName As Client, Journal.EventDate FROM Journal INNER JOIN  Contacts ON Journal.EntityId = Contacts.ContactId INNER JOIN   Contacts AS Contacts_1 ON Journal.Name = Contacts_1.ContactId Where Journal.Event=27 AND (Journal.Username = '{0}') AND (EventDate>='{1}T00:00:00') AND (EventDate<= '{2}T23:59:59')"
    ''' <summary>
    ''' The placeholders differ from the templates above: {0} is the tag, left unquoted because Tag
    ''' is compared as a number, {1} is the short user name, and {2} and {3} are the dates.
    ''' </summary>
    Dim sqlSalesCallsLogs As String = "Select LogItemId, ItemId, Type, Shortuser, LogDate, Subject, Tag From LogItems Where Tag = {0} AND Icon = 14 AND ShortUser='{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:59'"


    ''' <summary>
    ''' Stores the controller only; its events are not hooked until Load, so nothing reacts to the
    ''' controller before the form loads.
    ''' </summary>
    Sub New(ByVal ctrl As ReportsController)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Controller = ctrl

    End Sub
    Private Sub NewItems_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The data object and its dataset are fetched once per form load; dsData is later used to
        ' merge log rows before a log item form is opened.
        Datasource = RSObjectModel.Application.Factory.GetDataObject()
        RSObjectModel.Application.ActiveDocument.DataObject = Datasource
        dsData = Datasource.GetDataset()
        ' The sales-call label and link labels stay hidden until ShowDetails takes its sales-call
        ' branch.
        LinkLabel1.Visible = False
        LinkLabel2.Visible = False
        LinkLabel3.Visible = False
        Label1.Visible = False

        ' Must run before SetColumns and the binding, because SetColumns renames dtResults columns
        ' and the grid generates its columns from that table.
        CreateDataTable()

        ' Sets the look of the top grid; SetColumns overrides several of these settings after
        ' binding, including the autosize mode.
        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
        End With

        ' The bottom grid selects whole rows, which lets the double-click handler read
        ' SelectedRows(0) as the clicked record.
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

        ' Binding comes before SetColumns, because SetColumns sets the header of the grid column
        ' "UserName", which exists only once the grid has generated its columns from dtResults.
        BindingSource1.DataSource = dtResults
        DataGridView1.DataSource = BindingSource1
        SetColumns()

        ' These handlers stay attached until CloseDown removes them; until then the controller
        ' keeps a reference to this form.
        AddHandler Controller.ShowDetails, AddressOf OnShowDetails
        AddHandler Controller.ReportDateChanged, AddressOf OnDateChanged
    End Sub
    ''' <summary>
    ''' Loads, for the whole date range and all users at once, only the columns the count functions
    ''' filter on. This gives one query per table per Run instead of one per user, and the per-user
    ''' split is done in memory through DataView RowFilter.
    ''' </summary>
    Private Sub GetRawData()
        Dim sqlContacts As String = "Select Descriptor, Username From Contacts Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim sqlCompanies As String = "Select Owner From Companies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim sqlVacancies As String = "Select Username, SignedOff From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim sqlJournal As String = "Select Event, Username from Journal where EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' "
        ' Keeps a row if either InterviewDate or RegDate reaches the start and either one is no
        ' later than the end. GetInterviewsCount then narrows to RegDate alone, so rows matched
        ' only through InterviewDate are fetched but not counted.
        Dim sqlInterviews As String = "Select Username, RegDate, InterviewDate, InterviewNo, IsFinalInterview From Interviews Where (InterviewDate>='{0}T00:00:00' OR RegDate>='{0}T00:00:00')  AND (InterviewDate<= '{1}T23:59:59' OR RegDate <= '{1}T23:59:59')"
        Dim sqlPlacements As String = "Select Username from Placements where DatePlaced>='{0}T00:00:00' AND DatePlaced<= '{1}T23:59:59'"
        ' No Icon or Tag condition is used here; GetSalesCallsOutcomes applies Icon 14 and the tag
        ' in memory.
        Dim sqlLogs As String = "Select Shortuser, Subject, Type, Icon,Tag from LogItems Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59'"
        ' Only diary rows with Icon 2 are loaded, joined to Contacts for Descriptor.
        ' GetMeetingsCount later narrows them to Descriptor 1 and the RegDate range.
        Dim sqlDiary As String = "SELECT DiaryTable.Username, DiaryTable.RegDate, DiaryTable.ItemDate, DiaryTable.ContactId, Contacts.Descriptor From DiaryTable INNER JOIN Contacts ON DiaryTable.ContactId = Contacts.ContactId Where Icon=2 AND (ItemDate>='{0}T00:00:00' OR DiaryTable.RegDate>='{0}T00:00:00') AND (ItemDate<= '{1}T23:59:59' OR DiaryTable.RegDate <= '{1}T23:59:59') "
        Try
            RSObjectModel.Application.ShowStatus(Me, "Reading data")
            Cursor.Current = Cursors.WaitCursor

            ' The previous views are disposed before new ones replace them on a rerun; on the
            ' first run they are still Nothing and are skipped.
            If Not dvJournal Is Nothing Then dvJournal.Dispose()
            If Not dvInterviews Is Nothing Then dvInterviews.Dispose()
            If Not dvPlacements Is Nothing Then dvPlacements.Dispose()
            If Not dvLogs Is Nothing Then dvLogs.Dispose()
            If Not dvContacts Is Nothing Then dvContacts.Dispose()
            If Not dvCompanies Is Nothing Then dvCompanies.Dispose()
            If Not dvVacancies Is Nothing Then dvVacancies.Dispose()
            If Not dvDiary Is Nothing Then dvDiary.Dispose()

            ' Every query formats the controller's dates the same way, so all eight tables cover
            ' the same whole-day range.
            dtContacts = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlContacts, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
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
            dtLogs = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlLogs, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvLogs = New DataView(dtLogs)
            dtDiary = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlDiary, Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
            dvDiary = New DataView(dtDiary)

        Catch ex As Exception
            ' Rethrown unchanged, so the caller's Catch in Run shows it and the summary for that
            ' Run stops where it failed.
            Throw
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub NewItems_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Gives the top panel two thirds of the form height; for example, a height of 600 gives a
        ' splitter distance of 400.
        SplitContainer1.SplitterDistance = CInt(Me.Height / 3 * 2)
    End Sub

    Private Sub SetColumns()
        ' Reads the Status custom table rows with StatusType 8. Each row's BackColour value
        ' chooses which sales-call column is renamed to that row's StatusValue text.
        Dim dv As New DataView(DirectCast(RSObjectModel.Application.CustomTables, DataSet).Tables("Status"))
        dv.RowFilter = "StatusType=8"
        Try
            ' Rows whose BackColour is not one of the eight tag values are ignored. If two rows
            ' share a value, the second finds no column under the old name and the resulting
            ' exception is shown by the Catch below; a StatusValue equal to an existing column
            ' name also throws there.
            For Each drv As DataRowView In dv
                If Not drv.Row.IsNull("BackColour") AndAlso Not drv.Row.IsNull("StatusValue") Then
                    ' The case values 0, 1, 3, 5, 7, 8, 9 and 11 match the tag keys in
                    ' salesOutcomesOrdinals. After renaming, Run still writes these columns by
                    ' ordinal, and ShowDetails reaches them through its Case Else, because the new
                    ' header text matches none of the fixed names.
                    Select Case CInt(drv.Item("Backcolour"))
                        Case 0
                            dtResults.Columns("SalesCall0").ColumnName = drv.Item("StatusValue").ToString
                        Case 1
                            dtResults.Columns("SalesCall1").ColumnName = drv.Item("StatusValue").ToString
                        Case 3
                            dtResults.Columns("SalesCall2").ColumnName = drv.Item("StatusValue").ToString
                        Case 5
                            dtResults.Columns("SalesCall3").ColumnName = drv.Item("StatusValue").ToString
                        Case 7
                            dtResults.Columns("SalesCall4").ColumnName = drv.Item("StatusValue").ToString
                        Case 8
                            dtResults.Columns("SalesCall5").ColumnName = drv.Item("StatusValue").ToString
                        Case 9
                            dtResults.Columns("SalesCall6").ColumnName = drv.Item("StatusValue").ToString
                        Case 11
                            dtResults.Columns("SalesCall7").ColumnName = drv.Item("StatusValue").ToString
                    End Select
                End If
            Next
            ' The status view is only needed for the renaming loop.
            dv.Dispose()
            ' Restyles the already bound top grid: cells are selected one at a time and headers
            ' are copied with the clipboard text.
            With DataGridView1
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                .AllowDrop = True
                .BackgroundColor = System.Drawing.SystemColors.Window
                .ReadOnly = False
                .EnableHeadersVisualStyles = False
                .RowHeadersDefaultCellStyle.BackColor = Color.White
                .RowHeadersVisible = False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.White
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
                .ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .BackgroundColor = Color.White
                .RowsDefaultCellStyle.BackColor = Color.White
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .GridColor = System.Drawing.Color.FromArgb(208, 194, 159)
                .MultiSelect = False
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                ' Only the header text changes; ShowDetails reads this header for column 0, and it
                ' never reaches the Select there because column 0 is skipped.
                .Columns("UserName").HeaderText = "Consultant"
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reruns the report when the controller's date changes, but only for a valid range; when start
    ''' is after end, the previous results stay on screen.
    ''' </summary>
    Private Sub OnDateChanged()

        ' Equal dates are allowed and give a single whole-day range.
        If Controller.StartDate <= Controller.EndDate Then
            Run()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds dtResults: it picks the users to include, loads raw data once, then adds one row
    ''' per user holding a count for each column.
    ''' </summary>
    Public Sub Run()
        ' shortUsers is cleared as well, because Dictionary.Add below would throw on a name left
        ' over from an earlier Run.
        Me.dtResults.Clear()
        shortUsers.Clear()
        Dim thisteam As String = Nothing
        Dim dtUsers As DataTable

        'Get users to include for the manager
        Dim sql As String = "SELECT Users.UserName, Teams.TeamName, Users.TeamId, 
                                        Users.ShortUser FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId 
                                        Where Users.Suspended is null OR Users.Suspended='false'
                                        Union SELECT Users.UserName, UserId As TeamName , UserId as TeamId, Users.ShortUser From Users where (teamId is null or teamid='')
                                        AND (Users.Suspended is null OR Users.Suspended='false')"
        dtUsers = RSObjectModel.Application.DataService.DataServer.SQLQuery(sql)
        ' With no active users, Run leaves dtResults empty.
        If dtUsers.Rows.Count = 0 Then Exit Sub
        'Get the team for the logged in user
        For Each dr As DataRow In dtUsers.Rows
            ' Matches the login to a Username without regard to case and takes that user's TeamId.
            ' thisteam stays Nothing when the login is not among the active users.
            If Equals(dr("Username").tolower, RSObjectModel.Application.LoginName.ToLower) Then
                thisteam = dr("TeamId").ToString
                Exit For
            End If
        Next
        Dim dv As New DataView(dtUsers)
        'if not manager then must just be user
        If Not RSObjectModel.Application.Settings.IsManager Then
            If thisteam Is Nothing Then
                dv.RowFilter = String.Format("Username = '{0}'", EscapeSql(RSObjectModel.Application.LoginName))
            Else
                dv.RowFilter = String.Format("TeamId = '{0}'", thisteam)
            End If
        End If
        ' Sorting by Username fixes the order in which rows are added to dtResults.
        dv.Sort = "Username ASC"

        Cursor.Current = Cursors.WaitCursor
        Try

            Cursor.Current = Cursors.WaitCursor
            ' Runs inside the Try, so a failing query is reported by the message box below and no
            ' rows are added.
            GetRawData()
            Dim drv As DataRowView
            ' shortUsers has to be filled before the counting loop, because GetSalesCallsOutcomes
            ' looks each user up in it.
            For Each drv In dv
                shortUsers.Add(drv("Username").ToString, drv("ShortUser").ToString)
            Next
            For Each drv In dv
                Dim thisuser As String = drv("Username").ToString
                Dim dr As DataRow = Me.dtResults.NewRow
                dr.Item("UserName") = drv.Item("Username").ToString
                ' Each count call resets the RowFilter of one shared view and reads its Count
                ' right away, so these calls must stay one after another and must not be
                ' interleaved.
                dr.Item("Clients") = Me.GetClientCount(thisuser)
                dr.Item("Candidates") = Me.GetCandidateCount(thisuser)
                dr.Item("Companies") = Me.GetCompanyCount(thisuser)
                dr.Item("Vacancies") = Me.GetVacancyCount(thisuser)
                dr.Item("Interviews") = Me.GetInterviewsCount(thisuser)
                dr.Item("SpecCVsSent") = Me.GetCVSentCountUnMan(thisuser)
                dr.Item("ManagedCVsSent") = Me.GetCVSentCountMan(thisuser)
                dr.Item("Placements") = Me.GetPlacementsCount(thisuser)
                dr.Item("Client Meetings") = Me.GetMeetingsCount(thisuser)
                ' The tag list must match the keys of salesOutcomesOrdinals; a tag missing from
                ' the dictionary would throw KeyNotFoundException.
                Dim tags As New List(Of Integer)
                tags.Add(0)
                tags.Add(1)
                tags.Add(3)
                tags.Add(5)
                tags.Add(7)
                tags.Add(8)
                tags.Add(9)
                tags.Add(11)
                For Each tag As Integer In tags
                    ' Writes by ordinal rather than by name, because SetColumns may have renamed
                    ' the sales-call columns; for example, tag 7 writes column ordinal 14.
                    dr.Item(salesOutcomesOrdinals(tag)) = GetSalesCallsOutcomes(thisuser, tag)
                Next
                dtResults.Rows.Add(dr)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Counts the user's Contacts rows with Descriptor 1. The user name is escaped for the
    ''' RowFilter, so a name such as O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Function GetClientCount(ByVal user As String) As Integer
        dvContacts.RowFilter = String.Format("{0}=1 AND Username ='{1}'", "Descriptor", EscapeSql(user))
        Return dvContacts.Count
    End Function
    ''' <summary>
    ''' Same filter as GetClientCount but with Descriptor 2; it shares the dvContacts view and
    ''' replaces that filter.
    ''' </summary>
    Private Function GetCandidateCount(ByVal user As String) As Integer
        dvContacts.RowFilter = String.Format("{0}=2 AND Username ='{1}'", "Descriptor", EscapeSql(user))
        Return dvContacts.Count
    End Function
    ''' <summary>
    ''' Companies are counted by Owner rather than Username.
    ''' </summary>
    Private Function GetCompanyCount(ByVal user As String) As Integer
        dvCompanies.RowFilter = String.Format("{0} ='{1}'", "Owner", EscapeSql(user))
        Return dvCompanies.Count
    End Function
    Private Function GetVacancyCount(ByVal user As String) As Integer
        dvVacancies.RowFilter = String.Format("{0} ='{1}'", "Username", EscapeSql(user))
        Return dvVacancies.Count
    End Function
    Private Function GetInterviewsCount(ByVal user As String) As Integer
        ' Narrows to the user's interviews whose RegDate lies in the range, dropping the rows the
        ' raw query took in only through InterviewDate.
        dvInterviews.RowFilter = String.Format("{0} ='{1}' AND {2} >='{3}T00:00:00' AND {2} <= '{4}T23:59:59'", "Username", EscapeSql(user), "RegDate", Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function
    Private Function GetCVSentCountUnMan(ByVal user As String) As Integer
        ' Journal Event 9 fills SpecCVsSent and Event 27 fills ManagedCVsSent; the detail queries
        ' getSpecCVsSent and getManagedCVsSent use the same events.
        dvJournal.RowFilter = String.Format("{0}={1} AND {2} ='{3}'", "Event", 9, "Username", EscapeSql(user))
        Return dvJournal.Count
    End Function
    Private Function GetCVSentCountMan(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("{0}={1} AND {2} ='{3}'", "Event", 27, "Username", EscapeSql(user))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' Placements were already limited to DatePlaced in the range by GetRawData, so only the user
    ''' filter is needed here.
    ''' </summary>
    Private Function GetPlacementsCount(ByVal user As String) As Integer
        dvPlacements.RowFilter = String.Format("{0}='{1}'", "Username", EscapeSql(user))
        Return dvPlacements.Count
    End Function
    Private Function GetMeetingsCount(ByVal user As String) As Integer
        ' Counts diary rows joined to contacts with Descriptor 1 and a RegDate in the range, since
        ' the raw diary query also let in rows matched only through ItemDate.
        dvDiary.RowFilter = String.Format("{0}=1 AND {1}='{2}' AND {3} >='{4}T00:00:00' AND {3} <= '{5}T23:59:59'", "Descriptor", "Username", EscapeSql(user), "RegDate", Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd"))
        Return dvDiary.Count
    End Function
    Private Function GetSalesCallsOutcomes(ByVal user As String, ByVal tag As Integer) As Integer

        ' Looks the user up in shortUsers, because LogItems holds the short name, then counts the
        ' Icon 14 rows carrying the given tag.
        dvLogs.RowFilter = String.Format("{0}='{1}' AND {2}=14 AND {3}={4}", "Shortuser", EscapeSql(shortUsers(user)), "Icon", "Tag", tag.ToString)
        Return dvLogs.Count
    End Function
    ''' <summary>
    ''' Builds the ten fixed columns and then the eight sales-call columns, recording each
    ''' sales-call column's ordinal under its tag. It clears the ordinal map first, so calling it
    ''' again would not throw on duplicate keys.
    ''' </summary>
    Private Sub CreateDataTable()
        salesOutcomesOrdinals.Clear()
        Me.dtResults = New DataTable("Results")

        Dim dTcol As DataColumn
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.String")
        dTcol.ColumnName = "UserName"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Clients"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Candidates"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Companies"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Vacancies"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Interviews"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SpecCVsSent"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "ManagedCVsSent"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Placements"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "Client Meetings"
        Me.dtResults.Columns.Add(dTcol)

        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall0"

        ' Sales-call columns accept DBNull; Run fills every one of them for each row it adds.
        dTcol.AllowDBNull = True
        dTcol.Caption = "0"
        Me.dtResults.Columns.Add(dTcol)
        ' The ordinal is read only after Add, because a DataColumn has no valid ordinal until it
        ' belongs to a table.
        salesOutcomesOrdinals.Add(0, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall1"
        dTcol.AllowDBNull = True
        dTcol.Caption = "1"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(1, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall2"
        dTcol.AllowDBNull = True
        dTcol.Caption = "3"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(3, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall3"
        dTcol.AllowDBNull = True
        dTcol.Caption = "5"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(5, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall4"
        dTcol.AllowDBNull = True
        dTcol.Caption = "7"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(7, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall5"
        dTcol.AllowDBNull = True
        dTcol.Caption = "8"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(8, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall6"
        dTcol.AllowDBNull = True
        dTcol.Caption = "9"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(9, dTcol.Ordinal)
        dTcol = New DataColumn()
        dTcol.DataType = System.Type.GetType("System.Int32")
        dTcol.ColumnName = "SalesCall7"
        dTcol.AllowDBNull = True
        dTcol.Caption = "11"
        Me.dtResults.Columns.Add(dTcol)
        salesOutcomesOrdinals.Add(11, dTcol.Ordinal)

    End Sub

    ''' <summary>
    ''' Uses the first selected cell of the top grid, which allows one cell at a time. With no
    ''' selected cell, SelectedCells(0) throws.
    ''' </summary>
    Private Sub OnShowDetails()
        Dim selectedColumnIndex As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        Dim selectedRowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex
        ShowDetails(selectedColumnIndex, selectedRowIndex)

    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick


        ' Clicks on the consultant column (index 0) and on the header row (RowIndex -1) show
        ' nothing.
        If e.ColumnIndex = 0 OrElse e.RowIndex < 0 Then
            Exit Sub
        Else
            ShowDetails(e.ColumnIndex, e.RowIndex)
        End If


    End Sub

    ''' <summary>
    ''' Clears the sales-call controls, then either loads a fixed detail query into dtDetails and
    ''' shapes the grid, or, for a sales-call column, records the tag and user and shows the link
    ''' labels instead.
    ''' </summary>
    Private Sub ShowDetails(col As Integer, rowIndex As Integer)
        Label1.Visible = False
        LinkLabel1.Visible = False
        LinkLabel2.Visible = False
        LinkLabel3.Visible = False
        ' Item 0 of the bound row is the UserName column, so uname is the full user name, not the
        ' short name.
        Dim uname As String = BindingSource1(rowIndex).Item(0)
        selectedItem = DataGridView1.Columns(col).HeaderText
        ' Repeats the column check because the OnShowDetails path does not pass through the
        ' CellClick guard.
        If col <> 0 Then
            ' Emptying the old table first means the bottom grid shows no stale rows; after a
            ' sales-call click it stays empty until a link label is used.
            If dtDetails IsNot Nothing Then
                dtDetails.Rows.Clear()
                DataGridView2.Refresh()
            End If
            Select Case selectedItem
                Case "Clients"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getClients, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Candidates"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCandidates, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Companies"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCompanies, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Vacancies"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getVacancies, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Interviews"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getInterviews, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Placements"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getPlacements, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "Client Meetings"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getMeetings, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "SpecCVsSent"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getSpecCVsSent, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                Case "ManagedCVsSent"
                    dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getManagedCVsSent, EscapeSql(uname), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))

                Case Else
                    ' Finds the tag whose stored ordinal equals the clicked column; for example,
                    ' column 14 gives tag 7. If no ordinal matches, currentTag keeps its previous
                    ' value.
                    For Each kvp As KeyValuePair(Of Integer, Integer) In salesOutcomesOrdinals
                        If kvp.Value = col Then
                            currentTag = kvp.Key
                            Exit For
                        End If
                    Next
                    currentUser = uname
                    ' Uses the same range and tag as the summary count, but queries the database
                    ' directly, so the label count can differ from the cell if the data changed
                    ' after Run.
                    dtSalesCallsLogs = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSalesCallsLogs, currentTag.ToString, EscapeSql(shortUsers(uname)), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
                    Label1.Text = dtSalesCallsLogs.Rows.Count.ToString & " Sales Calls Logs - click the Type buttons to view"
                    Label1.Visible = True
                    LinkLabel1.Visible = True
                    LinkLabel2.Visible = True
                    LinkLabel3.Visible = True
                    ' Leaves without SetDetailsGrid, because dtDetails is only filled later by one
                    ' of the link labels.
                    Exit Sub
            End Select
            ' Runs only for the fixed cases, after dtDetails has been replaced by their query.
            SetDetailsGrid(selectedItem)
        End If

    End Sub
    ''' <summary>
    ''' Rebinding makes the grid generate its columns again, so hiding and renaming must be redone
    ''' after every new dtDetails. Each name used must exist in the matching query, otherwise
    ''' Columns(name) is Nothing and the assignment throws.
    ''' </summary>
    Private Sub SetDetailsGrid(ByVal item As String)

        BindingSource2.DataSource = dtDetails
        DataGridView2.DataSource = BindingSource2
        Select Case item


            Case "Clients", "Candidates"
                With DataGridView2
                    .Columns("ContactId").Visible = False
                    .Columns("Descriptor").Visible = False
                    .Columns("RegDate").HeaderText = "Date Created"
                    If item = "Clients" Then
                        .Columns("DisplayName").HeaderText = "Client Name"
                    Else
                        .Columns("DisplayName").HeaderText = "Candidate Name"
                    End If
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

            Case "Interviews"
                With DataGridView2
                    .Columns("InterviewId").Visible = False
                    .Columns("CandidateId").Visible = False

                End With


            Case "Placements"
                With DataGridView2
                    .Columns("PlacementId").Visible = False
                    .Columns("ContactId").Visible = False
                    .Columns("DisplayName").HeaderText = "Candidate"
                End With

            Case "Client Meetings"
                With DataGridView2
                    .Columns("DisplayName").Visible = False
                    .Columns("DiaryItemId").Visible = False
                    .Columns("ContactId").Visible = False
                    .Columns("Descriptor").Visible = False
                    .Columns("Subject").HeaderText = "Meeting With"
                    .Columns("ItemDate").HeaderText = "Meeting Date"
                End With

            Case "SpecCVsSent", "ManagedCVsSent"
                For Each dr As DataRow In dtDetails.Rows
                    ' Keeps only the file name from the stored path; for example, a Text of
                    ' C:\cvs\a.docx shows as a.docx. This changes only the in-memory dtDetails.
                    dr.Item("Text") = System.IO.Path.GetFileName(dr.Item("Text").ToString)
                    dr.EndEdit()
                Next

                With DataGridView2
                    .Columns("EventDate").HeaderText = "Date Sent"
                    .Columns("Text").HeaderText = "CV File"
                    .Columns("Name").Visible = False
                End With
            ' This case and the next one are reached only from the link-label handlers, which pass
            ' these names instead of selectedItem.
            Case "ContactSalesCalls"
                'gets a list of contacts with sales calls on a specific date accordin to users outcome selected in the report
                With Me.DataGridView2
                    .Columns("ShortUser").Width = 100
                    .Columns("LogDate").Width = 100
                    .Columns("Type").Visible = False
                    .Columns("LogItemId").Visible = False
                    .Columns("ItemId").Visible = False

                End With
            Case "CompanySalesCalls", "VacancySalesCalls"
                'gets a list of companies or vacancies with sales calls on a specific date accordin to users outcome selected in the report
                With Me.DataGridView2
                    .Columns("Type").Visible = False
                    .Columns("LogItemId").Visible = False
                    .Columns("ItemId").Visible = False

                End With


            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Opens the record behind the double-clicked detail row, choosing the screen from
    ''' selectedItem, which still names the summary column last clicked.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView2.DoubleClick
        If DataGridView2.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' The grid row index is used as the BindingSource2 position, which works because the grid
        ' is bound straight to that source.
        Dim selectedRowIndex As Integer = DataGridView2.SelectedRows(0).Index
        Try

            'Open up the screen depending on which option chosen
            Select Case selectedItem

                Case "Clients", "Candidates"
                    ' Descriptor comes from the row, so the same call serves both clients and
                    ' candidates; Placements and Interviews pass 2, and the CV cases pass 1.
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2(selectedRowIndex).Item("ContactId").ToString, _
                                            BindingSource2(selectedRowIndex).Item("DisplayName").ToString, _
                                            BindingSource2(selectedRowIndex)("Descriptor"))

                Case "Companies"
                    RSObjectModel.Application.Factory.ShowCompany(BindingSource2(selectedRowIndex).Item("CompanyId").ToString, _
                                            BindingSource2(selectedRowIndex).Item("CompanyName").ToString)

                Case "Vacancies"
                    RSObjectModel.Application.Factory.ShowVacancy(BindingSource2(selectedRowIndex).Item("JobNumber").ToString, _
                                            BindingSource2(selectedRowIndex).Item("Company").ToString)

                Case "Placements"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2(selectedRowIndex).Item("ContactId").ToString, _
                                            BindingSource2(selectedRowIndex).Item("DisplayName").ToString, 2)

                Case "Interviews"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2(selectedRowIndex).Item("CandidateId").ToString, _
                                            BindingSource2(selectedRowIndex).Item("CandidateName").ToString, 2)

                Case "Client Meetings"
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2(selectedRowIndex).Item("ContactId").ToString, _
                                            BindingSource2(selectedRowIndex).Item("DisplayName").ToString, CInt(BindingSource2(selectedRowIndex).Item("Descriptor")))
                Case "SpecCVsSent", "ManagedCVsSent"
                    ' Name holds the client's ContactId (joined as Contacts_1), so this opens the
                    ' client, labelled with the Client column.
                    RSObjectModel.Application.Factory.ShowContact(BindingSource2(selectedRowIndex).Item("Name").ToString, _
                                           BindingSource2(selectedRowIndex).Item("Client").ToString, 1)
                ' Reached for rows loaded by the link labels, whose selectedItem is a sales-call
                ' column header. It builds a caption from the linked record and opens the log
                ' item.
                Case Else
                    Dim logid As String = BindingSource2(selectedRowIndex).Item("LogItemId").ToString
                    Dim entity As String = ""
                    Dim entity2 As String = ""
                    Dim form
                    Try
                        ' Type 5 rows join Contacts, 6 join Vacancies and 7 join Companies in the
                        ' link-label queries, so ItemId is looked up in the matching table. Any
                        ' other type leaves entity empty.
                        Select Case CInt(BindingSource2(selectedRowIndex).Item("Type"))
                            Case 5
                                entity = RSObjectModel.Application.DataService.DataServer.GetItem("Contacts", BindingSource2(selectedRowIndex).Item("ItemId").ToString, "DisplayName")
                            Case 6
                                entity = RSObjectModel.Application.DataService.DataServer.GetItem("Vacancies", BindingSource2(selectedRowIndex).Item("ItemId").ToString, "Company")
                                entity2 = RSObjectModel.Application.DataService.DataServer.GetItem("Vacancies", BindingSource2(selectedRowIndex).Item("ItemId").ToString, "JobTitle")
                                entity = entity & " / " & entity2
                            Case 7
                                entity = RSObjectModel.Application.DataService.DataServer.GetItem("Companies", BindingSource2(selectedRowIndex).Item("ItemId").ToString, "CompanyName")
                        End Select
                        ' Loads the full log row by id and merges it into dsData's LogItems table
                        ' before the log item form is requested.
                        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * from LogItems Where LogItemId='{0}'", EscapeSql(logid)))
                        If dt.Rows.Count = 0 Then
                            MsgBox("Can't find log")
                            Exit Sub
                        End If
                        dt.TableName = "LogItems"
                        dsData.Tables("LogItems").Merge(dt)
                        dt.Dispose()
                        ' The form is late bound; the Finally below disposes it after the dialog
                        ' closes, or skips it when the log was not found and the form was never
                        ' created.
                        form = RSObjectModel.Application.Factory.GetLogItem2(logid, False, entity)
                        form.showdialog()
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    Finally
                        If Not form Is Nothing Then form.dispose()
                    End Try


            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the contacts behind the chosen sales-call cell, using currentTag and currentUser
    ''' stored by ShowDetails; the short user name comes from shortUsers.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'gets a list of contacts with sales calls on a specific date accordin to users outcome selected in the report
        Dim sqlSalesCallsDetails As String = "SELECT LogItems.LogItemId, LogItems.ItemId, LogItems.ShortUser, LogItems.LogDate, Contacts.DisplayName as Contact, LogItems.Type, Contacts.Company, Contacts.JobTitle, LogItems.Subject FROM LogItems INNER JOIN  Contacts ON LogItems.ItemId = Contacts.ContactId Where LogItems.Type=5 AND Tag={0} AND Icon=14 AND ShortUser='{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:59' "
        dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSalesCallsDetails, currentTag.ToString, EscapeSql(shortUsers(currentUser)), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
        SetDetailsGrid("ContactSalesCalls")
    End Sub

    ''' <summary>
    ''' Same as LinkLabel1, but for Type 7 log rows joined to Companies.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        'gets a list of companies with sales calls on a specific date accordin to users outcome selected in the report
        Dim sqlSalesCallsDetails As String = "SELECT LogItems.LogItemId, LogItems.ItemId, LogItems.LogDate, LogItems.Subject, LogItems.ShortUser, Companies.CompanyName, LogItems.Type FROM LogItems INNER JOIN Companies ON LogItems.ItemId = Companies.CompanyId Where LogItems.Type=7 AND Tag={0} AND Icon=14 AND ShortUser='{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:59' "
        dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSalesCallsDetails, currentTag.ToString, EscapeSql(shortUsers(currentUser)), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
        SetDetailsGrid("CompanySalesCalls")
    End Sub

    ''' <summary>
    ''' Same as LinkLabel1, but for Type 6 log rows joined to Vacancies through JobNumber.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        'gets a list of vacancies with sales calls on a specific date accordin to users outcome selected in the report
        Dim sqlSalesCallsDetails As String = "SELECT LogItems.LogItemId, LogItems.ItemId, LogItems.LogDate, LogItems.Subject, LogItems.ShortUser,LogItems.Type, Vacancies.Company, Vacancies.JobTitle, Vacancies.PermanentJob As JobType FROM  LogItems INNER JOIN  Vacancies ON LogItems.ItemId = Vacancies.JobNumber Where LogItems.Type=6 AND Tag={0} AND Icon=14 AND ShortUser='{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:59' "
        dtDetails = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSalesCallsDetails, currentTag.ToString, EscapeSql(shortUsers(currentUser)), Controller.StartDate.ToString("yyyy-MM-dd"), Controller.EndDate.ToString("yyyy-MM-dd")))
        SetDetailsGrid("VacancySalesCalls")
    End Sub

    ''' <summary>
    ''' The owner must call this to detach the handlers added in Load. After it runs, Controller is
    ''' Nothing, so Run or ShowDetails would throw if called again.
    ''' </summary>
    Public Sub CloseDown()
        Datasource = Nothing
        If dsData IsNot Nothing Then dsData.Dispose()
        RemoveHandler Controller.ShowDetails, AddressOf OnShowDetails
        RemoveHandler Controller.ReportDateChanged, AddressOf OnDateChanged
        Controller = Nothing
    End Sub

    'Doubles single quotes so a value can sit inside a quoted SQL string
    Private Function EscapeSql(ByVal value As String) As String
        ' Nothing is returned unchanged; String.Format renders it as empty. The doubled quote
        ' works both in the server SQL and in DataView RowFilter expressions, where this function
        ' is also used.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function


End Class
