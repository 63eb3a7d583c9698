''' <summary>
''' The vacancies summary of a period: each open or closed vacancy registered in the period with its
''' consultant, salary, fee, CVs sent, first interviews and invoiced total.
''' </summary>
Public Class Report
    Public Property ReportDate As Date
    Public Property StartReport As Date
    Public Property EndReport As Date

    ''' <summary>
    ''' One table for the form's whole life: it is emptied and refilled, so the grid bound to it
    ''' keeps its column settings.
    ''' </summary>
    Public ReadOnly Property ResultsListing As New DataTable("Vacancies")

    Public ReadOnly Property ReportStart As String
        Get
            Return StartReport.ToString("dd MMM yyyy")
        End Get
    End Property

    Public ReadOnly Property ReportEnd As String
        Get
            Return EndReport.ToString("dd MMM yyyy")
        End Get
    End Property

    ''' <summary>
    ''' The period is the calendar month of ReportDate.
    ''' </summary>
    Public Sub SetDates()
        StartReport = New Date(ReportDate.Year, ReportDate.Month, 1)
        EndReport = StartReport.AddMonths(1).AddDays(-1)
    End Sub

    ''' <summary>
    ''' Reads the vacancies registered from StartReport to EndReport (whole days). Status 0 is open,
    ''' 1 closed; other statuses (deleted) are left out.
    ''' </summary>
    Public Sub GetVacancyData()
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(
            "SELECT Vacancies.JobNumber, Vacancies.RegDate, Vacancies.Username AS Consultant, Vacancies.Company, Vacancies.JobTitle, " &
            "CASE WHEN Vacancies.Status = 0 THEN 'Open' ELSE 'Closed' END AS Status, Vacancies.Salary1 AS Salary, " &
            "Vacancies.SalaryRangeLow, Vacancies.SalaryRangeHigh, Vacancies.Fee, Vacancies.Salary1 * Vacancies.Fee / 100 AS FeeAmount, " &
            "(SELECT COUNT(*) FROM CandidatesList2 WHERE CandidatesList2.JobNumber = Vacancies.JobNumber AND CandidatesList2.CVSent = 1) AS CVsSent, " &
            "(SELECT COUNT(*) FROM Interviews WHERE Interviews.VacancyId = Vacancies.JobNumber AND Interviews.InterviewNo = 1) AS FirstInterviews, " &
            "(SELECT SUM(Placements.InvoiceTotal) FROM Placements WHERE Placements.VacancyId = Vacancies.JobNumber) AS InvoiceTotal " &
            "FROM Vacancies WHERE Vacancies.Status IN (0, 1) AND Vacancies.RegDate >= @p0 AND Vacancies.RegDate < @p1",
            StartReport.Date, EndReport.Date.AddDays(1))
        dt.Columns("Fee").ColumnName = "Fee(%)"
        ResultsListing.Clear()
        ResultsListing.Merge(dt)
    End Sub
End Class
