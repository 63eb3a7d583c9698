' Builds a table of per-consultant activity counts for a date range and ends it with a totals row.
' The constructor reads column definitions from the in-memory Settings table into a list of
' ReportColumn entries. It then shapes the results table from that list plus a fixed set of count
' columns. Run loads each source table once for the whole range through SQL queries and wraps each
' in a DataView. For every selected user it then sets a view's RowFilter and reads its Count, so
' the views are shared by all helpers and must be loaded before any helper is called.
Imports System.Text
Imports RSObjectModel
Public Class Report

#Region "Private declarations"
    ''' <summary>
    ''' Run sets this range, and only the date part is used: each query and filter spans from
    ''' midnight of startDate to 23:59:59 of endDate.
    ''' </summary>
    Private startDate As DateTime
    Private endDate As DateTime
    ''' <summary>
    ''' Set through SelectedTeam; an empty or unset value means Run applies no team filter.
    ''' </summary>
    Private team As String
    Private teamId As String
    Private summaryList As New List(Of SummaryItem)
    ''' <summary>
    ''' The constructor fixes the columns of this output table, and each Run clears and refills its
    ''' rows.
    ''' </summary>
    Private dtResults As New DataTable
    ''' <summary>
    ''' Raw query results for the current run; Run clears their rows once counting is done.
    ''' </summary>
    Private dtJournal As DataTable
    Private dtInterviews As DataTable
    Private dtPlacements As DataTable
    Private dtLogs As DataTable
    Private dtDiary As DataTable
    Private dtVacancies As DataTable
    Private dtLeads As DataTable
    Private dtShortListed As DataTable
    ''' <summary>
    ''' Each counting helper replaces the RowFilter on one of these views and reads Count, so the
    ''' filter in force is always whatever the last helper set.
    ''' </summary>
    Private dvJournal As DataView
    Private dvInterviews As DataView
    Private dvPlacements As DataView
    Private dvLogs As DataView
    Private dvDiary As DataView
    Private dvVacancies As DataView
    Private dvLeads As DataView
    Private dvShortListed As DataView
    Private dvSettings As DataView
    ''' <summary>
    ''' Holds the settings-driven columns in order, with each parent followed directly by its child
    ''' entries.
    ''' </summary>
    Private columnsList As New List(Of ReportColumn)
#End Region


    Public Sub New()
        dvSettings = New DataView(Application.CustomTables.Tables.Item("Settings"))
        ' Only Settings rows with Id 233 define report columns, one ReportColumn each, in the
        ' order the view returns them.
        dvSettings.RowFilter = "Id=233"
        Dim currColumn As ReportColumn
        For Each drv As DataRowView In dvSettings
            ' UserId becomes the label, StrValue1 the result column name, IntValue1 the tag and
            ' BoolValue1 the visibility.
            currColumn = New ReportColumn(drv("UserId").ToString, drv("StrValue1").ToString, drv("IntValue1"), drv("BoolValue1"))
            columnsList.Add(currColumn)
            ' A non-empty StrValue2 marks the entry as a parent, and its children are appended
            ' right after it.
            If Not String.IsNullOrEmpty(drv("StrValue2").ToString) Then
                currColumn.IsParent = True
                GetSubMenuItems(drv("SettingsId").ToString, drv("UserId").ToString, currColumn.MenuItem)
            End If
        Next
        ' A visible DTP column with tag 15 is always added last, so the results table always has a
        ' DTP column; Run fills it from log rows with Tag 15.
        currColumn = New ReportColumn("DTP", "DTP", 15, True)
        columnsList.Add(currColumn)
        dvSettings.Dispose()
        ' This must follow the loop, because the result columns are taken from the finished list.
        CreateResultsTable()
    End Sub

    ''' <summary>
    ''' Adds one child entry for each Settings row, of any Id, whose StrValue2 equals the given
    ''' SettingsId. Each child takes the parent's UserId as its label and the parent's MenuItem as
    ''' ParentItem. If no rows match, nothing is added.
    ''' </summary>
    Private Sub GetSubMenuItems(ByVal SettingsId As String, ByVal btnLabel As String, menuItem As String)
        Dim nestedMenuItems As DataRow() = CType(Application.CustomTables.Tables.Item("Settings"), DataTable).Select(String.Format("StrValue2='{0}'", SettingsId))
        Dim relatedNestedItem As ReportColumn
        For Each dr As DataRow In nestedMenuItems
            relatedNestedItem = New ReportColumn(btnLabel, dr("StrValue1").ToString, dr("IntValue1"), dr("BoolValue1"))
            relatedNestedItem.ParentItem = menuItem
            relatedNestedItem.IsChild = True
            columnsList.Add(relatedNestedItem)
        Next
    End Sub

    ''' <summary>
    ''' Builds the columns in this order: Consultant, then one Int32 column named by MenuItem for
    ''' each visible entry in list order, then nine fixed counts. Hidden entries get no column. A
    ''' DataTable needs unique column names, so a MenuItem that is repeated or equals a fixed name
    ''' makes Add throw and the constructor fail.
    ''' </summary>
    Private Sub CreateResultsTable()
        Dim column As New DataColumn
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "Consultant"
        dtResults.Columns.Add(column)
        For Each col As ReportColumn In columnsList
            If col.IsVisible Then
                column = New DataColumn
                column.DataType = Type.GetType("System.Int32")
                column.ColumnName = col.MenuItem
                dtResults.Columns.Add(column)
            End If
        Next
        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "CVsReceived"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "SpecCVs"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "SpecDetails"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Meetings"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Interviews"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Starters"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Roles"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "EmailsSent"
        dtResults.Columns.Add(column)

        column = New DataColumn
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "ShortListed"
        dtResults.Columns.Add(column)

    End Sub

    ''' <summary>
    ''' The setter resolves the team id at once, so the Teams table must be loaded before this is
    ''' assigned.
    ''' </summary>
    Public Property SelectedTeam As String
        Get
            Return team
        End Get
        Set(ByVal value As String)
            team = value
            teamId = GetTeamId(team)
        End Set
    End Property

    Public Property AllConsultants As Boolean

    ''' <summary>
    ''' Returns the live table, so a caller bound to it sees each Run clear and refill it.
    ''' </summary>
    Public ReadOnly Property Results As DataTable
        Get
            Return dtResults
        End Get
    End Property

    Public ReadOnly Property ColumnsListObject As List(Of ReportColumn)
        Get
            Return columnsList
        End Get
    End Property

    ''' <summary>
    ''' Returns the TeamId text of the first Teams row whose TeamName equals the given name. It
    ''' returns an empty string for an empty name or when no row matches, and Run then keeps only
    ''' users whose TeamId renders as empty.
    ''' </summary>
    Private Function GetTeamId(ByVal team As String) As String
        If String.IsNullOrEmpty(team) Then Return String.Empty
        Dim currentTeam As DataRow = CType(Application.CustomTables, DataSet).Tables.Item("Teams").Select.FirstOrDefault(Function(dr) dr("TeamName") = team)
        If currentTeam Is Nothing Then Return String.Empty
        Return currentTeam("TeamId").ToString
    End Function

    ''' <summary>
    ''' Recomputes the results for the inclusive range st to en. GetRawData has already shown any
    ''' failure itself, so Run just returns and leaves Results empty after the Clear.
    ''' </summary>
    Public Sub Run(st As DateTime, en As DateTime)
        startDate = st
        endDate = en
        dtResults.Clear()
        Try
            GetRawData()
        Catch
            Return
        End Try
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim currUser As String
            Dim consultantResults As DataRow
            ' Every count column of the totals row starts at 0 so the += additions below work; the
            ' row is appended only after all consultants.
            Dim totalsRow As DataRow = dtResults.NewRow
            For Each col As DataColumn In dtResults.Columns
                If col.ColumnName = "Consultant" Then
                    totalsRow(col) = "Totals"
                Else
                    totalsRow(col) = 0
                End If
            Next
            Dim dvUsers As New DataView(CType(Application.CustomTables, DataSet).Tables.Item("Users"))
            ' Sorting by Username puts the consultant rows in alphabetical order.
            dvUsers.Sort = "Username"
            For Each drv As DataRowView In dvUsers
                ' A null Suspended is written back as False into the Users row itself, so later
                ' reads of that row also see False.
                If drv.Row.IsNull("Suspended") Then drv("Suspended") = False
                If Not CBool(drv("Suspended")) Then
                    ' VB string equality treats Nothing as equal to an empty string, so an unset
                    ' team also takes this branch. With no team, users with a negative UserStatus
                    ' are skipped unless they are the logged-in user; with a team, only users
                    ' whose TeamId matches are kept.
                    If team = String.Empty Then
                        If CInt(drv("UserStatus")) < 0 AndAlso Not String.Equals(drv("Username").ToString, Application.LoginName) Then Continue For
                    Else
                        If Not String.Equals(teamId, drv("TeamId").ToString) Then Continue For
                    End If
                    currUser = drv("Username").ToString
                    consultantResults = dtResults.NewRow
                    consultantResults.Item("Consultant") = currUser
                    ' Each count below filters one shared view for this user and is also added to
                    ' the same column of the totals row.
                    consultantResults.Item("SpecCVs") = GetCVSpecs(currUser, drv("ShortUser").ToString)
                    totalsRow("SpecCVs") += CInt(consultantResults.Item("SpecCVs"))
                    consultantResults.Item("SpecDetails") = GetSpecs(currUser, drv("ShortUser").ToString)
                    totalsRow("SpecDetails") += CInt(consultantResults.Item("SpecDetails"))
                    consultantResults.Item("Meetings") = GetMeetingsCount("ItemDate", currUser)
                    totalsRow("Meetings") += CInt(consultantResults.Item("Meetings"))
                    consultantResults.Item("Interviews") = GetInterviewsCount("InterviewDate", currUser)
                    totalsRow("Interviews") += CInt(consultantResults.Item("Interviews"))
                    consultantResults.Item("ShortListed") = GetShortListed(currUser)
                    totalsRow("ShortListed") += CInt(consultantResults.Item("ShortListed"))
                    consultantResults.Item("CVsReceived") = GetCVsReceived(currUser, drv("ShortUser").ToString)
                    totalsRow("CVsReceived") += CInt(consultantResults.Item("CVsReceived"))
                    consultantResults.Item("Starters") = GetPlacementsCount(currUser)
                    totalsRow("Starters") += CInt(consultantResults.Item("Starters"))
                    consultantResults.Item("Roles") = GetVacancies(currUser)
                    totalsRow("Roles") += CInt(consultantResults.Item("Roles"))
                    consultantResults.Item("EmailsSent") = GetEmailsCount(currUser)
                    totalsRow("EmailsSent") += CInt(consultantResults.Item("EmailsSent"))
                    ' Lead is not one of the fixed columns, so this needs a settings entry named
                    ' Lead. Writing to a column that does not exist throws ArgumentException,
                    ' which the outer Catch shows in a message box.
                    consultantResults.Item("Lead") = GetLeads(currUser)
                    totalsRow("Lead") += CInt(consultantResults.Item("Lead"))
                    ' The extra log-based counts run only when some Settings row has Id 195, and
                    ' the check is repeated for every user. Recruit, Lead Chase, Approach Call and
                    ' Sales Meeting also need columns from the settings, while DTP always exists.
                    If CType(Application.CustomTables, DataSet).Tables.Item("Settings").Select.Count(Function(p) p("Id") = 195) > 0 Then
                        consultantResults.Item("Recruit") = GetRecruit(drv("ShortUser").ToString)
                        totalsRow("Recruit") += CInt(consultantResults.Item("Recruit"))
                        ' Each log count filters by ShortUser and a single Tag value, and the
                        ' view's Count is the result.
                        dvLogs.RowFilter = String.Format("ShortUser= '{0}' And Tag=51", drv("shortUser"))
                        consultantResults.Item("Lead Chase") = dvLogs.Count
                        totalsRow("Lead Chase") += CInt(consultantResults.Item("Lead Chase"))
                        dvLogs.RowFilter = String.Format("ShortUser= '{0}' And Tag=15", drv("shortUser"))
                        consultantResults.Item("DTP") = dvLogs.Count
                        totalsRow("DTP") += CInt(consultantResults.Item("DTP"))
                        dvLogs.RowFilter = String.Format("ShortUser= '{0}' And Tag=50", drv("shortUser"))
                        consultantResults.Item("Approach Call") = dvLogs.Count
                        totalsRow("Approach Call") += CInt(consultantResults.Item("Approach Call"))
                        dvLogs.RowFilter = String.Format("ShortUser= '{0}' And Tag=52", drv("shortUser"))
                        consultantResults.Item("Sales Meeting") = dvLogs.Count
                        totalsRow("Sales Meeting") += CInt(consultantResults.Item("Sales Meeting"))
                    End If
                    dtResults.Rows.Add(consultantResults)
                End If
            Next
            dtResults.Rows.Add(totalsRow)
            ' The views and raw rows are released once the counts are in, and the next Run
            ' rebuilds both in GetRawData.
            dvJournal.Dispose()
            dvInterviews.Dispose()
            dvPlacements.Dispose()
            dvLogs.Dispose()
            dvDiary.Dispose()
            dvVacancies.Dispose()
            dvLeads.Dispose()
            dvShortListed.Dispose()

            dtJournal.Rows.Clear()
            dtInterviews.Rows.Clear()
            dtPlacements.Rows.Clear()
            dtLogs.Rows.Clear()
            dtDiary.Rows.Clear()
            dtVacancies.Rows.Clear()
            dtLeads.Rows.Clear()
            dtShortListed.Rows.Clear()
        Catch ex As Exception
            ' The error is shown but not rethrown. Consultant rows added before the failure stay
            ' in Results, and no totals row is added.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Runs eight SQL queries, each bounded from startDate at 00:00:00 to endDate at 23:59:59 with
    ''' dates in yyyy-MM-dd form. For example, when st and en fall on the same day, exactly that day
    ''' is covered. On failure it shows the error and rethrows, and Run catches this to stop.
    ''' </summary>
    Private Sub GetRawData()
        Dim qJournal As String = "Select Event, Username from Journal where " & "EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' "
        Dim qInterviews As String = "Select Username, RegDate, InterviewDate, InterviewNo, IsFinalInterview From Interviews " & "Where (InterviewDate>='{0}T00:00:00')  AND (InterviewDate<= '{1}T23:59:59')"
        Dim qPlacements As String = "Select Username from Placements where DatePlaced>='{0}T00:00:00' AND DatePlaced<= '{1}T23:59:59'"
        Dim qLogs As String = "Select Shortuser, Icon, Tag from LogItems Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59'"
        ' Diary rows with Icon 2 are kept when either ItemDate or RegDate is at or after the
        ' start, and either is at or before the end. This is broader than a range on one column;
        ' GetMeetingsCount narrows it to the column it is given.
        Dim qDiary As String = "Select Username, RegDate, ItemDate,  ContactId " & "From DiaryTable Where Icon=2 " & "AND (ItemDate>='{0}T00:00:00' OR RegDate>='{0}T00:00:00') " & "AND (ItemDate<= '{1}T23:59:59' OR RegDate <= '{1}T23:59:59') "
        Dim qVacancies As String = "Select Username, SignedOff, PermanentJob From Vacancies " & "Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
        Dim qLeads As String = "Select Username1, LeadDate From Leads " & "Where LeadDate>='{0}T00:00:00' AND LeadDate <='{1}T23:59:59'"
        Dim qShortListed As String = "Select Username From CandidatesList2 where RegDate >='{0}T00:00:00' AND RegDate <='{1}T23:59:59'"
        Try
            Application.ShowStatus(Me, "Reading data")
            Cursor.Current = Cursors.WaitCursor
            If dvJournal IsNot Nothing Then dvJournal.Dispose()
            If dvInterviews IsNot Nothing Then dvInterviews.Dispose()
            If dvPlacements IsNot Nothing Then dvPlacements.Dispose()
            If dvLogs IsNot Nothing Then dvLogs.Dispose()
            dtJournal = Application.DataService.DataServer.SQLQuery(String.Format(qJournal, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvJournal = New DataView(dtJournal)

            dtInterviews = Application.DataService.DataServer.SQLQuery(String.Format(qInterviews, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvInterviews = New DataView(dtInterviews)

            dtPlacements = Application.DataService.DataServer.SQLQuery(String.Format(qPlacements, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvPlacements = New DataView(dtPlacements)

            dtLogs = Application.DataService.DataServer.SQLQuery(String.Format(qLogs, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvLogs = New DataView(dtLogs)

            dtDiary = Application.DataService.DataServer.SQLQuery(String.Format(qDiary, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvDiary = New DataView(dtDiary)

            dtVacancies = Application.DataService.DataServer.SQLQuery(String.Format(qVacancies, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvVacancies = New DataView(dtVacancies)

            dtLeads = Application.DataService.DataServer.SQLQuery(String.Format(qLeads, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvLeads = New DataView(dtLeads)

            dtShortListed = Application.DataService.DataServer.SQLQuery(String.Format(qShortListed, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            dvShortListed = New DataView(dtShortListed)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Throw
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tag clause by prefixing each tag with OR and then replacing "(OR" with "(". For
    ''' tags 31, 32 and 33 this gives "( Tag = 31 OR Tag = 32 OR Tag = 33 )", which is ANDed with
    ''' the ShortUser match.
    ''' </summary>
    Private Function GetRecruit(ByVal shortUser As String) As Integer
        Dim results As Integer()
        results = {31, 32, 33}
        Dim sb As New StringBuilder
        sb.Append("(")
        For Each r As Integer In results
            sb.Append(String.Format("OR Tag = {0} ", r))
        Next
        sb.Append(")")
        sb.Replace("(OR", "(")
        dvLogs.RowFilter = String.Format("ShortUser= '{0}' AND {1}", shortUser, sb.ToString)
        Return dvLogs.Count
    End Function

    ''' <summary>
    ''' Counts log rows for one short user and one tag, the same filter Run writes inline for its
    ''' log columns.
    ''' </summary>
    Private Function GetLogItem(ByVal tag As Integer, ByVal shortUser As String) As Integer
        dvLogs.RowFilter = String.Format("ShortUser='{0}' AND Tag={1}", shortUser, tag)
        Return dvLogs.Count
    End Function

    ''' <summary>
    ''' Leads store the consultant in Username1. Single quotes are doubled so a name containing one
    ''' stays inside the quoted filter literal, for example a'b becomes a''b.
    ''' </summary>
    Private Function GetLeads(ByVal user As String) As Integer
        dvLeads.RowFilter = String.Format("Username1='{0}'", user.Replace("'", "''"))
        Return dvLeads.Count
    End Function

    ''' <summary>
    ''' The journal helpers each count this user's rows with one Event code: 3 here, 52 in GetSpecs
    ''' and 9 in GetCVSpecs.
    ''' </summary>
    Private Function GetCVsReceived(user As String, shortUser As String) As Integer
        dvJournal.RowFilter = String.Format("Username='{0}' AND Event=3", user.Replace("'", "''"))
        Return dvJournal.Count
    End Function

    Private Function GetSpecs(user As String, shortUser As String) As Integer
        dvJournal.RowFilter = String.Format("Username='{0}' AND Event=52", user.Replace("'", "''"))
        Return dvJournal.Count
    End Function

    Private Function GetCVSpecs(user As String, shortUser As String) As Integer
        dvJournal.RowFilter = String.Format("Username='{0}' AND Event=9", user.Replace("'", "''"))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' The column name goes into the filter as given, so it must name a date column of the diary
    ''' data. Run passes ItemDate, which narrows the query's either-date rows to those whose
    ''' ItemDate is in range.
    ''' </summary>
    Private Function GetMeetingsCount(col As String, user As String) As Integer
        dvDiary.RowFilter = String.Format("Username='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", user.Replace("'", "''"), col, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Return dvDiary.Count
    End Function
    ''' <summary>
    ''' Run passes InterviewDate, which repeats the range the query already applied, so in practice
    ''' this counts the user's interviews.
    ''' </summary>
    Private Function GetInterviewsCount(col As String, user As String) As Integer
        dvInterviews.RowFilter = String.Format("Username ='{0}' AND {1} >='{2}T00:00:00' AND {1} <= '{3}T23:59:59'", user.Replace("'", "''"), col, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Return dvInterviews.Count
    End Function
    ''' <summary>
    ''' The query already limited placements by DatePlaced, so only the user is filtered here.
    ''' </summary>
    Private Function GetPlacementsCount(user As String) As Integer
        dvPlacements.RowFilter = String.Format("Username='{0}'", user.Replace("'", "''"))
        Return dvPlacements.Count
    End Function
    ''' <summary>
    ''' The query already limited vacancies to the RegDate range, so this counts the user's
    ''' vacancies registered in it.
    ''' </summary>
    Private Function GetVacancies(user As String) As Integer
        dvVacancies.RowFilter = String.Format("Username ='{0}'", user.Replace("'", "''"))
        Return dvVacancies.Count
    End Function

    ''' <summary>
    ''' Counts every log row of the short user, whatever its tag.
    ''' </summary>
    Private Function GetLogsCount(user As String, shortUser As String) As Integer
        dvLogs.RowFilter = String.Format("Shortuser='{0}'", shortUser)
        Return dvLogs.Count
    End Function

    ''' <summary>
    ''' Counts journal rows with Event 4 or 33, which are grouped in brackets so the user match
    ''' applies to both.
    ''' </summary>
    Private Function GetEmailsCount(user As String) As Integer
        dvJournal.RowFilter = String.Format("(Event=4 or Event=33) AND Username ='{0}'", user.Replace("'", "''"))
        Return dvJournal.Count
    End Function

    ''' <summary>
    ''' Counts rows the user registered in CandidatesList2 within the range.
    ''' </summary>
    Private Function GetShortListed(user As String) As Integer
        dvShortListed.RowFilter = String.Format("Username='{0}'", user.Replace("'", "''"))
        Return dvShortListed.Count
    End Function
End Class
''' <summary>
''' One configurable report column. LogLabel holds the defining settings row's UserId, MenuItem
''' names the result column, Tag is a numeric code, and IsVisible decides whether a result column is
''' created. IsParent, IsChild and ParentItem link a parent entry to the child entries Report adds
''' beneath it.
''' </summary>
Public Class ReportColumn
    ''' <summary>
    ''' Every entry starts as a standalone item, and Report's constructor sets the parent and child
    ''' fields afterwards.
    ''' </summary>
    Public Sub New(ByVal label As String, ByVal item As String, ByVal value As Integer, ByVal isVis As Boolean)
        LogLabel = label
        MenuItem = item
        Tag = value
        IsVisible = isVis
        IsParent = False
        ParentItem = String.Empty
        IsChild = False
    End Sub
    Public Property LogLabel As String
    Public Property MenuItem As String
    Public Property Tag As Integer
    Public Property IsVisible As Boolean
    Public Property IsParent As Boolean
    Public Property IsChild As Boolean
    Public Property ParentItem As String
End Class
