''' <summary>
''' Builds a consultant performance report in a new Excel worksheet from the database reached
''' through RSObjectModel. On load, the consultant list is filled from the Users custom table and
''' the date range defaults to the current month. Button2_Click checks the choice, stores the
''' consultant and dates in form fields, opens Excel through ExcelOutput, and then calls nineteen
''' section functions in a fixed order. Each section normally runs one SQL query filtered by those
''' fields, writes a heading, a dark blue column band and one sheet row per result, and returns the
''' next free row for the following section. The five sections that depend on a Status lookup write
''' nothing when the lookup finds no match. While the sheet is filled the thread culture is en-US,
''' and the original culture is restored afterwards.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Consultant name as chosen in ComboBox1. Button2_Click sets it, most section queries use it
    ''' as the Username filter, and ExcelOutput writes it as the sheet title.
    ''' </summary>
    Dim userName As String
    ''' <summary>
    ''' ShortUser column of the consultant's Users row. The four assessment sections and
    ''' LeadsGenerated match LogItems.Shortuser against it instead of userName.
    ''' </summary>
    Dim shortUser As String
    ''' <summary>
    ''' selectedStartDate and selectedEndDate hold the inclusive report range copied from the two
    ''' date pickers. Every query formats them as yyyy-MM-dd, so any time of day carried by the
    ''' picker values is dropped.
    ''' </summary>
    Dim selectedStartDate As Date
    Dim selectedEndDate As Date
    ''' <summary>
    ''' Scratch range shared by every formatting step. It is reassigned before each use, so it
    ''' carries no state from one section to the next.
    ''' </summary>
    Dim chartRange As Excel.Range

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sorting the Users view by Username makes the combo list alphabetical.
        Dim usersView As New DataView(RSObjectModel.Application.CustomTables.Tables("Users"))
        usersView.Sort = "Username ASC"

        Dim drView As DataRowView
        For Each drView In usersView
            ' A null Suspended value is written back as False into the Users table row. Such users
            ' are then listed, and the CBool below never sees DBNull.
            If drView.Row.IsNull("Suspended") Then drView.Item("Suspended") = False
            ' Only users whose Suspended flag is False reach the list.
            If Not CBool(drView.Item("Suspended")) Then
                ComboBox1.Items.Add(drView.Item("Username").ToString)
            End If
        Next

        ' Preselects the logged-in user. Button2_Click checks whatever text ends up here against
        ' the Users table, so a login name without a Users row is rejected only when the report is
        ' run.
        ComboBox1.Text = RSObjectModel.Application.LoginName
        ' The default range is the whole current month: the first day here, and LastDayInMonth for
        ' the end. For example, a run in April gives the 1st to the 30th.
        DateTimePicker1.Value = New DateTime(DateTime.Now.Year, DateTime.Now.Month, 1)

        DateTimePicker2.Value = New DateTime(DateTime.Now.Year, DateTime.Now.Month, LastDayInMonth(DateTime.Now.Month))

    End Sub

    ''' <summary>
    ''' Runs the report. All checks happen before Excel is opened, so an unknown consultant or a
    ''' reversed range shows a message and opens no workbook.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        userName = ComboBox1.Text
        ' Empty combo text stops here, with the same message used for an unknown name.
        If String.IsNullOrEmpty(userName) Then
            MessageBox.Show("Please select a Consultant")
            Exit Sub
        End If

        ' Looks the name up with a DataTable filter expression. SqlEscape doubles quotes, so a
        ' name such as it's becomes 'it''s' inside the filter instead of ending the string literal
        ' early.
        Dim userRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Users").Select(String.Format("Username = '{0}'", SqlEscape(userName)))
        If userRows.Length = 0 Then
            MessageBox.Show("Please select a Consultant")
            Exit Sub
        End If
        ' If several Users rows share the name, the first row returned is used.
        shortUser = userRows(0)("ShortUser").ToString

        selectedStartDate = DateTimePicker1.Value
        selectedEndDate = DateTimePicker2.Value
        ' Equal dates are accepted and give a one-day report, because every query extends the end
        ' date to 23:59:59.
        If selectedEndDate < selectedStartDate Then
            MessageBox.Show("End date is before Start date !")
            Exit Sub
        End If

        ' Captured before ExcelOutput replaces the culture with en-US, so the Finally block can
        ' restore the user's own culture.
        Dim originalCulture As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim osheet As Excel.Worksheet = ExcelOutput()

        Try
            ' The wait cursor covers only the section queries. The workbook is already visible and
            ' fills section by section.
            Cursor.Current = Cursors.WaitCursor
            Dim row As Integer
            ' Placements takes no row argument because it writes at fixed rows 4 to 6. From here
            ' on, each section receives the previous section's return value, which is the first
            ' empty row after its data. The red group headings are written inside Placements,
            ' OpenVacancies, NewCVsAdded and ClosedVacancies, so reordering these calls moves
            ' those headings too.
            row = Placements(osheet)
            row = Offers(row, osheet)
            row = OpenVacancies(row, osheet)
            row = CVsSent(row, osheet)
            row = SpecCVsSent(row, osheet)
            row = NewVacancies(row, osheet)
            row = FirstInterviews(row, osheet)
            row = FinalInterviews(row, osheet)
            row = NewCVsAdded(row, osheet)
            row = ClientMeetings(row, osheet)
            row = CandidateMeetings(row, osheet)

            row = NewCandidates(row, osheet)
            row = NewClients(row, osheet)
            row = NewCandidateAssessments(row, osheet)
            row = CandidateAssessments(row, osheet)
            row = NewClientAssessments(row, osheet)
            row = ClientAssessments(row, osheet)
            row = LeadsGenerated(row, osheet)
            ' ClosedVacancies runs last, so its VALUE METRICS group sits at the bottom of the
            ' sheet.
            row = ClosedVacancies(row, osheet)

        Catch ex As Exception
            ' Any exception from a query or a sheet write stops the remaining sections. Rows
            ' already written stay in the open workbook, and the full exception text is shown.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
            ' Restores the culture captured above, whether or not the sections succeeded.
            Threading.Thread.CurrentThread.CurrentCulture = originalCulture
        End Try

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted literal in either a SQL
    ''' string or a DataTable filter, e.g. it's becomes it''s. A Nothing value is returned as is,
    ''' and String.Format then inserts it as an empty string.
    ''' </summary>
    Private Function SqlEscape(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the number of days in the given month of the current year. Index 0 is a filler so
    ''' the month number indexes the array directly. Month 2 gives 28, or 29 when the current year
    ''' is a leap year; month 11 gives 30. Month 0 returns the filler 0, and 13 or more throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Function LastDayInMonth(ByVal month As Integer) As Integer
        Dim daysInMonth(12) As Integer
        ' The literal replaces the array declared above with a 13-element one, indexes 0 to 12.
        daysInMonth = {0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
        If month = 2 AndAlso Date.IsLeapYear(DateTime.Now.Year) Then daysInMonth(2) = 29
        LastDayInMonth = daysInMonth(month)
    End Function

    ''' <summary>
    ''' First section: placements registered by the consultant in the range, with their invoice
    ''' totals. Its heading block sits at fixed rows 4 to 6 and data starts at row 7. With no
    ''' placements it returns 7; with three it writes rows 7 to 9 and returns 10.
    ''' </summary>
    Private Function Placements(osheet As Excel.Worksheet) As Integer
        Dim sql As String = "Select DisplayName,Company,ClientName,Position, InvoiceTotal " & _
                            "From Placements " & _
                            " Where Regdate>= '{0}' and Regdate<='{1}T23:59:59' and Username='{2}' Order By RegDate "
        ' Unlike the later sections, this query runs before anything is written, so a query
        ' failure leaves the sheet with only the title row.
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), SqlEscape(userName)))

        ' Red text marks a group heading; the bold line below names the section itself.
        osheet.Cells(4, 2) = "FINANCIAL METRICS"
        chartRange = osheet.Range(osheet.Cells(4, 2), osheet.Cells(4, 2))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.Red)

        osheet.Cells(5, 2) = "PLACEMENTS THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(5, 2), osheet.Cells(5, 2))
        chartRange.Font.Bold = True

        osheet.Cells(6, 2) = "Candidate Name"
        osheet.Cells(6, 3) = "Placed Company"
        osheet.Cells(6, 4) = "Client Contact"
        osheet.Cells(6, 5) = "Role"
        osheet.Cells(6, 6) = "Placement Fee"

        ' The header band spans columns 2 to 8 even though only five headings are written here, so
        ' every section's band lines up across the same width.
        chartRange = osheet.Range(osheet.Cells(6, 2), osheet.Cells(6, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        Dim row As Integer = 7
        Dim datarow As DataRow
        ' One sheet row per result row, in RegDate order. Values are written through ToString, so
        ' null database values appear as empty cells.
        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("ClientName").ToString
            osheet.Cells(row, 5) = datarow("Position").ToString
            ' InvoiceTotal is turned into text under the en-US culture set by ExcelOutput.
            osheet.Cells(row, 6) = datarow("InvoiceTotal").ToString

            row = row + 1
        Next
        Placements = row
    End Function

    ''' <summary>
    ''' Offers made by the consultant in the range. Inner joins link each offer to its shortlist
    ''' entry, the candidate contact and the vacancy, so an offer lacking any of those rows is left
    ''' out. The fee shown comes from the vacancy, not from the offer.
    ''' </summary>
    Private Function Offers(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Contacts.DisplayName, CandidatesList2.Company, CandidatesList2.ClientName, Offers.Position, Vacancies.Fee " & _
            "FROM Offers INNER JOIN CandidatesList2 ON Offers.ShortlistId = CandidatesList2.ShortListId INNER JOIN  Contacts ON Offers.CandidateId = Contacts.ContactId " & _
            "INNER JOIN Vacancies On CandidatesList2.JobNumber=Vacancies.Jobnumber " & _
            "Where Offers.Username='{0}' AND Offers.DateOffered>='{1}' AND Offers.DateOffered<='{2}T23:59:59' Order By Offers.DateOffered"

        ' Adding 2 to the incoming first-empty row leaves two blank rows between sections. For
        ' example, after Placements returns 10, this heading lands on row 12, the band on 13, and
        ' data starts at 14.
        row = row + 2
        osheet.Cells(row, 2) = "OFFER PIPELINE"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Offered Company"
        osheet.Cells(row, 4) = "Client Contact"
        osheet.Cells(row, 5) = "Role"
        osheet.Cells(row, 6) = "Placement Fee"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        ' Both dates are formatted without a time. The start compares against midnight, and the
        ' T23:59:59 suffix in the query stretches the end to the close of its day, so offers made
        ' at any hour on the last day are included.
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("ClientName").ToString
            osheet.Cells(row, 5) = datarow("Position").ToString
            osheet.Cells(row, 6) = datarow("Fee").ToString
            row = row + 1
        Next
        ' Returns the row after the last offer, or the data start row when no offers were found.
        Offers = row
    End Function

    ''' <summary>
    ''' Every Status 0 vacancy of the consultant, with no date filter, so it reflects current state
    ''' whatever range was chosen. A correlated subquery counts Journal rows whose Type equals the
    ''' job number and whose Event is 27, and that count fills the CVs Sent column. There is no
    ''' Order By, so rows come in whatever order the server returns.
    ''' </summary>
    Private Function OpenVacancies(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Vacancies.JobNumber, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName, Vacancies.Location, " & _
            "(Select Count(*) from Journal where Journal.Type=Vacancies.JobNumber AND Event=27) AS CVsSent FROM Vacancies WHERE (Vacancies.Status = 0) AND (Vacancies.UserName = '{0}')"

        ' Opens the key activity group with a red heading before the section's own bold title.
        row = row + 2
        osheet.Cells(row, 2) = "KEY ACTIVITY METRICS"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.Red)

        row = row + 1
        osheet.Cells(row, 2) = "LIVE VACANCIES"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Company"
        osheet.Cells(row, 3) = "Role"
        osheet.Cells(row, 4) = "Client Contact"
        osheet.Cells(row, 5) = "Location"
        osheet.Cells(row, 6) = "CVs Sent"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName)))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("Company").ToString
            osheet.Cells(row, 3) = datarow("JobTitle").ToString
            osheet.Cells(row, 4) = datarow("DisplayName").ToString
            osheet.Cells(row, 5) = datarow("Location").ToString
            osheet.Cells(row, 6) = datarow("CVsSent").ToString
            row = row + 1
        Next
        OpenVacancies = row
    End Function

    ''' <summary>
    ''' Same columns and CV count as OpenVacancies, narrowed to Status 0 vacancies registered in the
    ''' range and sorted by company. A vacancy registered in the range whose status is no longer 0
    ''' appears in neither list.
    ''' </summary>
    Private Function NewVacancies(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "Select Vacancies.JobNumber, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName, Vacancies.Location, " & _
            "(Select Count(*) from Journal where Journal.Type=Vacancies.JobNumber AND Event=27) as CVsSent " & _
            "FROM Vacancies WHERE (Vacancies.Status = 0) And (Vacancies.UserName = '{0}') AND Vacancies.RegDate >='{1}' AND Vacancies.RegDate<='{2}T23:59:59' " & _
            "Order By Vacancies.Company"
        row = row + 2
        osheet.Cells(row, 2) = "NEW VACANCIES"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Company"
        osheet.Cells(row, 3) = "Role"
        osheet.Cells(row, 4) = "Client Contact"
        osheet.Cells(row, 5) = "Location"
        osheet.Cells(row, 6) = "CVs Sent"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("Company").ToString
            osheet.Cells(row, 3) = datarow("JobTitle").ToString
            osheet.Cells(row, 4) = datarow("DisplayName").ToString
            osheet.Cells(row, 5) = datarow("Location").ToString
            osheet.Cells(row, 6) = datarow("CVsSent").ToString
            row = row + 1
        Next
        NewVacancies = row
    End Function

    ''' <summary>
    ''' Shortlist entries of the consultant whose CVSent flag is true and whose DateCVSent falls in
    ''' the range. Each is joined to its vacancy for company, role and client contact, and to the
    ''' candidate contact. Rows are sorted by candidate last name, which is selected for the Order
    ''' By but not written.
    ''' </summary>
    Private Function CVsSent(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT CandidatesList2.DisplayName As Candidate, Vacancies.Company, Vacancies.JobTitle, Vacancies.DisplayName AS Client, Contacts.ContactSource, Contacts.LastName " & _
           "FROM CandidatesList2 INNER JOIN Vacancies ON CandidatesList2.JobNumber = Vacancies.JobNumber " & _
           " INNER JOIN Contacts ON CandidatesList2.ContactId=Contacts.ContactId " & _
            " Where CandidatesList2.Username ='{0}' AND CVSent='True' AND DateCVSent>='{1}' AND DateCVSent<='{2}T23:59:59' " & _
            "Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "CVs SENT THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Role"
        osheet.Cells(row, 5) = "Client Contact"
        osheet.Cells(row, 6) = "CV Source"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("Candidate").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Client").ToString
            ' ContactSource comes from the candidate's contact row, joined through the shortlist's
            ' ContactId.
            osheet.Cells(row, 6) = datarow("ContactSource").ToString
            row = row + 1
        Next
        CVsSent = row
    End Function

    ''' <summary>
    ''' Journal entries with Event 9 logged by the consultant in the range. Contacts is joined
    ''' twice: through EntityId for the candidate (alias Contacts_1) and through Journal.Name for
    ''' the client contact. An entry whose ids match no contact in either join is dropped.
    ''' </summary>
    Private Function SpecCVsSent(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Contacts_1.DisplayName AS Candidate, Contacts.Company, Contacts.DisplayName AS Client " & _
                            "FROM Journal INNER JOIN Contacts AS Contacts_1 ON Journal.EntityId = Contacts_1.ContactId " & _
                            "INNER JOIN Contacts ON Journal.Name = Contacts.ContactId  " & _
                            "WHERE (Journal.Event = 9) AND (Journal.Username = '{0}') AND (Journal.EventDate >= '{1}') AND (Journal.EventDate <= '{2}T23:59:59')"
        row = row + 2
        osheet.Cells(row, 2) = "SPEC CVs SENT THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True
        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Client Contact"
        ' These three cells are set empty, so the band shows only two headings. The loop writes
        ' only columns 2 and 3, and the selected Company value is not placed on the sheet.
        osheet.Cells(row, 4) = ""
        osheet.Cells(row, 5) = ""
        osheet.Cells(row, 6) = ""

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        ' The query has no Order By, so row order is whatever the server returns.
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("Candidate").ToString
            osheet.Cells(row, 3) = datarow("Client").ToString
            row = row + 1
        Next
        SpecCVsSent = row
    End Function

    ''' <summary>
    ''' Interviews of the consultant in the range whose InterviewNo is 1, ordered by interview date.
    ''' </summary>
    Private Function FirstInterviews(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT CandidateName, Company, Job, ClientName " & _
                            "FROM  Interviews " & _
                            "WHERE (Username = '{0}') AND (InterviewDate >= '{1}') AND (InterviewDate <= '{2}T23:59:59') AND (InterviewNo = 1) Order By InterviewDate"
        row = row + 2
        osheet.Cells(row, 2) = "1st INTERVIEWS THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Company"
        osheet.Cells(row, 4) = "Role"
        osheet.Cells(row, 5) = "Client Contact"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("CandidateName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("Job").ToString
            osheet.Cells(row, 5) = datarow("ClientName").ToString
            row = row + 1
        Next
        FirstInterviews = row
    End Function

    ''' <summary>
    ''' Same as FirstInterviews but selects on IsFinalInterview instead of InterviewNo. An interview
    ''' that is both number 1 and marked final therefore appears in both sections.
    ''' </summary>
    Private Function FinalInterviews(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT CandidateName, Company, Job, ClientName " & _
                            "FROM  Interviews " & _
                            "WHERE (Username = '{0}') AND (InterviewDate >= '{1}') AND (InterviewDate <= '{2}T23:59:59') AND (IsFinalInterview = 'true') Order By InterviewDate"
        row = row + 2
        osheet.Cells(row, 2) = "FINAL INTERVIEWS THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Company"
        osheet.Cells(row, 4) = "Role"
        osheet.Cells(row, 5) = "Client Contact"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("CandidateName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("Job").ToString
            osheet.Cells(row, 5) = datarow("ClientName").ToString
            row = row + 1
        Next
        FinalInterviews = row
    End Function

    ''' <summary>
    ''' Attachments of type 4 added in the range, each joined to the contact whose ContactId equals
    ''' the attachment Id, with the count of that contact's SkillInstances. A contact with several
    ''' such attachments in the range appears once per attachment.
    ''' </summary>
    Private Function NewCVsAdded(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Contacts.DisplayName, Contacts.Company, Contacts.ContactStatus, " & _
                            "Contacts.ContactSource, (Select Count(*) From SkillInstances Where SkillInstances.ObjectId=Contacts.ContactId) as SkillsCount, " & _
                             "Contacts.LastName FROM Attachments INNER JOIN Contacts ON Attachments.Id = Contacts.ContactId " & _
                             " Where Username= '{0}' AND AttachmentType=4 AND DateAttached>='{1}' AND DateAttached<='{2}T23:59:59' " & _
                             "Order By Contacts.LastName"

        row = row + 2
        ' Opens the other activity group; every section called after this one, up to
        ' ClosedVacancies, sits under it.
        osheet.Cells(row, 2) = "OTHER ACTIVITY METRICS"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.Red)

        row = row + 1
        osheet.Cells(row, 2) = "NEW CVs THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Candidate Company"
        osheet.Cells(row, 4) = "CV Source"
        osheet.Cells(row, 5) = "Skills Count"
        osheet.Cells(row, 6) = "RS Status"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("ContactSource").ToString
            ' SkillsCount counts SkillInstances whose ObjectId is the contact's ContactId, so a
            ' contact with no skills shows 0.
            osheet.Cells(row, 5) = datarow("SkillsCount").ToString
            osheet.Cells(row, 6) = datarow("ContactStatus").ToString
            row = row + 1
        Next
        NewCVsAdded = row
    End Function

    ''' <summary>
    ''' Diary items with Icon 2 and Type 10 for the consultant in the range, joined to contacts
    ''' whose Descriptor is 1. A contact with several such items appears once per item.
    ''' CandidateMeetings runs the same filter for Descriptor 2.
    ''' </summary>
    Private Function ClientMeetings(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.ContactStatus, Contacts.Discipline, " & _
                            "(Select Count(*) From SkillInstances Where SkillInstances.ObjectId=Contacts.ContactId) as SkillsCount, Contacts.LastName " & _
                            "FROM DiaryTable INNER JOIN Contacts ON DiaryTable.ContactId = Contacts.ContactId " & _
                            "WHERE Contacts.Descriptor=1 AND (DiaryTable.Icon = 2) AND (DiaryTable.Type = 10) AND (DiaryTable.Username = '{0}') AND " & _
                            "(DiaryTable.ItemDate >= '{1}') AND (DiaryTable.ItemDate <= '{2}T23:59:59') Order By Contacts.LastName"
        row = row + 2
        osheet.Cells(row, 2) = "CLIENT MEETINGS THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Client Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Team Count"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))
        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            row = row + 1
        Next

        ClientMeetings = row

    End Function

    ''' <summary>
    ''' Same diary filter as ClientMeetings, for contacts with Descriptor 2. It adds the contact's
    ''' CurrentSalary, aliased Salary, written to column 8.
    ''' </summary>
    Private Function CandidateMeetings(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.ContactStatus, Contacts.Discipline, " & _
                            "Contacts.CurrentSalary as Salary, (Select Count(*) From SkillInstances Where SkillInstances.ObjectId=Contacts.ContactId) as SkillsCount, " & _
                            "Contacts.LastName " & _
                            " FROM DiaryTable INNER JOIN Contacts ON DiaryTable.ContactId = Contacts.ContactId " & _
                            "WHERE Contacts.Descriptor=2 AND (DiaryTable.Icon = 2) AND (DiaryTable.Type = 10) AND (DiaryTable.Username = '{0}') AND (DiaryTable.ItemDate >= '{1}') " & _
                            "AND (DiaryTable.ItemDate <= '{2}T23:59:59') Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "CANDIDATE MEETINGS THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Candidate Company"
        osheet.Cells(row, 4) = "JobTitle"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Salary"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))
        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            osheet.Cells(row, 8) = datarow("Salary").ToString
            row = row + 1
        Next

        CandidateMeetings = row
    End Function

    ''' <summary>
    ''' Journal entries with Event 21 logged by the consultant in the range, joined to the vacancy
    ''' whose JobNumber equals the entry's EntityId. Role and Company come from the Journal entry's
    ''' own Name and Text columns; the client contact comes from the vacancy. Both counts ignore the
    ''' report range: CVs sent counts Journal rows with Event 27 for the vacancy, as in the vacancy
    ''' sections, and first interviews counts Interviews rows with InterviewNo 1.
    ''' </summary>
    Private Function ClosedVacancies(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT Entityid, Name AS Role, Text AS Company, (Select Count(*) From Journal As J2 Where J2.Type=Journal.EntityId And J2.Event=27) As CVsSent,(select Count(*) From Interviews where Interviews.VacancyId=Journal.EntityId AND Interviews.InterviewNo=1) as FirstInterviews, Vacancies.DisplayName " & _
                            "FROM Journal INNER JOIN Vacancies ON Journal.EntityId = Vacancies.JobNumber " & _
                            "WHERE (Event = 21) AND (Journal.Username = '{0}') " & _
                            "AND (EventDate >= '{1}') AND EventDate<='{2}T23:59:59'"

        row = row + 2
        ' Opens the last group; it sits at the bottom because Button2_Click calls this section
        ' last.
        osheet.Cells(row, 2) = "VALUE METRICS"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.Red)

        row = row + 1
        osheet.Cells(row, 2) = "CLOSED VACANCIES THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Role"
        osheet.Cells(row, 3) = "Company"
        osheet.Cells(row, 4) = "Client Contact"
        osheet.Cells(row, 5) = "CVs Sent Count"
        osheet.Cells(row, 6) = "1st Interviews Count"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim table As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))
        Dim datarow As DataRow
        For Each datarow In table.Rows
            osheet.Cells(row, 2) = datarow("Role").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("DisplayName").ToString
            osheet.Cells(row, 5) = datarow("CVsSent").ToString
            osheet.Cells(row, 6) = datarow("FirstInterviews").ToString
            row = row + 1
        Next

        ClosedVacancies = row
    End Function

    ''' <summary>
    ''' Contacts with Descriptor 2 owned by the consultant and registered in the range, with skills
    ''' count and current salary. NewClients runs the same query for Descriptor 1.
    ''' </summary>
    Private Function NewCandidates(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT ContactId, DisplayName, Company, JobTitle, Discipline, Contacts.LastName, " & _
                            "(Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount,ContactStatus, CurrentSalary " & _
                            "FROM Contacts Where Username='{0}' AND Descriptor=2 AND RegDate >='{1}' AND RegDate<='{2}T23:59:59' Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "NEW CANDIDATES ADDED "
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Candidate Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Salary"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            osheet.Cells(row, 8) = datarow("CurrentSalary").ToString
            row = row + 1
        Next

        NewCandidates = row
    End Function

    ''' <summary>
    ''' Same query as NewCandidates, with Descriptor 1. CurrentSalary is selected, but column 8 is
    ''' written as an empty string for each row.
    ''' </summary>
    Private Function NewClients(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim sql As String = "SELECT ContactId, DisplayName, Company, JobTitle, Discipline, Contacts.LastName, " & _
                            "(Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount,ContactStatus, CurrentSalary " & _
                            "FROM Contacts Where Username='{0}' AND Descriptor=1 AND RegDate >='{1}' AND RegDate<='{2}T23:59:59' Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "NEW CLIENTS ADDED"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Client Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Team Count"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(userName), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd")))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            osheet.Cells(row, 8) = ""
            row = row + 1
        Next

        NewClients = row
    End Function

    ''' <summary>
    ''' Finds the Status custom-table row with StatusType 8 whose StatusValue starts with "new
    ''' candidate assess" and uses its BackColour as the LogItems.Tag to match. The log entries are
    ''' therefore identified by that status setting, not by a fixed code. With no such row the
    ''' section is skipped entirely and the incoming row is returned unchanged, so the next section
    ''' follows straight on from the previous data.
    ''' </summary>
    Private Function NewCandidateAssessments(row As Integer, osheet As Excel.Worksheet) As Integer
        ' With no leading wildcard, the pattern matches only values that begin with the text, so
        ' the "candidate assess*" pattern in CandidateAssessments does not pick up these "new
        ' candidate" values. When several rows match, the first row returned is used.
        Dim statusRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Status").Select("StatusType=8 AND StatusValue like 'new candidate assess*' ")
        If statusRows.Length = 0 Then
            NewCandidateAssessments = row
            Exit Function
        End If
        ' Converted implicitly to Integer. A null BackColour makes the conversion throw, and the
        ' exception ends the report through Button2_Click's handler.
        Dim backColour As Integer = statusRows(0)("BackColour")

        Dim sql As String = "Select Contacts.ContactId, Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.Discipline, Contacts.ContactStatus, Contacts.CurrentSalary, " & _
        "Contacts.LastName, (Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount, LogItems.Subject FROM LogItems INNER JOIN " & _
        "Contacts ON LogItems.ItemId = Contacts.ContactId WHERE (LogItems.Shortuser = '{0}') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) AND " & _
        "(LogItems.Tag = {3}) AND (LogItems.LogDate >= '{1}') AND LogItems.logDate<='{2}T23:59:59' Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "NEW CANDIDATE ASSESSMENTS"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Candidate Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Salary"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        ' LogItems.Shortuser is compared with shortUser, not userName. The tag goes in as {3}
        ' without quotes, so it is compared as a number. A contact with several matching log items
        ' in the range appears once per item.
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(shortUser), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), backColour.ToString))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            osheet.Cells(row, 8) = datarow("CurrentSalary").ToString
            row = row + 1
        Next

        NewCandidateAssessments = row
    End Function

    ''' <summary>
    ''' Same as NewCandidateAssessments, keyed by the status whose StatusValue begins with
    ''' "candidate assess".
    ''' </summary>
    Private Function CandidateAssessments(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim statusRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Status").Select("StatusType=8 AND StatusValue like 'candidate assess*' ")
        If statusRows.Length = 0 Then
            CandidateAssessments = row
            Exit Function
        End If
        Dim backColour As Integer = statusRows(0)("BackColour")

        Dim sql As String = "Select Contacts.ContactId, Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.Discipline, Contacts.ContactStatus, Contacts.CurrentSalary, " & _
                            "Contacts.LastName, (Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount, LogItems.Subject FROM LogItems INNER JOIN " & _
                            "Contacts ON LogItems.ItemId = Contacts.ContactId WHERE (LogItems.Shortuser = '{0}') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) AND " & _
                            "(LogItems.Tag = {3}) AND (LogItems.LogDate >= '{1}') AND LogItems.logDate<='{2}T23:59:59' Order By Contacts.LastName"

        row = row + 2
        osheet.Cells(row, 2) = "CANDIDATE ASSESSMENT UPDATES"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Candidate Name"
        osheet.Cells(row, 3) = "Candidate Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Salary"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(shortUser), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), backColour.ToString))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            osheet.Cells(row, 8) = datarow("CurrentSalary").ToString
            row = row + 1
        Next

        CandidateAssessments = row
    End Function

    ''' <summary>
    ''' The same assessment query, keyed by the status beginning "new client assess". The loop
    ''' writes columns 2 to 7, so the salary the query returns is not placed on the sheet.
    ''' </summary>
    Private Function NewClientAssessments(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim statusRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Status").Select("StatusType=8 AND StatusValue like 'new client assess*' ")
        If statusRows.Length = 0 Then
            NewClientAssessments = row
            Exit Function
        End If
        Dim backColour As Integer = statusRows(0)("BackColour")

        Dim sql As String = "Select Contacts.ContactId, Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.Discipline, Contacts.ContactStatus, Contacts.CurrentSalary, " & _
        "Contacts.LastName, (Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount, LogItems.Subject FROM LogItems INNER JOIN " & _
        "Contacts ON LogItems.ItemId = Contacts.ContactId WHERE (LogItems.Shortuser = '{0}') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) AND " & _
        "(LogItems.Tag = {3}) AND (LogItems.LogDate >= '{1}') AND LogItems.logDate<='{2}T23:59:59' Order By LastName"

        row = row + 2
        osheet.Cells(row, 2) = "NEW CLIENT ASSESSMENTS"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Client Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Team Count"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(shortUser), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), backColour.ToString))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            row = row + 1
        Next

        NewClientAssessments = row
    End Function

    ''' <summary>
    ''' Same as NewClientAssessments, for the status beginning "client assess". Because the filter
    ''' matches from the start of the value, it does not match the "new client assess" status.
    ''' </summary>
    Private Function ClientAssessments(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim statusRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Status").Select("StatusType=8 AND StatusValue like 'client assess*' ")
        If statusRows.Length = 0 Then
            ClientAssessments = row
            Exit Function
        End If
        Dim backColour As Integer = statusRows(0)("BackColour")

        Dim sql As String = "Select Contacts.ContactId, Contacts.DisplayName, Contacts.Company, Contacts.JobTitle, Contacts.Discipline, Contacts.ContactStatus, Contacts.CurrentSalary, " & _
        "Contacts.LastName, (Select Count(*) From SkillInstances Where ObjectId=ContactId) AS SkillsCount, LogItems.Subject FROM LogItems INNER JOIN " & _
        "Contacts ON LogItems.ItemId = Contacts.ContactId WHERE (LogItems.Shortuser = '{0}') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) AND " & _
        "(LogItems.Tag = {3}) AND (LogItems.LogDate >= '{1}') AND LogItems.logDate<='{2}T23:59:59' Order By LastName"

        row = row + 2
        osheet.Cells(row, 2) = "CLIENT ASSESSMENT UPDATES"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Client Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Job Title"
        osheet.Cells(row, 5) = "Discipline"
        osheet.Cells(row, 6) = "Skills Count"
        osheet.Cells(row, 7) = "RS Status"
        osheet.Cells(row, 8) = "Team Count"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(shortUser), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), backColour.ToString))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("JobTitle").ToString
            osheet.Cells(row, 5) = datarow("Discipline").ToString
            osheet.Cells(row, 6) = datarow("SkillsCount").ToString
            osheet.Cells(row, 7) = datarow("ContactStatus").ToString
            row = row + 1
        Next

        ClientAssessments = row
    End Function

    ''' <summary>
    ''' Takes the first StatusType 8 row whose StatusValue contains "lead" anywhere, since the
    ''' pattern has wildcards on both sides. It then lists log items of the consultant's short user
    ''' carrying that tag in the range, sorted by company. If several statuses contain "lead", only
    ''' the first returned is used.
    ''' </summary>
    Private Function LeadsGenerated(row As Integer, osheet As Excel.Worksheet) As Integer
        Dim statusRows() As DataRow = RSObjectModel.Application.CustomTables.Tables("Status").Select("StatusType=8 AND StatusValue like '*lead*' ")
        If statusRows.Length = 0 Then
            LeadsGenerated = row
            Exit Function
        End If
        Dim backColour As Integer = statusRows(0)("BackColour")

        Dim sql As String = "Select Contacts.DisplayName, Contacts.Company, LogItems.Subject " & _
                            "FROM LogItems INNER JOIN    Contacts ON LogItems.ItemId = Contacts.ContactId " & _
                            "WHERE (LogItems.Shortuser = '{0}') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) " & _
                            "AND (LogItems.Tag = {3}) AND (LogItems.LogDate >= '{1}') AND LogItems.logDate<='{2}T23:59:59' " & _
                            "Order by Contacts.Company"

        row = row + 2
        osheet.Cells(row, 2) = "LEADS GENERATED THIS PERIOD"
        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 2))
        chartRange.Font.Bold = True

        row = row + 1
        osheet.Cells(row, 2) = "Client Name"
        osheet.Cells(row, 3) = "Client Company"
        osheet.Cells(row, 4) = "Subject"
        osheet.Cells(row, 5) = "Lead Converted ?"

        chartRange = osheet.Range(osheet.Cells(row, 2), osheet.Cells(row, 8))
        chartRange.Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
        chartRange.Font.Bold = True
        chartRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)

        row = row + 1
        Dim datatable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlEscape(shortUser), selectedStartDate.ToString("yyyy-MM-dd"), selectedEndDate.ToString("yyyy-MM-dd"), backColour.ToString))

        Dim datarow As DataRow

        For Each datarow In datatable.Rows
            osheet.Cells(row, 2) = datarow("DisplayName").ToString
            osheet.Cells(row, 3) = datarow("Company").ToString
            osheet.Cells(row, 4) = datarow("Subject").ToString
            row = row + 1
        Next

        LeadsGenerated = row
    End Function


    ''' <summary>
    ''' Starts a new Excel instance through COM, adds a workbook, and returns its first sheet after
    ''' writing the title row and column widths. It also switches the calling thread to en-US and
    ''' leaves it that way; Button2_Click restores the culture in its Finally block.
    ''' </summary>
    Private Function ExcelOutput() As Excel.Worksheet
        'Force US Culture since Excel errors with DD/MM/YYYY dates if set to other date format
        Dim thread As Threading.Thread = Threading.Thread.CurrentThread
        thread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim osheet As Excel.Worksheet
        Dim oMissing As Object = System.Reflection.Missing.Value
        ' CreateObject starts Excel by its ProgID and returns a late-bound object, which is cast
        ' to the Excel.Application interface.
        Dim oxcel As Excel.Application = CType(CreateObject("Excel.Application"), Excel.Application)

        ' Passing Missing.Value to Workbooks.Add creates a workbook from the default template;
        ' Sheets(1) is its first worksheet.
        osheet = CType(oxcel.Workbooks.Add(oMissing).Sheets(1), Excel.Worksheet)
        osheet.Name = "Performance Reporting"
        ' Alerts are turned off so later operations raise no Excel prompts, and the window is made
        ' visible so the sheet can be watched as the sections fill it.
        oxcel.DisplayAlerts = False
        oxcel.Visible = True

        osheet.Cells(1, 2) = userName
        ' The dates are formatted under en-US here, so the month abbreviations are in English.
        osheet.Cells(1, 3) = "Start Date   " & selectedStartDate.ToString("dd MMM yyyy")
        osheet.Cells(1, 4) = "End Date   " & selectedEndDate.ToString("dd MMM yyyy")


        ' Bolds row 1 across columns 2 to 7, which covers the three title cells.
        chartRange = osheet.Range(osheet.Cells(1, 2), osheet.Cells(1, 7))

        chartRange.Font.Bold = True

        ' Column 1 is a margin; all section data starts in column 2 and ends by column 8, which
        ' these widths cover.
        osheet.Columns(1).columnwidth = 15
        osheet.Columns(2).columnwidth = 30
        osheet.Columns(3).columnwidth = 30
        osheet.Columns(4).columnwidth = 20
        osheet.Columns(5).columnwidth = 20
        osheet.Columns(6).columnwidth = 20
        osheet.Columns(7).columnwidth = 25
        osheet.Columns(8).columnwidth = 20

        Return osheet
    End Function

    ''' <summary>
    ''' Closes the form; any workbook already opened is left as it is.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Close()

    End Sub
End Class
