' Builds a weekly summary for one vacancy by running SQL queries through the RSObjectModel data
' server and filling one cached Vacancy object. Callers set StartDate and EndDate first, which
' turns them into text bounds covering whole days. They then call GetVacancyData, which loads the
' base record once per Id and then runs five metric methods in a fixed order. The metric methods
' take no arguments: they read the shared vacancyId, vacancyObj and date strings, and write into
' that same vacancyObj, so they rely on GetBasicVacancy having succeeded. Each query method shows
' any exception in a message box and returns Nothing, which GetVacancyData treats as failure.
Imports System.Data
Imports RSFunctions2

Public Class WeekViewModel
    ''' <summary>
    ''' Id of the vacancy held in vacancyObj, compared in GetVacancyData to decide whether the base
    ''' record must be reloaded.
    ''' </summary>
    Dim vacancyId As String = String.Empty
    Dim vacancyObj As Vacancy
    ''' <summary>
    ''' Query bounds assigned only by the property setters, so StartDate and EndDate must be set
    ''' before any metric query runs.
    ''' </summary>
    Dim startDateString As String
    Dim endDateString As String

    Dim startDate1 As Date
    Public Property StartDate As Date
        Set(ByVal value As Date)
            startDate1 = value
            ' The time part is discarded because the format writes literal zeros, so a value of
            ' 14:30 on any day becomes that day's yyyy-MM-dd followed by T00:00:00; the invariant
            ' culture keeps the digits and separators fixed whatever the user's locale.
            startDateString = startDate1.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture)
        End Set
        Get
            Return startDate1
        End Get
    End Property

    Dim endDate1 As Date
    Public Property EndDate As Date
        Set(ByVal value As Date)
            endDate1 = value
            ' Pins the bound to the last second of the end day, so the range is inclusive of the
            ' whole EndDate day.
            endDateString = endDate1.ToString("yyyy-MM-ddT23:59:59", System.Globalization.CultureInfo.InvariantCulture)
        End Set
        Get
            Return endDate1
        End Get
    End Property

    Public Function GetVacancyData(Id As String) As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor

            ' The base record is re-read only when the Id changes or none is loaded. Calling again
            ' with the same Id but new dates refreshes only the figures below.
            If Not String.Equals(Id, vacancyId) OrElse vacancyObj Is Nothing Then
                ' GetBasicVacancy resets vacancyObj, so the figure methods below always write into
                ' the freshly read record.
                If GetBasicVacancy(Id) Is Nothing Then Return Nothing
            End If
            ' OrElse stops at the first method that returns Nothing, so later queries are skipped,
            ' but figures already written stay in vacancyObj.
            If GetCandidateStatusMetrics() Is Nothing OrElse GetListCounts() Is Nothing OrElse PotentialCandidates() Is Nothing OrElse GetInterviews() Is Nothing OrElse GetLeadsCount() Is Nothing Then Return Nothing

            Return vacancyObj

        Catch ex As Exception
            ' After the message, execution falls through to the final Return Nothing.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function GetBasicVacancy(Id As String) As Vacancy
        Dim sQuery As String
        ' SqlText doubles any quote in the Id, so ab'c is sent as ab''c and stays inside the
        ' quoted literal.
        sQuery = String.Format("Select * from Vacancies Where JobNumber='{0}'", SqlText(Id))

        Try
            Cursor.Current = Cursors.WaitCursor
            ' The Id is cached before the query, so a lookup that finds no row still changes
            ' vacancyId while leaving vacancyObj Nothing, which forces a reload on the next
            ' GetVacancyData call.
            vacancyId = Id
            vacancyObj = Nothing

            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)
            ' When no vacancy row matches, Nothing is returned and no vacancyObj is held.
            If ds.Rows.Count = 0 Then Return Nothing

            Dim row = ds.Rows(0)
            vacancyObj = New Vacancy()
            With vacancyObj
                .JobNumber = Id
                .Company = row.Item("Company").ToString()
                .JobTitle = row.Item("JobTitle").ToString()
                ' CDate throws if RegDate is null, and the Catch below turns that into a Nothing
                ' result.
                .RegDate = CDate(row.Item("RegDate"))
                .Username = row.Item("Username").ToString()
                ' Every counter starts at zero so a fresh record never shows figures from an
                ' earlier vacancy.
                .Added = 0
                .Rejected = 0
                .Shortlisted = 0
                .ShortlistCount = 0
                .LonglistCount = 0
                .Leads = 0
                .AttemptedContact = 0
                .InitialScreenings = 0
            End With

            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function GetCandidateStatusMetrics() As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sQuery As String
            ' One query fetches all tags from 100 to 105 in the range, and the counts are then
            ' split out in memory instead of with six queries.
            sQuery = String.Format("Select Tag From LogItems Where CompanyId='{0}' AND LogDate >='{1}' AND LogDate<='{2}' AND Tag >=100 AND Tag <106", SqlText(vacancyId), startDateString, endDateString)
            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)
            Dim dv As New DataView(ds)

            ' Each RowFilter replaces the previous one, so Count reflects only the current tag:
            ' rows tagged 100, 100, 102 give Added 2, Shortlisted 1 and zero for the rest.
            dv.RowFilter = "Tag=100"  'Added
            vacancyObj.Added = dv.Count
            dv.RowFilter = "Tag=101"  'Rejected
            vacancyObj.Rejected = dv.Count
            dv.RowFilter = "Tag=102"  'Shortlisted
            vacancyObj.Shortlisted = dv.Count
            dv.RowFilter = "Tag=103"  'Possible
            vacancyObj.PossibleCandidates = dv.Count
            dv.RowFilter = "Tag=104"  'Attempted
            vacancyObj.AttemptedContact = dv.Count
            dv.RowFilter = "Tag=105"  'Screened
            vacancyObj.InitialScreenings = dv.Count
            dv.Dispose()
            ds.Dispose()

            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function GetListCounts() As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sQuery As String
            ' The base query has no ordering; each use below appends an event number and a
            ' descending date order, so top 1 returns the latest journal Value in the range rather
            ' than a total.
            sQuery = String.Format("Select top 1 Value, EventDate From Journal Where EntityId='{0}' AND EventDate >='{1}' AND EventDate<='{2}'", SqlText(vacancyId), startDateString, endDateString)
            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery & " AND Event=56 Order By EventDate DESC")   'Shortlist
            ' The count is taken from a journal row in the range. Otherwise it is zero.
            If ds.Rows.Count > 0 Then
                vacancyObj.ShortlistCount = CInt(ds.Rows(0)(0))
            Else
                vacancyObj.ShortlistCount = 0
            End If

            ds = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery & " AND Event=57 Order By EventDate DESC")   'Long List
            If ds.Rows.Count > 0 Then
                vacancyObj.LonglistCount = CInt(ds.Rows(0)(0))
            Else
                vacancyObj.LonglistCount = 0
            End If
            ds.Dispose()

            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function PotentialCandidates() As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Cleared first so a second call with new dates replaces the list instead of appending
            ' to it.
            vacancyObj.Candidates.Clear()

            Dim sQuery As String
            ' There is no DISTINCT, so a contact with several tag 103 entries in the range is
            ' added once per entry.
            sQuery = String.Format("SELECT Contacts.ContactId, Descriptor, Contacts.DisplayName FROM LogItems INNER JOIN Contacts ON LogItems.ItemId = Contacts.ContactId
                                            Where LogItems.CompanyId='{0}' AND LogDate >='{1}' AND LogDate<='{2}' AND Tag=103", SqlText(vacancyId), startDateString, endDateString)
            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)

            Dim row As DataRow
            Dim candidateObj As Candidate
            If ds.Rows.Count > 0 Then
                For Each row In ds.Rows
                    candidateObj = New Candidate() With {.ContactId = row("ContactId").ToString, .DisplayName = row("DisplayName").ToString, .Descriptor = CInt(row("Descriptor"))}
                    ' One extra query per candidate; CVReceived is true if any attachment of type
                    ' 4 or 63 exists for that contact.
                    sQuery = String.Format("Select Id From Attachments where Id='{0}' AND (AttachmentType=4 OR AttachmentType=63)", SqlText(candidateObj.ContactId))
                    Dim attachData As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)
                    If attachData.Rows.Count = 0 Then
                        candidateObj.CVReceived = False
                    Else
                        candidateObj.CVReceived = True
                    End If
                    vacancyObj.Candidates.Add(candidateObj)
                Next
            End If
            ds.Dispose()

            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function GetInterviews() As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Cleared so repeated calls hold only interviews from the current range.
            vacancyObj.Interviews.Clear()

            Dim sQuery As String
            sQuery = String.Format("Select * From Interviews Where VacancyId='{0}' AND InterviewDate >='{1}' AND InterviewDate<='{2}' Order By InterviewDate", SqlText(vacancyId), startDateString, endDateString)
            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)

            Dim row As DataRow
            Dim interviewObj As Interview
            If ds.Rows.Count > 0 Then
                For Each row In ds.Rows
                    ' A null flag is written back as False in the DataTable so CBool below does
                    ' not fail; a null in any other column used below still throws and is caught.
                    If (row.IsNull("IsFinalInterview")) Then
                        row("IsFinalInterview") = False
                    End If
                    interviewObj = New Interview() With {.InterviewId = CStr(row("InterviewId")), .ContactId = CStr(row("CandidateId")), .CandidateName = CStr(row("CandidateName")), .Company = CStr(row("Company")), .InterviewDate = CDate(row("InterviewDate")), .InterviewNo = CInt(row("InterviewNo")), .IsFinalInterview = CBool(row("IsFinalInterview"))}
                    vacancyObj.Interviews.Add(interviewObj)
                Next
            End If

            ds.Dispose()
            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    Public Function GetLeadsCount() As Vacancy
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sQuery As String
            sQuery = String.Format("SELECT COUNT(*) AS Expr1 FROM LogItems INNER JOIN Collections ON LogItems.ItemId = Collections.ObjectId
			                         Where LogDate >='{0}' AND LogDate<='{1}' AND Tag=34 AND Icon=15 AND ListId='{2}'", startDateString, endDateString, SqlText(vacancyId))
            Dim ds As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sQuery)

            ' COUNT(*) without GROUP BY yields exactly one row, so row 0 exists and holds 0 when
            ' nothing matches.
            vacancyObj.Leads = CInt(ds.Rows(0)(0))
            Return vacancyObj

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing unchanged; otherwise doubles each single quote so the value can sit inside a
    ''' quoted SQL literal.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("'", "''")
    End Function

End Class
