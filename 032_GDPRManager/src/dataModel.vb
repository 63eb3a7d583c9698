' Runs contact reports and status updates through the RSObjectModel data service. Each method
' fills a SQL template with String.Format, then sends it to DataServer.SQLQuery for reads or to
' Datasave.SQLNonQuery for writes. Every method shows the wait cursor while it runs, shows any
' exception in a MessageBox, and restores the default cursor in Finally. The two write methods
' change what later reports return: DeleteContact takes a row out of Declined, and
' DeleteContactNoReply takes a contact out of NoReply.
Imports System.Windows.Forms

Public Class DataModel


    ''' <summary>
    ''' Returns each event-40 journal row in the range with its contact's details, ordered by send
    ''' date and then name. A contact with several such rows appears once per row. Because of the
    ''' INNER JOIN, journal rows whose EntityId has no Contacts row are dropped.
    ''' </summary>
    Public Function ConsentsRequested(start As Date, endDate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Both dates are formatted as yyyy-MM-dd and bracketed with T00:00:00 and T23:59:59,
            ' so equal start and end dates select that whole day. An end date earlier than the
            ' start matches no rows.
            Dim selectQuery = "SELECT EventId, Eventdate as DateSent, Contacts.Restricted, Contacts.Title, Contacts.DisplayName as Name, Contacts.FirstName, Contacts.LastName, Contacts.Descriptor, Contacts.JobTitle, Contacts.email, Contacts.RegDate as DateAddedToRS, Contacts.LastUpdate, Contacts.Username, EntityId as ContactId FROM Contacts INNER JOIN  Journal ON Contacts.ContactId = Journal.EntityId where Event=40 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order by DateSent, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' Finally runs even after the Return in the Try, so the cursor is reset on both
            ' success and failure.
            Cursor.Current = Cursors.Default
        End Try
        ' Reached only when the query threw, so callers get Nothing rather than an empty table and
        ' must check for it.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns event-43 rows whose Text contains "agreed" anywhere, since the LIKE pattern has % on
    ''' both sides, and includes the Value column. There is no Value filter, so a row that
    ''' DeleteContact has set to 1 still shows here if its text matches.
    ''' </summary>
    Public Function Accepted(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "SELECT EventId, Eventdate as DateAccepted,  Contacts.Restricted, Contacts.Title, Contacts.DisplayName as Name, Contacts.FirstName, Contacts.LastName, Contacts.Descriptor, Value, Contacts.JobTitle, Contacts.email, Contacts.RegDate as DateAddedToRS, Contacts.LastUpdate, Contacts.Username, EntityId as ContactId FROM Contacts INNER JOIN  Journal ON Contacts.ContactId = Journal.EntityId  where Event=43 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Text like '%agreed%' Order by DateAccepted, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the same event-43 rows, but only those whose Text contains "denied" and whose Value
    ''' is 0 or null. Once DeleteContact sets Value=1 on a row, that row leaves this report.
    ''' </summary>
    Public Function Declined(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "SELECT EventId, Eventdate as DateDeclined,Contacts.Restricted, Contacts.Title, Contacts.DisplayName as Name, Contacts.FirstName, Contacts.LastName, Value,Contacts.Descriptor, Contacts.JobTitle, Contacts.email, Contacts.RegDate as DateAddedToRS, Contacts.LastUpdate , Contacts.Username, EntityId as ContactId FROM Contacts INNER JOIN  Journal ON Contacts.ContactId = Journal.EntityId  where Event=43 AND (Value = 0 OR Value is null) AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Text like '%denied%' Order by DateDeclined, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads Journal alone, with no join to Contacts, so event-44 rows are returned whether or not
    ''' a matching contact row exists. The journal's own Name is used, and Text is returned under
    ''' the column name EMail.
    ''' </summary>
    Public Function Deleted(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "Select EventId, EventDate as DateDeleted, Name, Text as EMail, EntityId as ContactId From Journal where Event=44 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59'  Order by DateDeleted, Name "
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns event-46 rows whose Text contains "unsubscribe". Callers and the ORDER BY use the
    ''' alias DateUnsubcribed as the column name.
    ''' </summary>
    Public Function Unsubscribed(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "SELECT EventId, Eventdate as DateUnsubcribed,Contacts.Restricted, Contacts.Title, Contacts.DisplayName as Name, Contacts.FirstName, Contacts.LastName, Contacts.Descriptor, Contacts.JobTitle, Contacts.email, Contacts.RegDate as DateAddedToRS, Contacts.LastUpdate , Contacts.Username, EntityId as ContactId FROM Contacts INNER JOIN  Journal ON Contacts.ContactId = Journal.EntityId  where Event=46  AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Text like '%unsubscribe%' Order by DateUnsubcribed, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns event-40 rows in the range whose contact has no event-43 row on any date, because
    ''' the NOT EXISTS subquery has no date bound. The unqualified EntityId inside the subquery
    ''' binds to the subquery's own Journal and is compared with Journal_1.EntityId. The self-join
    ''' on EventId yields one row per Journal_1 row sharing that EventId, and DISTINCT collapses the
    ''' repeated rows this produces.
    ''' </summary>
    Public Function NoReply(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "SELECT Distinct Journal.EventId, Journal.EventDate as DateSent, Contacts.Restricted, Contacts.Title, Contacts.DisplayName as Name, Contacts.FirstName, Contacts.LastName, Journal.EntityId as ContactId, Contacts.Descriptor, Contacts.JobTitle, Contacts.ContactStatus as Status, Contacts.Email, Contacts.MobileTel, Contacts.DirectTel, Contacts.RegDate as DateAddedToRS,Contacts.Username, Contacts.LastUpdate FROM Journal INNER JOIN  Journal AS Journal_1 ON Journal.EventId = Journal_1.EventId INNER JOIN Contacts ON Journal.EntityId = Contacts.ContactId  Where Journal.EventDate>='{0}T00:00:00' AND Journal.EventDate<= '{1}T23:59:59' AND Journal.Event=40 AND Not Exists (select * from Journal where event=43 and EntityId=Journal_1.EntityId)  Order By DateSent, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns event-45 rows with the journal Text as GDPRStatus. Unlike the other reports,
    ''' EventDate keeps its own name here, and the ORDER BY uses it.
    ''' </summary>
    Public Function ManuallySet(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "SELECT EventId, Eventdate, Contacts.DisplayName as Name, Contacts.Restricted, Contacts.Title, Contacts.FirstName, Contacts.LastName, Journal.Text As GDPRStatus, Contacts.Descriptor, Contacts.JobTitle, Contacts.email, Contacts.RegDate as DateAddedToRS, Contacts.LastUpdate, Contacts.Username, EntityId as ContactId FROM Contacts INNER JOIN  Journal ON Contacts.ContactId = Journal.EntityId where Event=45 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' Order by EventDate, Name"
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Filters Contacts directly, on Descriptor=2 and RegDate within the range, with no journal
    ''' join. The query has no ORDER BY, so the server decides the row order.
    ''' </summary>
    Public Function NewCandidates(start As Date, enddate As Date) As DataTable

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim selectQuery = "Select DisplayName as Name, Contacts.Restricted, Contacts.FirstName, JobTitle, Contacts.email, Contacts.Title,Contacts.Descriptor, RegDate, GDPRStatus, Contacts.Username,ContactId from Contacts where Descriptor=2 AND RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' "
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(selectQuery, start.ToString("yyyy-MM-dd"), enddate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the EventId of an event-43 journal row and a contact id. It sets Value=1 on that row,
    ''' then sets the contact's Restricted to 'True'. The two statements run separately, so if the
    ''' second throws, the first stays applied and the error is only shown. Replace doubles single
    ''' quotes so an id stays inside its string literal: ab'c becomes 'ab''c'.
    ''' </summary>
    Public Sub DeleteContact(eventId As String, contactId As String)

        Dim statusUpdateQuery = "Update Journal Set Value=1 Where Event=43 AND EventId = '{0}'"
        Dim contactUpdateQuery = "Update Contacts Set Restricted='True' where ContactId='{0}'"
        Try
            Cursor.Current = Cursors.WaitCursor
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(statusUpdateQuery, Replace(eventId, "'", "''")))
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(contactUpdateQuery, Replace(contactId, "'", "''")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records a no-reply outcome as a new event-43 journal row with Text 'No Reply' and Value 1,
    ''' then restricts the contact. This row makes NoReply's NOT EXISTS false for the contact, so
    ''' the contact leaves that report. Its text matches neither '%agreed%' nor '%denied%', so it
    ''' appears in neither Accepted nor Declined.
    ''' </summary>
    Public Sub DeleteContactNoReply(Id As String, name As String)

        ' A fresh key from the factory becomes the EventId of the inserted journal row.
        Dim eventId As String = RSObjectModel.Application.Factory.getstringkey
        Dim statusUpdateQuery = "Insert Into Journal (EventId, EventDate, Event, Text, EntityId, Name,Value) Values('{0}','{1}',43, 'No Reply','{2}','{3}',1 )"
        Dim contactUpdateQuery = "Update Contacts Set Restricted='True' where ContactId='{0}'"
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The event date is today formatted as yyyy-MM-dd with no time part. Id and name have
            ' their single quotes doubled before they go into the literals.
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(statusUpdateQuery, eventId, Date.Today.ToString("yyyy-MM-dd"), Replace(Id, "'", "''"), Replace(name, "'", "''")))
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(contactUpdateQuery, Replace(Id, "'", "''")))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Has no date range: returns every contact with Descriptor=2 whose GDPRStatus is an empty
    ''' string or null, sorted by LastName. The query has no placeholders, so it goes to SQLQuery
    ''' without String.Format.
    ''' </summary>
    Public Function CandidatesNoGDPR() As DataTable
        Dim selectQuery = "Select FirstName, LastName, DisplayName as Name, Contacts.Restricted, Contacts.Title, JobTitle, Contacts.email, ContactStatus, GDPRStatus, Contacts.Descriptor, RegDate,Contacts.MobileTel, Contacts.DirectTel, Contacts.Username,ContactId from Contacts where Descriptor=2 AND (GDPRStatus ='' OR GDPRStatus is null) Order By LastName"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(selectQuery)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function
End Class
