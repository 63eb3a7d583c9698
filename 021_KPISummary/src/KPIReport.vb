' Builds a per-consultant and per-team KPI table for a date range and exposes it through Results.
' RunReport drives everything in a fixed order. It rebuilds or clears the result table, loads the
' Users custom table into a Username-to-ShortUser map, then groups users into teams through a
' Teams instance. After that it pulls the raw activity rows for the period from SQL Server into
' DataViews. Each count function reuses one of those shared views by changing its RowFilter.
' RunReport writes one header row per team whose totals accumulate from its member rows, and adds
' a grand-total row when more than one team exists.
Imports System.Windows.Forms
Imports RSFunctions2

Public Class KPIReport
    Private startDate, endDate As Date
    Private teamName As String
    ''' <summary>
    ''' Holds the team/user pairs that RunReport walks per team; TeamsList holds the team names in
    ''' the order their sections appear in Results.
    ''' </summary>
    Private TeamUserList As New Teams
    Private TeamsList As New List(Of String)
    Private hasTeams1 As Boolean
    Private dtUsersTeams, dtResults, dtUsers As DataTable
    ''' <summary>
    ''' Maps Username to ShortUser, needed because LogItems rows carry ShortUser rather than
    ''' Username; GetLogSales and GetLogsCount look users up here.
    ''' </summary>
    Private shortUsers As New Dictionary(Of String, String)
    Private dtJournal, dtInterviews, dtPlacements, dtLogs, dtContacts,
        dtCompanies, dtVacancies, dtDiary As DataTable
    Private dvContacts, dvCompanies, dvVacancies, dvJournal, dvInterviews,
        dvPlacements, dvLogs, dvDiary As DataView

    ''' <summary>
    ''' Default user-to-team query; RunReport swaps in a variant that drops suspended users when the
    ''' Users table has a Suspended column.
    ''' </summary>
    Private getUsers As String = "SELECT Users.UserName, Teams.TeamName FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId"

    ''' <summary>
    ''' Returns the same DataTable instance after every run, because CreateDataTable clears an
    ''' existing table instead of replacing it.
    ''' </summary>
    ReadOnly Property Results As DataTable
        Get
            Return dtResults
        End Get
    End Property

    ''' <summary>
    ''' Must be set before RunReport, since it decides whether teams come from the Teams table or
    ''' every user is placed under "All Consultants".
    ''' </summary>
    Property HasTeams As Boolean
        Get
            Return hasTeams1
        End Get
        Set(ByVal Value As Boolean)
            hasTeams1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Fills Results for the inclusive whole-day range st to en; an empty or Nothing team reports
    ''' every team, otherwise only the team whose name matches exactly.
    ''' </summary>
    Sub RunReport(ByVal st As Date, ByVal en As Date, ByVal team As String)
        startDate = st
        endDate = en
        teamName = team

        ' Schema must exist before any row is created, and a rerun starts from an empty table.
        CreateDataTable()

        dtUsers = CType(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Users")
        If dtUsers.Columns.Contains("Suspended") Then
            getUsers = "SELECT Users.UserName, Teams.TeamName FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId Where Users.Suspended is null or Users.Suspended ='false'"
        End If

        ' Dictionary.Add throws on a repeated key, so each Username in the Users table must be
        ' unique.
        For Each dr As DataRow In dtUsers.Rows
            shortUsers.Add(dr("Username").ToString(), dr("ShortUser").ToString())
        Next

        ' GetTeams fills and sorts TeamsList first; HasTeamsInDB may then append "Not in Team"
        ' after the sort, so that section comes last.
        GetTeams()
        If HasTeams Then
            HasTeamsInDB()
        Else
            NoTeams()
        End If
        GetRawData() 'Call to SQL Server

        Dim dr1, dr3, dr4 As DataRow
        Dim nextUser As String
        Cursor.Current = Cursors.WaitCursor

        For Each tm As String In TeamsList
            ' Or does not short-circuit here, but both operands are harmless; an empty filter
            ' selects every team.
            If String.IsNullOrEmpty(teamName) Or tm = teamName Then
                ' CreateEmptyRecord already adds the header row to dtResults with zeros, so the
                ' team row precedes its members and can be summed into; dr4 is the same row under
                ' a second name.
                dr1 = CreateEmptyRecord()
                dr4 = dr1
                dr1("Username") = tm
                dr1.EndEdit()

                For Each nextUser2 As TeamUser In TeamUserList.GetTeamUsers(tm)
                    dr3 = dtResults.NewRow
                    dr3("IsTeamName") = False
                    dr3("Username") = nextUser2.User
                    nextUser = dr3("Username").ToString

                    ' Each Get* call sets RowFilter on a shared DataView and reads Count straight
                    ' away, so the calls must run one after another and each count must be read
                    ' before the next filter is set.
                    dr3("Clients") = GetClientCount(nextUser)
                    ' Team total grows per member, e.g. members with 2 and 3 clients leave the
                    ' header at 5; it works because CreateEmptyRecord seeded the column with 0
                    ' rather than DBNull.
                    dr4("Clients") = dr4("Clients") + CInt(dr3("Clients"))

                    dr3("Candidates") = GetCandidateCount(nextUser)
                    dr4("Candidates") = dr4("Candidates") + CInt(dr3("Candidates"))

                    dr3("Vacancies") = GetVacancyCount(nextUser)
                    dr4("Vacancies") = dr4("Vacancies") + CInt(dr3("Vacancies"))

                    dr3("CVs Added") = GetCVsToDatabase(nextUser)
                    dr4("CVs Added") = dr4("CVs Added") + CInt(dr3("CVs Added"))

                    ' Rank 3 is an index into logRank, so this counts log items with Tag 5.
                    dr3("Leads") = GetLogSales(nextUser, 3)
                    dr4("Leads") = dr4("Leads") + CInt(dr3("Leads"))

                    dr3("Meetings") = GetMeetingsCount("ItemDate", nextUser)
                    dr4("Meetings") = dr4("Meetings") + CInt(dr3("Meetings"))

                    dr3("Interviews") = GetInterviewsCount("InterviewDate", nextUser)
                    dr4("Interviews") = dr4("Interviews") + CInt(dr3("Interviews"))

                    dr3("Starters") = GetPlacementsCount(nextUser)
                    dr4("Starters") = dr4("Starters") + CInt(dr3("Starters"))

                    dr3("TotalLogs") = GetLogsCount(nextUser)
                    dr4("TotalLogs") = dr4("TotalLogs") + CInt(dr3("TotalLogs"))

                    dr3("EmailsSent") = GetEmailsCount(nextUser)
                    dr4("EmailsSent") = dr4("EmailsSent") + CInt(dr3("EmailsSent"))

                    dr3.EndEdit()
                    dtResults.Rows.Add(dr3)
                Next
                dr4.EndEdit()
            End If
        Next

        ' A grand total is only added when TeamsList has several entries, even if the team filter
        ' kept just one section in Results.
        If TeamsList.Count > 1 Then
            dr1 = CreateEmptyRecord()
            dr1("Username") = "Grand Totals"
            dr1.EndEdit()
            ' Only header rows are summed, so member rows are not counted twice; the loop stops at
            ' the Grand Totals row itself, which is the last header row. E.g. team headers with 4
            ' and 6 starters give 10.
            For Each dr2 As DataRow In dtResults.Rows
                If CBool(dr2("IsTeamName")) Then
                    If dr2("Username").ToString = "Grand Totals" Then
                        dr1.EndEdit()
                        Exit For
                    Else
                        dr1("Clients") = dr1("Clients") + CInt(dr2("Clients"))
                        dr1("Candidates") = dr1("Candidates") + CInt(dr2("Candidates"))
                        dr1("Vacancies") = dr1("Vacancies") + CInt(dr2("Vacancies"))
                        dr1("CVs Added") = dr1("CVs Added") + CInt(dr2("CVs Added"))
                        dr1("Meetings") = dr1("Meetings") + CInt(dr2("Meetings"))
                        dr1("Interviews") = dr1("Interviews") + CInt(dr2("Interviews"))
                        dr1("Starters") = dr1("Starters") + CInt(dr2("Starters"))
                        dr1("TotalLogs") = dr1("TotalLogs") + CInt(dr2("TotalLogs"))
                        dr1("Leads") = dr1("Leads") + CInt(dr2("Leads"))
                        dr1("EmailsSent") = dr1("EmailsSent") + CInt(dr2("EmailsSent"))
                    End If
                End If
            Next
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a name such as O'Brien becomes O''Brien inside a RowFilter string
    ''' literal; Nothing passes through unchanged.
    ''' </summary>
    Private Function FilterValue(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Private Function GetLogSales(ByVal user As String, ByVal rank As Integer) As Integer
        ' Maps a rank index to a log Tag value; a rank outside 0 to 7 throws
        ' IndexOutOfRangeException.
        Dim logRank() As Integer = {0, 1, 3, 5, 7, 8, 9, 11}
        ' The Dictionary indexer throws KeyNotFoundException if the user has no entry in
        ' shortUsers.
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Icon=14 AND Tag={1}", FilterValue(shortUsers(user)), logRank(rank))
        Return dvLogs.Count
    End Function

    Private Function GetClientCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("event=14 AND Username ='{0}'", FilterValue(user))
        Return dvJournal.Count
    End Function

    Private Function GetCandidateCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("event=15 AND Username ='{0}'", FilterValue(user))
        Return dvJournal.Count
    End Function

    Private Function GetVacancyCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("event=1 AND Username ='{0}'", FilterValue(user))
        Return dvJournal.Count
    End Function

    Private Function GetMeetingsCount(ByVal col As String, ByVal user As String) As Integer
        ' The diary query also admits rows whose RegDate falls in range, so this filter narrows
        ' the count to rows whose given column lies inside startDate to endDate.
        dvDiary.RowFilter = String.Format("Username='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", FilterValue(user), col, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Return dvDiary.Count
    End Function

    Private Function GetCVsToDatabase(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=2 AND Username ='{0}'", FilterValue(user))
        Return dvJournal.Count
    End Function

    Private Function GetInterviewsCount(ByVal col As String, ByVal user As String) As Integer
        ' Repeats the date bounds of the interview query for the chosen column and adds the user
        ' condition.
        dvInterviews.RowFilter = String.Format("Username ='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", FilterValue(user), col, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function

    Private Function GetCVSentCount(ByVal user As String, ByVal journalEvent As Integer) As Integer
        ' The caller supplies the journal event code; the Journal rows are already limited to the
        ' period by GetRawData.
        dvJournal.RowFilter = String.Format("Event={1} AND Username ='{0}'", FilterValue(user), journalEvent)
        Return dvJournal.Count
    End Function

    Private Function GetPlacementsCount(ByVal user As String) As Integer
        dvPlacements.RowFilter = String.Format("Username='{0}'", FilterValue(user))
        Return dvPlacements.Count
    End Function

    Private Function GetLogsCount(ByVal user As String) As Integer
        ' Counts every log item of the user in the period, whatever its Icon or Tag.
        dvLogs.RowFilter = String.Format("Shortuser='{0}'", FilterValue(shortUsers(user)))
        Return dvLogs.Count
    End Function

    Private Function GetEmailsCount(ByVal user As String) As Integer
        dvJournal.RowFilter = String.Format("Event=4 AND Username ='{0}'", FilterValue(user))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' Replaces every data view with fresh query results for the current date range; each query
    ''' covers whole days from 00:00:00 on startDate to 23:59:59 on endDate.
    ''' </summary>
    Private Sub GetRawData()
        Dim contactSql As String = "Select Descriptor, Username From Contacts " _
                                & "Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim vacancySql As String = "Select Username, SignedOff, PermanentJob From Vacancies " _
                                & "Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim journalsql As String = "Select Event, Username from Journal " _
                                & "where EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' "
        Dim interviewSql As String = "Select Username, RegDate, InterviewDate, InterviewNo, IsFinalInterview From Interviews " _
                        & "Where (InterviewDate>='{0}T00:00:00')  AND (InterviewDate<= '{1}T23:59:59')"
        Dim placementSql As String = "Select Username from Placements " _
                                & "where DatePlaced>='{0}T00:00:00' AND DatePlaced<= '{1}T23:59:59'"
        Dim logSql = "Select Shortuser, Icon, Tag from LogItems " _
                        & "Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59'"
        ' The OR conditions keep diary items where either ItemDate or RegDate meets each bound, so
        ' rows can arrive outside the ItemDate range; GetMeetingsCount filters them again.
        Dim diarySql = "Select Username, RegDate, ItemDate,  ContactId From DiaryTable " _
                        & "Where Icon=2 AND (ItemDate>='{0}T00:00:00' OR RegDate>='{0}T00:00:00') AND (ItemDate<= '{1}T23:59:59' OR RegDate <= '{1}T23:59:59') "

        Try
            RSObjectModel.Application.ShowStatus(Me, "Reading data")
            Cursor.Current = Cursors.WaitCursor

            ' Views from an earlier run are disposed before the new ones are built over fresh
            ' tables.
            If Not dvJournal Is Nothing Then dvJournal.Dispose()
            If Not dvInterviews Is Nothing Then dvInterviews.Dispose()
            If Not dvPlacements Is Nothing Then dvPlacements.Dispose()
            If Not dvLogs Is Nothing Then dvLogs.Dispose()
            If Not dvContacts Is Nothing Then dvContacts.Dispose()
            If Not dvVacancies Is Nothing Then dvVacancies.Dispose()
            If Not dvDiary Is Nothing Then dvDiary.Dispose()

            ' Dates are formatted yyyy-MM-dd so the string concatenation yields an unambiguous ISO
            ' date-time literal.
            dtContacts = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(contactSql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvContacts = New DataView(dtContacts)

            dtVacancies = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(vacancySql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvVacancies = New DataView(dtVacancies)

            dtJournal = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(journalSql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvJournal = New DataView(dtJournal)

            dtInterviews = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(interviewSql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvInterviews = New DataView(dtInterviews)

            dtPlacements = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(placementSql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvPlacements = New DataView(dtPlacements)

            dtLogs = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(logSql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvLogs = New DataView(dtLogs)

            dtDiary = RSObjectModel.Application.DataService.DataServer _
                .SQLQuery(String.Format(diarySql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvDiary = New DataView(dtDiary)
        Catch ex As System.Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' With teams on, names come from the Teams custom table and are sorted; an empty table or
    ''' HasTeams off falls back to the single "All Consultants" section.
    ''' </summary>
    Private Sub GetTeams()
        If HasTeams Then
            Dim drTeam As DataRow
            For Each drTeam In CType(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Teams").Rows
                TeamsList.Add(drTeam("TeamName").ToString())
            Next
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
    ''' Loads user-team pairs from the database, then makes sure every non-suspended user in the
    ''' Users table belongs to some section.
    ''' </summary>
    Private Sub HasTeamsInDB()
        dtUsersTeams = RSObjectModel.Application.DataService.DataServer.SQLQuery(getUsers)
        Dim dr, dr1 As DataRow
        For Each dr In dtUsersTeams.Rows
            ' The query returns UserName first and TeamName second, so the indexes are swapped to
            ' match the TeamUser(team, user) constructor.
            TeamUserList.AddItem(New TeamUser(dr(1).ToString(), dr(0).ToString()))
        Next
        ' With no pairs at all, every non-suspended user goes under "All Consultants", which is
        ' added to TeamsList only once.
        If TeamUserList.Count() = 0 Then 'All Users Unassigned to a team
            If Not TeamsList.Contains("All Consultants") Then TeamsList.Add("All Consultants")
            For Each dr1 In dtUsers.Rows
                'Skip any suspended users: The suspend table may not be there and so the suspended column will not be there.
                If (Not dtUsers.Columns.Contains("Suspended")) OrElse (dr1.IsNull("Suspended")) OrElse (Not CBool(dr1("Suspended"))) Then
                    TeamUserList.AddItem(New TeamUser("All Consultants", dr1("Username").ToString()))
                End If
            Next
        Else
            Dim tm As String
            For Each dr1 In dtUsers.Rows
                If (Not dtUsers.Columns.Contains("Suspended")) OrElse (dr1.IsNull("Suspended")) OrElse (Not CBool(dr1("Suspended"))) Then
                    ' CheckUser returns "Not in Team" only when it had to add the user, and an
                    ' empty string when the user was already paired.
                    tm = TeamUserList.CheckUser(dr1("Username").ToString)
                    If Not String.IsNullOrEmpty(tm) Then
                        If Not TeamsList.Contains(tm) Then TeamsList.Add(tm)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Puts every non-suspended user into the single "All Consultants" section that GetTeams
    ''' created.
    ''' </summary>
    Private Sub NoTeams()
        Dim dr As DataRow
        For Each dr In dtUsers.Rows
            ' OrElse short-circuits, so Suspended is only read when the column exists and holds a
            ' value.
            If (Not dtUsers.Columns.Contains("Suspended")) OrElse (dr.IsNull("Suspended")) OrElse (Not CBool(dr("Suspended"))) Then
                TeamUserList.AddItem(New TeamUser("All Consultants", dr("Username").ToString()))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a header row with every counter at 0 so that later additions never meet DBNull, and
    ''' appends it to dtResults at once.
    ''' </summary>
    Private Function CreateEmptyRecord() As DataRow
        Dim row As DataRow = dtResults.NewRow
        row("IsTeamName") = True
        row("Clients") = 0
        row("Candidates") = 0
        row("Vacancies") = 0
        row("CVs Added") = 0
        row("Leads") = 0
        row("Meetings") = 0
        row("Interviews") = 0
        row("Starters") = 0
        row("TotalLogs") = 0
        row("EmailsSent") = 0
        dtResults.Rows.Add(row)
        Return row
    End Function

    Private Sub CreateDataTable()
        ' On a rerun only the rows are cleared, keeping the column schema and the instance
        ' returned by Results.
        If Not dtResults Is Nothing Then
            dtResults.Clear()
            Exit Sub
        End If
        Dim col As DataColumn
        ' Column order here is the order in which Results presents the KPI columns.
        dtResults = New DataTable("Results")
        col = New DataColumn
        col.DataType = Type.GetType("System.Boolean")
        col.ColumnName = "IsTeamName"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.String")
        col.ColumnName = "Username"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Clients"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Candidates"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Vacancies"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "CVs Added"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Leads"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Meetings"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Interviews"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "Starters"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "TotalLogs"
        dtResults.Columns.Add(col)
        col = New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "EmailsSent"
        dtResults.Columns.Add(col)
    End Sub

End Class
