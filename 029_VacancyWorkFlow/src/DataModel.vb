''' <summary>
''' The queries behind Form1's views: the vacancy list and, for one vacancy (JobNumber), its
''' shortlist, CVs sent, 1st and 2nd interviews, offers and placements.
''' </summary>
Public Class DataModel

    Private Shared Function Query(sql As String, ParamArray values() As Object) As DataTable
        Return RSObjectModel.Application.DataService.DataServer.SQLQuery(sql, values)
    End Function

    ''' <summary>Vacancies of the status (0 Open, 1 Closed) registered from startDate up to endDate; user "" is all users.</summary>
    Public Function Vacancies(startDate As DateTime, endDate As DateTime, status As Integer, user As String) As DataTable
        ' RegDate < @p2 makes endDate exclusive, so covering 1 to 31 March needs endDate 1 April
        ' at midnight. @p3 is used twice: an empty user makes the first test true and matches
        ' every consultant, and If(user, "") turns Nothing into that empty string.
        Return Query("SELECT JobNumber, RegDate, Company, JobTitle, DisplayName AS Contact, PermanentJob, Username FROM Vacancies " &
                     "WHERE Status = @p0 AND RegDate >= @p1 AND RegDate < @p2 AND (@p3 = '' OR Username = @p3) ORDER BY RegDate DESC",
                     status, startDate, endDate, If(user, ""))
    End Function

    ''' <summary>
    ''' The vacancy's shortlist is the set of CandidatesList2 rows with this JobNumber, sorted by
    ''' last name; the INNER JOIN drops any shortlist row whose ContactId has no contact.
    ''' </summary>
    Public Function ShortListed(jobNumber As String) As DataTable
        Return Query("SELECT Contacts.DisplayName AS Candidate, Contacts.LastName, Contacts.JobTitle, Contacts.Company, CandidatesList2.RegDate AS Shortlisted " &
                     "FROM CandidatesList2 INNER JOIN Contacts ON Contacts.ContactId = CandidatesList2.ContactId " &
                     "WHERE CandidatesList2.JobNumber = @p0 ORDER BY Contacts.LastName", jobNumber)
    End Function

    ''' <summary>
    ''' These are the same rows as ShortListed, narrowed to CVSent = 1, with the date sent and the
    ''' user instead of job title and company.
    ''' </summary>
    Public Function CVsSent(jobNumber As String) As DataTable
        Return Query("SELECT Contacts.DisplayName AS Candidate, Contacts.LastName, CandidatesList2.DateCVSent, CandidatesList2.Username " &
                     "FROM CandidatesList2 INNER JOIN Contacts ON Contacts.ContactId = CandidatesList2.ContactId " &
                     "WHERE CandidatesList2.JobNumber = @p0 AND CandidatesList2.CVSent = 1 ORDER BY Contacts.LastName", jobNumber)
    End Function

    Public Function FirstInterviews(jobNumber As String) As DataTable
        Return Interviews(jobNumber, 1)
    End Function

    Public Function SecondInterviews(jobNumber As String) As DataTable
        Return Interviews(jobNumber, 2)
    End Function

    ''' <summary>
    ''' Interviews link to a vacancy through VacancyId, which is compared with the JobNumber;
    ''' interviewNo chooses the round (1 for first, 2 for second).
    ''' </summary>
    Private Function Interviews(jobNumber As String, interviewNo As Integer) As DataTable
        Return Query("SELECT InterviewId, CandidateName AS Candidate, InterviewDate, Status, Username FROM Interviews " &
                     "WHERE VacancyId = @p0 AND InterviewNo = @p1 ORDER BY InterviewDate", jobNumber, interviewNo)
    End Function

    ''' <summary>
    ''' Offers reach the vacancy through their shortlist row (ShortListId to
    ''' CandidatesList2.JobNumber) and the candidate through CandidateId, so an offer whose
    ''' shortlist row or contact is missing is left out.
    ''' </summary>
    Public Function Offered(jobNumber As String) As DataTable
        Return Query("SELECT Offers.OfferId, Contacts.DisplayName AS Candidate, Offers.DateOffered, Offers.Salary, Offers.Currency, Offers.Username " &
                     "FROM Offers INNER JOIN CandidatesList2 ON Offers.ShortListId = CandidatesList2.ShortListId INNER JOIN Contacts ON Offers.CandidateId = Contacts.ContactId " &
                     "WHERE CandidatesList2.JobNumber = @p0 ORDER BY Offers.DateOffered", jobNumber)
    End Function

    ''' <summary>
    ''' The LEFT JOIN keeps placements that have no matching contact, whose CandLastName is then
    ''' null; Candidate comes from the placement's own DisplayName, so it is filled either way.
    ''' </summary>
    Public Function Placed(jobNumber As String) As DataTable
        Return Query("SELECT Placements.DisplayName AS Candidate, Contacts.LastName AS CandLastName, Placements.DatePlaced, Placements.StartDate, Placements.Salary, Placements.Currency AS Currency1, Placements.Username " &
                     "FROM Placements LEFT JOIN Contacts ON Contacts.ContactId = Placements.ContactId " &
                     "WHERE Placements.VacancyId = @p0 ORDER BY Placements.DatePlaced", jobNumber)
    End Function
End Class
