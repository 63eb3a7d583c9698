' Fetches the detail rows behind one user's activity count over a date range and leaves them in
' DetailedResults for display. ShowDetails stores the request in fields, disposes the previous
' table, then runs one private query method chosen by the lowercased item name, and for "lead" by
' the selector too. Each query method turns the dates into day-start and day-end bounds, doubles
' quotes in the user name, and runs the SQL through the application's data server. Errors are
' shown in a message box, and the cursor is reset in Finally. FromLogs differs: it maps the user
' to a ShortUser through the Users custom table and filters log rows by a set of tag numbers.
Imports System.Text

Public Class Details

    'properties
    Public Property DetailedResults As DataTable

    'Constructor
    Private userName As String
    Private selectedItem As String
    Private startDate As Date
    Private endDate As Date
    ''' <summary>
    ''' Read once, when the object is built, from the application's custom tables; FromLogs looks up
    ''' the ShortUser column here by Username.
    ''' </summary>
    Private dtUsers As DataTable = RSObjectModel.Application.CustomTables.tables.item("Users")
    Private columnsList As List(Of ReportColumn)
    Sub New(ByVal colsObject As List(Of ReportColumn))
      columnsList = colsObject
    End Sub

    ''' <summary>
    ''' For "lead", a selector of 0 reads log rows with tag 34 and 1 reads the Leads table; any
    ''' other selector runs no query. An item name matching no Case also runs no query.
    ''' </summary>
    Public Sub ShowDetails(Item As String, user As String, ByVal st As Date, ByVal en As Date, selector As Integer)
      userName = user
      selectedItem = Item
      startDate = st
      endDate = en

      ' The old table is disposed before a new query replaces it, so a caller should not keep
      ' using a table it read from an earlier call.
      If Not DetailedResults Is Nothing Then
        DetailedResults.Dispose()
      End If

      ' The match ignores case because the item is lowercased, so "Lead" and "LEAD" both reach the
      ' "lead" branch; a Nothing item throws here before any query runs.
      Select Case selectedItem.ToLower
        Case "lead"
          Select Case selector
            Case 0
              FromLogs(user, {34})
            Case 1
              FromLeads(user)
          End Select
        Case "cvsreceived"
          CVsReceived(user)
        Case "speccvs"
          CVSpecs(user)
        Case "specdetails"
          Specs(user)
        Case "meetings"
          Meetings(user)
        Case "interviews"
          Interviews(user)
        Case "starters"
          Starters(user)
        Case "roles"
          Roles(user)
        Case "emailssent"
          Emails(user)
        Case "shortlisted"
          ShortLists(user)
        Case "recruit"
          ' The three tags are combined into one OR group by FromLogs, so rows with any of them
          ' are returned together.
          FromLogs(user, {31, 32, 33})
        Case "lead chase"
          FromLogs(user, {51})
        Case "dtp"
          FromLogs(user, {15})
        Case "approach call"
          FromLogs(user, {50})
        Case "sales meeting"
          FromLogs(user, {52})

      End Select

    End Sub

    'doubles single quotes so a value can stand inside a quoted literal
    Private Shared Function EscapeSql(value As Object) As String
      ' Nothing gives an empty string instead of an exception; otherwise each quote is doubled, so
      ' O'Brien becomes O''Brien and the literal stays closed.
      If value Is Nothing Then
        Return ""
      End If
      Return value.ToString().Replace("'", "''")
    End Function

    Private Sub FromLeads(user As String)

      Try

        Cursor.Current = Cursors.WaitCursor

        ' Only the date part is kept; the query appends T00:00:00 and T23:59:59, so equal start
        ' and end dates cover that whole day.
        Dim stdate As String = startDate.ToString("yyyy-MM-dd")
        Dim endate As String = endDate.ToString("yyyy-MM-dd")

        ' Placeholder order here is user, start, end, unlike most methods below where the user is
        ' {2}.
        Dim sql As String = String.Format("Select LeadDate,Username1 As Consultant,Company, Position, HiringClient, Source, Status FROM Leads Where Username1='{0}' AND LeadDate>='{1}T00:00:00' AND LeadDate<= '{2}T23:59:59' Order by LeadDate", EscapeSql(user), stdate, endate)
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(sql)

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub CVsReceived(user As String)

      ' {0} and {1} take the start and end dates and {2} the escaped user, in the argument order
      ' used below; only journal rows with Event 3 are returned.
      Dim sql As String = "Select EventDate as DateAdded, Username as Consultant,Text as CVRef from Journal where Username='{2}' AND Event=3 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order by EventDate "

      Try

        Cursor.Current = Cursors.WaitCursor

        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub


    Private Sub CVSpecs(user As String)

      ' Contacts is joined twice: once by EntityId for the candidate and once by Name for the
      ' client. Being inner joins, they drop journal rows lacking either contact.
      Dim sql As String = "SELECT Journal.EventDate as DateSent, Journal.Username as Consultant, Journal.Text, Contacts_1.DisplayName as Candidate, Contacts.DisplayName AS Client 
                                    FROM Journal 
                                    INNER JOIN Contacts AS Contacts_1 ON Journal.EntityId = Contacts_1.ContactId 
                                    INNER JOIN Contacts ON Journal.Name = Contacts.ContactId 
                                    where Journal.Username='{2}' AND (Event=9) AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order By EventDate "

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub Specs(user As String)

      ' Same layout as CVSpecs but for Event 52, with only the client join, so a missing client
      ' contact drops the row.
      Dim sql As String = "SELECT Journal.EventDate as DateSent, Journal.Username as Consultant, Journal.Text,  Contacts.DisplayName AS Client 
                                    FROM Journal                                    
                                    INNER JOIN Contacts ON Journal.Name = Contacts.ContactId 
                                    where Journal.Username='{2}' AND (Event=52) AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order By EventDate "

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    ''' <summary>
    ''' The user comes in as Object; EscapeSql takes Object and calls ToString, so any value works
    ''' there.
    ''' </summary>
    Private Sub Meetings(user As Object)


      ' A meeting qualifies if its ItemDate or its RegDate lies within the range. No Order By is
      ' given, so row order is not fixed.
      Dim sql As String = "SELECT DiaryTable.Username as Consultant, DiaryTable.ItemDate as MeetingDate, Contacts.DisplayName as Contact " &
        "FROM  DiaryTable INNER JOIN " &
        "Contacts ON DiaryTable.ContactId = Contacts.ContactId " &
        "Where Icon=2 AND ((ItemDate>='{0}T00:00:00' AND ItemDate<= '{1}T23:59:59') OR (DiaryTable.RegDate>='{0}T00:00:00' AND DiaryTable.RegDate <= '{1}T23:59:59')) AND DiaryTable.Username='{2}' "

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub Interviews(user As Object)

      ' Both candidate and client names come from Contacts through inner joins, so an interview
      ' missing either id match is left out.
      Dim sql As String = "SELECT Interviews.Username as Consultant, Interviews.InterviewDate, Interviews.InterviewNo, " &
                            "Interviews.Company, Interviews.Job, Contacts_1.DisplayName as Candidate, Contacts.DisplayName AS Client " &
                            "FROM Interviews INNER JOIN " &
                            " Contacts AS Contacts_1 ON Interviews.CandidateId = Contacts_1.ContactId INNER JOIN Contacts ON Interviews.ClientId = Contacts.ContactId " &
                            " Where (InterviewDate>='{0}T00:00:00')  AND (InterviewDate<= '{1}T23:59:59') AND Interviews.Username='{2}' Order By InterviewDate"

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub Starters(user As Object)

      ' Rows are chosen by DatePlaced but sorted by StartDate, so the list order can differ from
      ' the order of placement.
      Dim sql As String = "SELECT Username as Consultant, DatePlaced, DisplayName as Candidate, Company, ClientName as Client,Position, StartDate, Salary " &
                            "From Placements where DatePlaced>='{0}T00:00:00' AND DatePlaced<= '{1}T23:59:59' AND Username='{2}' Order By StartDate"

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub Roles(user As String)

      ' Vacancies are chosen and sorted by RegDate, the date the role was registered.
      Dim sql As String = "SELECT UserName as Consultant, RegDate, Company, DisplayName as Client, JobTitle as Position From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username='{2}' Order By RegDate "

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    ''' <summary>
    ''' Log rows are stored under a short user code, not the full user name, so the name is mapped
    ''' through dtUsers before the query runs.
    ''' </summary>
    Private Sub FromLogs(user As String, tags As Integer())

      'gets the list of users from the custom tables. The results only shows inputs that came from known users

      Dim sql As String = "SELECT LogItems.LogDate, Contacts.DisplayName as Contact, Contacts.Company, Contacts.JobTitle, " &
                          "Contacts.ContactStatus, LogItems.Subject FROM LogItems INNER JOIN " &
                           "Contacts ON LogItems.ItemId = Contacts.ContactId " &
                           "Where LogDate>='{0}T00:00:00' AND LogDate<= '{1}T23:59:59' AND ShortUser='{2}' AND {3} Order By LogDate"


      Try

        Cursor.Current = Cursors.WaitCursor

        'CLEAR THE DATA TABLE USED BY THE GRID
        If DetailedResults IsNot Nothing Then
          ' Clear rather than Dispose: the table object is kept and only its rows are emptied, so
          ' an early exit below leaves an empty table.
          DetailedResults.Clear()
        End If

        ' Builds a bracketed OR clause. For tags {31, 32, 33} the loop gives "(OR Tag = 31 OR Tag
        ' = 32 OR Tag = 33 )", and the Replace below removes the leading OR. Every call in
        ' ShowDetails passes at least one tag.
        Dim t As New StringBuilder

        t.Append("(")

        For Each val As Integer In tags
          t.Append(String.Format("OR Tag = {0} ", val))
        Next
        t.Append(")")

        t.Replace("(OR", "(")


        ' DataTable.Select filter expressions also quote strings with single quotes, so the same
        ' quote doubling keeps the name intact.
        Dim dtuser As DataRow() = dtUsers.Select(String.Format("Username='{0}'", EscapeSql(user)))
        ' A user not listed in the Users table ends here with no query; Finally still resets the
        ' cursor.
        If dtuser.Length = 0 Then
          Exit Sub
        End If

        ' Only the first matching Users row is used, and its ShortUser fills {2}; {3} takes the
        ' tag clause built above.
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(dtuser(0)("ShortUser").ToString), t.ToString))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)
      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub

    Private Sub Emails(user As String)

      ' Events 4 and 33 are both counted as sent emails; the Name column is shown as the recipient
      ' and Text as the address.
      Dim sql As String = "SELECT Journal.EventDate as DateSent, Journal.Username as Consultant, Name as Recipient, Journal.Text as EmailAddress From Journal where
                                    Journal.Username='{2}' AND (Event=4 or Event=33) AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order By EventDate "

      Try

        Cursor.Current = Cursors.WaitCursor
        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), EscapeSql(user)))

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try


    End Sub

    Private Sub ShortLists(user As String)

      ' The T and the time are written straight into the date format, so the full bound text is
      ' built here. InvariantCulture fixes the ':' time separator, which would otherwise follow
      ' the current culture.
      Dim stdate As String = startDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture)
      Dim endate As String = endDate.ToString("yyyy-MM-ddT23:59:59", System.Globalization.CultureInfo.InvariantCulture)

      Try

        Cursor.Current = Cursors.WaitCursor
        ' Here {0} is the user and {1} and {2} are the full date-time bounds. Rows are sorted by
        ' company, then position, not by date.
        Dim sql As String = String.Format("Select Company, Position, ClientName, DisplayName as Candidate, RegDate as Added, Interested, NotInterested, Offered, Rejected, Accepted,RejectedOffer From CandidatesList2 
                                        Where Username='{0}' AND RegDate >='{1}' AND RegDate<='{2}' Order By Company, Position", EscapeSql(user), stdate, endate)

        DetailedResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(sql)

      Catch ex As Exception
        MessageBox.Show(ex.ToString)

      Finally
        Cursor.Current = Cursors.Default
      End Try

    End Sub
  End Class
