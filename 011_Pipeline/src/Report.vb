' Builds a vacancy pipeline table for a report. It queries open vacancies (Status 0 or 1) through
' DataService.DataServer.SQLQuery and drops rows whose user is suspended or missing from the Users
' table. It then adds count columns, fills them with all-time interview, CV, offer and placement
' totals, and gives each row a highlight colour. FromDate stores the period and raises
' PeriodSelected, which the constructor wires to OnPeriodSelected; that handler rebuilds the table
' and adds counts limited to the period. HasSignedOffCol, HasDateClosed and FromPropertyDate shape
' the main query, so set them before calling FromDate.
Imports Microsoft.Office.Interop
Imports DevExpress.XtraEditors
Imports RSFunctions2
Imports RSObjectModel.Application
Imports System.Drawing.Printing

Public Class Report

    ''' <summary>
    ''' Raised only by FromDate and handled by OnPeriodSelected, so choosing a period always
    ''' rebuilds the whole table synchronously.
    ''' </summary>
    Public Event PeriodSelected()

    ''' <summary>
    ''' Working table exposed by the DataTable property; GetVacancyData disposes it and replaces it
    ''' with a fresh query result each time.
    ''' </summary>
    Private dt As DataTable
    ''' <summary>
    ''' Users table taken from CustomTables; IsSuspended reads it, so it must be loaded before the
    ''' vacancy rows are filtered.
    ''' </summary>
    Private dtUsers As DataTable
    Private reportPeriod As String = "Month"
    Private reportDate1 As Date = Date.Today
    Private team As String = ""

    Private hasTeamsFlag As Boolean
    Private startDate As Date
    Private endDate As Date
    Private startDateString As String
    Private endDateString As String
    Private oneYearDateString = (Date.Today.AddDays(-365)).ToString("dd-MMM-yyyy")
    Private fromDateString As String = (Date.Today.AddDays(-365)).ToString("dd-MMM-yyyy")
    Private daysInMonth() As Integer = {0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
    Private getTeams As String = "SELECT Users.UserName, Teams.TeamName FROM Users INNER JOIN Teams ON Users.TeamId = Teams.TeamId"
    ''' <summary>
    ''' Used when there is no signed-off column; it has no date filter, so every open vacancy is
    ''' returned whatever the period. The ",DateClosed" text must stay spelled exactly this way,
    ''' because GetVacancyData removes it with Replace when HasDateClosed is false.
    ''' </summary>
    Private noTeamsQuery As String = "SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName, Vacancies.JobStatus,Vacancies.Sector,Vacancies.Location, Vacancies.RegDate, Vacancies.Fee, Vacancies.PermanentJob, Status ,DateClosed, VacancyId " & _
                                    "From Vacancies Where (Status= 0 OR Status =1)"
    ''' <summary>
    ''' {0} is the column name from FromPropertyDate; {1} and {2} are the period strings. A row
    ''' qualifies when that column falls between midnight of the start day and 23:59:59 of the end
    ''' day, and rows are ordered by the same column.
    ''' </summary>
    Private noTeamsQuerySignedOff As String = "SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName, Vacancies.JobStatus,Vacancies.Sector,
                                            Vacancies.Location, Vacancies.RegDate, Vacancies.Lastupdate, Vacancies.Fee, Vacancies.PermanentJob, Vacancies.SignedOff, Status ,DateClosed, VacancyId 
                                            From Vacancies Where (Status= 0 OR Status =1) AND {0}>= '{1}T00:00:00' AND {0}<= '{2}T23:59:59' Order by Vacancies.{0}"
    Private notInTeam As String = "SELECT Vacancies.JobNumber, Vacancies.UserName, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName, Vacancies.JobStatus,Vacancies.Sector,Vacancies.Location, Vacancies.RegDate, Vacancies.Fee, Vacancies.PermanentJob, Status ,DateClosed, VacancyId" &
                                    " FROM  Vacancies INNER JOIN  Users ON Vacancies.UserId = Users.UserId WHERE (Users.TeamId IS NULL) OR (Users.Teamid = '')"
    ''' <summary>
    ''' Interviews in the period, filled with the same start and end strings as the vacancy query.
    ''' </summary>
    Private GetInts As String = "Select VacancyId, InterviewNo, IsFinalInterview From Interviews Where InterviewDate >= '{0}T00:00:00' AND InterviewDate<= '{1}T23:59:59'"
    Private Interviews As DataTable
    ''' <summary>
    ''' CVs sent in the period; the rows are matched to vacancies by JobNumber in OnPeriodSelected.
    ''' </summary>
    Private GetCVData As String = "Select JobNumber From CandidatesList2 Where DateCVSent >= '{0}T00:00:00' AND DateCVSent<= '{1}T23:59:59'"
    Private CVTable As DataTable
    Private GetAllInts As String = "Select VacancyId, InterviewNo, IsFinalInterview From Interviews"
    Private AllInts As DataTable
    Private GetAllCVsSent As String = "Select JobNumber From CandidatesList2 Where CVSent = 'True'"
    Private AllCVs As DataTable
    Private GetAllPlaced As String = "Select VacancyId from Placements"
    Private GetAllOffers As String = "Select JobNumber From CandidatesList2 Where Offered='True'"
    Private dtOffers As DataTable
    Private dtPlaced As DataTable
    ''' <summary>
    ''' Backing flags for HasSignedOffCol and HasDateClosed; GetVacancyData reads both to pick the
    ''' query text.
    ''' </summary>
    Private signedOffCol As Boolean = False
    Private dateClosedCol As Boolean = False

    Public Sub New()
        AddHandler PeriodSelected, AddressOf OnPeriodSelected
    End Sub

    ''' <summary>
    ''' Open the vacancy dataset
    ''' </summary>
    Public Sub GetVacancyData()
        ' The order of steps matters: the added columns must exist before the fill methods write
        ' to them, and SetHighlightColour must run last because it reads the totals. Any exception
        ' that reaches this Catch shows one generic message.
        Try
            Cursor.Current = Cursors.WaitCursor
            If dtUsers IsNot Nothing Then dtUsers.Dispose()
            dtUsers = CType(CustomTables, DataSet).Tables("Users")

            If dt IsNot Nothing Then dt.Dispose()
            ' Four combinations are possible: the signed-off query (filtered by period) or the
            ' plain query, each with or without the DateClosed column.
            If HasSignedOffCol Then
                If HasDateClosed Then
                    dt = DataService.DataServer.SQLQuery(String.Format(noTeamsQuerySignedOff, FromPropertyDate, startDateString, endDateString))
                Else
                    dt = DataService.DataServer.SQLQuery(String.Format(noTeamsQuerySignedOff.Replace(",DateClosed", ""), FromPropertyDate, startDateString, endDateString))
                End If
            Else
                If HasDateClosed Then
                    dt = DataService.DataServer.SQLQuery(noTeamsQuery)
                Else
                    dt = DataService.DataServer.SQLQuery(noTeamsQuery.Replace(",DateClosed", ""))
                End If
            End If
            ' Matching rows are collected first and removed afterwards, because removing rows
            ' while For Each walks dt.Rows would break the enumeration.
            Dim matches As New List(Of DataRow)
            For Each r As DataRow In dt.Rows
                If IsSuspended(r("Username").ToString) Then
                    matches.Add(r)
                End If
            Next
            For Each m As DataRow In matches
                dt.Rows.Remove(m)
            Next
            AddDataColumns()
            GetTeamNames()
            GetInterviewTotals()
            GetCVTotals()
            GetOffersTotal()
            GetPlacements()
            SetHighlightColour()

        Catch ex As Exception
            MessageBox.Show("Cannot read vacancy data")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub GetClosedDates()

    End Sub
    ''' <summary>
    ''' Returns False when Users has no Suspended column or the value is null. It returns True when
    ''' the user name is not found, so vacancies of unknown users are dropped as well. Single quotes
    ''' are doubled so that the name is valid inside the Select filter expression.
    ''' </summary>
    Private Function IsSuspended(userName As String) As Boolean
        'Determine if user is suspended
        If Not dtUsers.Columns.Contains("Suspended") Then
            Return False
        End If
        Dim rows As DataRow() = dtUsers.Select(String.Format("Username = '{0}'", userName.Replace("'", "''")))
        If rows.Length > 0 Then
            If rows(0).IsNull("Suspended") Then
                Return False
            End If
            Return CBool(rows(0)("Suspended"))
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Blank user names are skipped and keep a null TeamName. Users with no team row get an empty
    ''' string. rows(0)(1) is TeamName, the second column of the getTeams query.
    ''' </summary>
    Private Sub GetTeamNames()
        'Get table of users and teamnames
        Dim dtUsersTeams As DataTable = DataService.DataServer.SQLQuery(getTeams)
        For Each r As DataRow In dt.Rows
            If Not r("UserName").ToString() = "" Then
                'Get teamname from usersTeams datatable
                Dim rows As DataRow() = dtUsersTeams.Select(String.Format("UserName = '{0}'", r("Username").ToString.Replace("'", "''")))
                If rows.Length = 0 Then
                    r("TeamName") = ""
                Else
                    r("TeamName") = rows(0)(1)
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Use all time interviews instead of period
    ''' </summary>
    Private Sub GetInterviewTotals()
        Try
            AllInts = DataService.DataServer.SQLQuery(GetAllInts)
            For Each r As DataRow In dt.Rows
                Dim rows As DataRow() = AllInts.Select(String.Format("VacancyId = '{0}' AND InterviewNo = 1", r(0)))
                r("Total 1st Interviews") = rows.Length
                rows = AllInts.Select(String.Format("VacancyId = '{0}' AND InterviewNo > 1", r(0)))
                r("Total 2nd Interviews") = rows.Length
                rows = AllInts.Select(String.Format("VacancyId = '{0}' AND IsFinalInterview='True'", r(0)))
                r("Total Final Interviews") = rows.Length
            Next
            ' The lookup table is only needed for this pass, so it is cleared and disposed; the
            ' next rebuild queries it again.
            AllInts.Clear()
            AllInts.Dispose()
        Catch ex As Exception
            MessageBox.Show("Cannot read Interview data " & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Counts candidate rows with Offered = 'True' whose JobNumber equals the row's first column.
    ''' </summary>
    Private Sub GetOffersTotal()
        Try
            dtOffers = DataService.DataServer.SQLQuery(GetAllOffers)
            For Each r As DataRow In dt.Rows
                Dim rows As DataRow() = dtOffers.Select(String.Format("JobNumber = '{0}'", r(0)))
                r("Total Offers") = rows.Length
            Next
            dtOffers.Clear()
            dtOffers.Dispose()
        Catch ex As Exception
            MessageBox.Show("Cannot read Offer data")
        End Try
    End Sub
    ''' <summary>
    ''' Counts candidate rows with CVSent = 'True' per JobNumber, with no date limit, unlike the
    ''' period CV count.
    ''' </summary>
    Private Sub GetCVTotals()
        Try
            AllCVs = DataService.DataServer.SQLQuery(GetAllCVsSent)
            For Each r As DataRow In dt.Rows
                Dim rows As DataRow() = AllCVs.Select(String.Format("JobNumber = '{0}'", r(0)))
                r("Total CVs Sent") = rows.Length
            Next
            AllCVs.Clear()
            AllCVs.Dispose()
        Catch ex As Exception
            MessageBox.Show("Cannot read CV data")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Has no Try block, so a query failure here goes up to GetVacancyData's handler and skips
    ''' SetHighlightColour.
    ''' </summary>
    Private Sub GetPlacements()
        dtPlaced = DataService.DataServer.SQLQuery(GetAllPlaced)
        For Each r As Object In dt.Rows
            Dim rows As DataRow() = dtPlaced.Select(String.Format("VacancyId = '{0}'", r(0)))
            r("Placements") = rows.Length
        Next
        dtPlaced.Clear()
        dtPlaced.Dispose()
    End Sub
    ''' <summary>
    ''' The first matching branch wins, so the branch order sets priority. Age comes first: a
    ''' vacancy registered more than 90 days ago is Red whatever its interviews are. Examples: 1st =
    ''' 2 and 2nd = 2 gives Green; a total of exactly 1 gives Blue; 1st = 3 and 2nd = 1 gives
    ''' Purple; 1st = 1, 2nd = 1 and Final = 1 gives Brown. Pink needs 1 CV, 1st = 1, 2nd = 1 and no
    ''' final interview. Rows that match no branch keep a null Colour.
    ''' </summary>
    Private Sub SetHighlightColour()
        For Each r As DataRow In dt.Rows
            'RED
            If CDate(r("RegDate")).AddDays(90) < Date.Today Then
                r("Colour") = "Red"
                'ORANGE
            ElseIf CInt(r("Total 1st Interviews")) + CInt(r("Total 2nd Interviews")) + CInt(r("Total Final Interviews")) = 0 Then
                r("Colour") = "Orange"
                'GREEN
            ElseIf CInt(r("Total 1st Interviews")) > 1 And CInt(r("Total 2nd Interviews")) > 1 Then
                r("Colour") = "Green"
                'BLUE
            ElseIf CInt(r("Total 1st Interviews")) + CInt(r("Total 2nd Interviews")) + CInt(r("Total Final Interviews")) = 1 Then
                r("Colour") = "Blue"
                'PURPLE
            ElseIf CInt(r("Total 1st Interviews")) > 1 And CInt(r("Total 2nd Interviews")) < 2 Then
                r("Colour") = "Purple"
                'BROWN
            ElseIf CInt(r("Total Final Interviews")) > 0 Then
                r("Colour") = "Brown"
                'PINK
            ElseIf CInt(r("Total CVs Sent")) = 1 And CInt(r("Total 1st Interviews")) = 1 And CInt(r("Total 2nd Interviews")) = 1 Then
                r("Colour") = "Pink"
            Else
                r.EndEdit()

            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds twelve columns to the freshly queried dt. Adding a column name that already exists
    ''' would throw, so this must run only once per query result. The four period columns stay null
    ''' until OnPeriodSelected fills them.
    ''' </summary>
    Private Sub AddDataColumns()

        Dim myColumn1 As New DataColumn
        myColumn1.ColumnName = "TeamName"
        myColumn1.DataType = GetType(String)
        dt.Columns.Add(myColumn1)

        Dim myColumn As New DataColumn
        myColumn.ColumnName = "CVs Sent"
        myColumn.DataType = GetType(Integer)
        dt.Columns.Add(myColumn)

        Dim myColumn2 As New DataColumn
        myColumn2.ColumnName = "1st Interviews"
        myColumn2.DataType = GetType(Integer)
        dt.Columns.Add(myColumn2)

        Dim myColumn3 As New DataColumn
        myColumn3.ColumnName = "2nd Interviews"
        myColumn3.DataType = GetType(Integer)
        dt.Columns.Add(myColumn3)

        Dim myColumn4 As New DataColumn
        myColumn4.ColumnName = "Final Interviews"
        myColumn4.DataType = GetType(Integer)
        dt.Columns.Add(myColumn4)
        'Total CVs Sent
        Dim myColumn5 As New DataColumn
        myColumn5.ColumnName = "Total CVs Sent"
        myColumn5.DataType = GetType(Integer)
        dt.Columns.Add(myColumn5)
        'Total Interviews
        Dim myColumn6 As New DataColumn
        myColumn6.ColumnName = "Total 1st Interviews"
        myColumn6.DataType = GetType(Integer)
        dt.Columns.Add(myColumn6)

        Dim myColumn7 As New DataColumn
        myColumn7.ColumnName = "Total 2nd Interviews"
        myColumn7.DataType = GetType(Integer)
        dt.Columns.Add(myColumn7)

        Dim myColumn8 As New DataColumn
        myColumn8.ColumnName = "Total Final Interviews"
        myColumn8.DataType = GetType(Integer)
        dt.Columns.Add(myColumn8)

        Dim myColumn9 As New DataColumn
        myColumn9.ColumnName = "Total Offers"
        myColumn9.DataType = GetType(Integer)
        dt.Columns.Add(myColumn9)

        Dim myColumn10 As New DataColumn
        myColumn10.ColumnName = "Placements"
        myColumn10.DataType = GetType(Integer)
        dt.Columns.Add(myColumn10)

        'Colour of row
        Dim myColumn11 As New DataColumn
        myColumn11.ColumnName = "Colour"
        myColumn11.DataType = GetType(String)
        dt.Columns.Add(myColumn11)


    End Sub
    ''' <summary>
    ''' Rebuilds the table first so that the period columns exist, then loads the period interview
    ''' and CV tables and counts their matches per row, again using the row's first column as the
    ''' key.
    ''' </summary>
    Private Sub OnPeriodSelected()
        GetVacancyData()

        GetPeriodInterviews()
        GetPeriodCVData()
        For Each r As DataRow In dt.Rows
            'Calculated for chosen period
            Dim rows1 As DataRow() = CVTable.Select(String.Format("JobNumber = '{0}'", r(0)))
            r("CVs Sent") = rows1.Length
            rows1 = Interviews.Select(String.Format("VacancyId = '{0}' AND InterviewNo = 1", r(0)))
            r("1st Interviews") = rows1.Length
            rows1 = Interviews.Select(String.Format("VacancyId = '{0}' AND InterviewNo > 1", r(0)))
            r("2nd Interviews") = rows1.Length
            rows1 = Interviews.Select(String.Format("VacancyId = '{0}' AND IsFinalInterview='True'", r(0)))
            r("Final Interviews") = rows1.Length
        Next

    End Sub
    ''' <summary>
    ''' Disposes the previous period table before replacing it; if the query fails, the message is
    ''' shown and the method returns normally.
    ''' </summary>
    Private Sub GetPeriodInterviews()
        Try
            If Interviews IsNot Nothing Then Interviews.Dispose()
            Cursor.Current = Cursors.WaitCursor
            Interviews = DataService.DataServer.SQLQuery(String.Format(GetInts, startDateString, endDateString))
        Catch ex As Exception
            MessageBox.Show("Cannot get Interview data")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as GetPeriodInterviews, but for CVs sent within the period.
    ''' </summary>
    Private Sub GetPeriodCVData()
        Try
            If CVTable IsNot Nothing Then CVTable.Dispose()
            Cursor.Current = Cursors.WaitCursor
            CVTable = DataService.DataServer.SQLQuery(String.Format(GetCVData, startDateString, endDateString))

        Catch ex As Exception
            MessageBox.Show("Cannot get CV data")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Public Property HasDateClosed() As Boolean
        Get
            Return dateClosedCol
        End Get
        Set(ByVal value As Boolean)
            dateClosedCol = value
        End Set
    End Property
    Public Property HasSignedOffCol() As Boolean
        Get
            Return signedOffCol
        End Get
        Set(ByVal value As Boolean)
            signedOffCol = value
        End Set
    End Property
    ''' <summary>
    ''' The setter formats the date as "dd MMM yyyy", while FromDate writes "yyyy-MM-dd". Whichever
    ''' ran last decides the text used in the queries and in ReportStart.
    ''' </summary>
    Public Property [StartReport]() As Date
        Get
            Return Me.startDate
        End Get
        Set(ByVal value As Date)
            Me.startDate = value
            startDateString = startDate.ToString("dd MMM yyyy")
        End Set
    End Property
    ''' <summary>
    ''' Same as StartReport: the setter rewrites endDateString in "dd MMM yyyy" form.
    ''' </summary>
    Public Property EndReport() As Date
        Get
            Return Me.endDate
        End Get
        Set(ByVal value As Date)
            Me.endDate = value
            endDateString = endDate.ToString("dd MMM yyyy")

        End Set
    End Property
    Public Property HasTeams() As Boolean
        Get
            Return hasTeamsFlag
        End Get
        Set(ByVal value As Boolean)
            hasTeamsFlag = value
        End Set
    End Property
    Public Property TeamName() As String
        Get
            Return team
        End Get
        Set(ByVal value As String)
            team = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored start string in whichever format was last written, not a fresh format of
    ''' StartReport.
    ''' </summary>
    Public ReadOnly Property ReportStart() As String
        Get
            Return startDateString
        End Get
    End Property
    Public ReadOnly Property ReportEnd() As String
        Get
            Return endDateString
        End Get

    End Property
    ''' <summary>
    ''' Stored and returned only; nothing else in this class reads it.
    ''' </summary>
    Public Property ReportDate() As Date
        Get
            Return reportDate1
        End Get
        Set(ByVal value As Date)
            reportDate1 = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "Month"; this class only stores and returns it.
    ''' </summary>
    Public Property Period() As String
        Get
            Return reportPeriod
        End Get
        Set(ByVal value As String)
            reportPeriod = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live table. Each period change replaces it with a new instance, so callers
    ''' should read it again after FromDate.
    ''' </summary>
    Public ReadOnly Property DataTable() As DataTable
        Get
            Return dt
        End Get
    End Property
    ''' <summary>
    ''' Writes the fields directly instead of using the property setters, so the strings are
    ''' "yyyy-MM-dd" and join with the 'T00:00:00' and 'T23:59:59' suffixes in the queries. The
    ''' event is raised last so that the handler sees both dates.
    ''' </summary>
    Public Sub FromDate(ByVal st As Date, ByVal en As Date)

        Me.startDate = st
        Me.endDate = en
        startDateString = st.ToString("yyyy-MM-dd")
        endDateString = en.ToString("yyyy-MM-dd")
        RaiseEvent PeriodSelected()
    End Sub
    ''' <summary>
    ''' Auto-implemented property whose value is inserted as-is as a column name into the signed-off
    ''' query, both in the filter and in the Order by clause.
    ''' </summary>
    Public Property FromPropertyDate() As String

End Class
