''' <summary>
''' Lists records from four tables that joined Journal rows mark as deleted (DeletedBy, DateDeleted)
''' and lets the user restore them or remove them for good. Each of four list buttons runs a fixed
''' SQL join against Journal, binds the resulting DataTable through BindingSource1 to the grid,
''' hides the key column and stores a number from 1 to 4 in currentItems. The recover and
''' complete-delete buttons read that number to choose the table, the key column and the reload
''' button. They then act on each selected grid row by looking up its data in BindingSource1.
''' Recovery also writes a LogItems entry, and both actions remove the matching Journal row, so a
''' reload drops the handled rows.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Records which list is bound to the grid: 1 clients, 2 candidates, 3 companies, 4 vacancies,
    ''' as named by the case comments in the recover handler. It stays 0 until a list button is
    ''' clicked, and no Select Case branch below matches 0.
    ''' </summary>
    Private currentItems As Integer
    ''' <summary>
    ''' Sets the grid up as a read-only view that selects whole rows, because the recover and delete
    ''' handlers work from SelectedRows.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With DataGridView1
            .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

            '    items in rows
            .RowHeadersVisible = True

            '    column headers
            .ColumnHeadersVisible = True

            '    populate columns automatically
            .AutoGenerateColumns = True

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = True
            .AutoResizeColumns()
            ' MultiSelect together with FullRowSelect lets several whole rows be picked, so one
            ' click of recover or complete delete handles them all.
            .MultiSelect = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ReadOnly = True
            .BackgroundColor = SystemColors.Window

            '    row colours and grid line colour
            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(225, 229, 249)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = System.Drawing.Color.Gainsboro

            '    stretch columns to fill available space
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .Show()
        End With


    End Sub
    ''' <summary>
    ''' Loads contacts with Descriptor 99 that join Journal rows with Value 1 and event 17, newest
    ''' first. Recovering from this list sets Descriptor to 1, so restored rows no longer match and
    ''' drop out on reload.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        currentItems = 1
        Dim strSQL As String
        strSQL = "SELECT Contacts.ContactId, Contacts.DisplayName as Name, Contacts.Company, Contacts.JobTitle, Contacts.UserName as Owner, Journal.Username AS DeletedBy, Journal.EventDate as DateDeleted, Journal.EventId
                                    FROM Contacts INNER JOIN Journal ON Contacts.ContactId = Journal.EntityId WHERE (Descriptor=99 AND Journal.Value = 1 AND Journal.event=17) ORDER BY Journal.EventDate DESC"
        Dim myResults As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor
            ' SQLQuery returns a DataTable; if the query fails, the Catch shows the full exception
            ' and the grid keeps its previous data.
            myResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strSQL)
            BindingSource1.DataSource = myResults
            DataGridView1.DataSource = BindingSource1
            ' The key column is only hidden, not removed, because Button5 and Button6 read it from
            ' the bound data. The name must match the SELECT column exactly.
            DataGridView1.Columns("ContactId").Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Works like Button1 but filters on Journal.Value 2 and omits the Company column. Recovering
    ''' from this list sets Descriptor to 2 for these rows.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        currentItems = 2
        Dim strSQL As String
        Dim myResults As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor
            strSQL = "SELECT Contacts.ContactId, Contacts.DisplayName as Name, Contacts.JobTitle, Contacts.UserName as Owner, Journal.Username AS DeletedBy, Journal.EventDate as DateDeleted, Journal.EventId
                                    FROM Contacts INNER JOIN Journal ON Contacts.ContactId = Journal.EntityId WHERE (Descriptor=99 AND Journal.Value = 2 AND Journal.event=17) ORDER BY Journal.EventDate DESC"

            myResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strSQL)
            BindingSource1.DataSource = myResults
            DataGridView1.DataSource = BindingSource1
            DataGridView1.Columns("ContactId").Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lists companies with an 'x' anywhere in accesslist that join event 19 rows. Recovery sets
    ''' AccessList to an empty string, which no longer contains 'x', so restored companies fall out
    ''' of this LIKE filter.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        currentItems = 3
        Dim strSQL As String
        Dim myResults As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor

            strSQL = "SELECT Companies.CompanyId, Companies.CompanyName as Name, Companies.Owner, Journal.Username AS DeletedBy, Journal.EventDate as DateDeleted, Journal.EventId
                                    FROM Companies INNER JOIN Journal ON Companies.CompanyId = Journal.EntityId WHERE (accesslist like '%x%' AND Journal.event=19) ORDER BY Journal.EventDate DESC"

            myResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strSQL)
            BindingSource1.DataSource = myResults
            DataGridView1.DataSource = BindingSource1
            DataGridView1.Columns("CompanyId").Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lists vacancies with Status 99 that join event 39 rows, keyed by JobNumber. Recovery sets
    ''' Status to 0, so the row leaves the list.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        currentItems = 4
        Dim strSQL As String
        Dim myResults As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor
            strSQL = "SELECT Vacancies.JobNumber, Vacancies.Company, Vacancies.JobTitle as Position, Vacancies.DisplayName as Client, Vacancies.Username as Owner, Journal.Username AS DeletedBy, Journal.EventDate as DateDeleted, Journal.EventId
                                    FROM Vacancies INNER JOIN Journal ON Vacancies.JobNumber = Journal.EntityId WHERE (Status=99 AND Journal.event=39) ORDER BY Journal.EventDate DESC"

            myResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strSQL)
            BindingSource1.DataSource = myResults
            DataGridView1.DataSource = BindingSource1
            DataGridView1.Columns("JobNumber").Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Restores each selected row of the list named by currentItems, then reruns that list's query
    ''' by clicking its button. For each row the order is: update the item, write a log entry,
    ''' remove the journal entry. There is no transaction, so if a call throws partway, rows already
    ''' handled stay restored. In that case the reload is skipped and the success message is not
    ''' shown.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        'recover
        Dim strSQL As String
        Dim objRow As DataGridViewRow

        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        Try
            Cursor.Current = Cursors.WaitCursor

            Select Case currentItems
                Case 1
                    'clients
                    For Each objRow In DataGridView1.SelectedRows
                        ' objRow.Index is used as a position in BindingSource1, which yields a
                        ' DataRowView read by column name. SqlText doubles quotes before the id is
                        ' placed inside the quoted literal.
                        strSQL = String.Format("Update Contacts Set Descriptor=1 Where ContactId='{0}'", SqlText(BindingSource1(objRow.Index)("ContactId")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)
                        ' Log type 0 covers both clients and candidates. CreateLog catches and
                        ' shows its own errors, so a failed log insert does not stop this loop.
                        CreateLog(BindingSource1(objRow.Index)("ContactId"), 0)
                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    ' Re-querying removes the recovered rows from the grid.
                    Button1.PerformClick()
                Case 2
                    'candidates
                    For Each objRow In DataGridView1.SelectedRows
                        strSQL = String.Format("Update Contacts Set Descriptor=2 Where ContactId='{0}'", SqlText(BindingSource1(objRow.Index)("ContactId")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)
                        CreateLog(BindingSource1(objRow.Index)("ContactId"), 0)
                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    Button4.PerformClick()
                Case 3
                    'companies
                    For Each objRow In DataGridView1.SelectedRows
                        strSQL = String.Format("Update Companies Set AccessList='' Where CompanyId='{0}'", SqlText(BindingSource1(objRow.Index)("CompanyId")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)
                        CreateLog(BindingSource1(objRow.Index)("CompanyId"), 2)
                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    Button3.PerformClick()
                Case 4
                    'vacancies
                    For Each objRow In DataGridView1.SelectedRows
                        strSQL = String.Format("Update Vacancies Set Status=0 Where JobNumber='{0}'", SqlText(BindingSource1(objRow.Index)("JobNumber")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)
                        CreateLog(BindingSource1(objRow.Index)("JobNumber"), 1)
                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    Button2.PerformClick()
            End Select
            MessageBox.Show("Deleted item(s) recovered")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the journal entry by EventId, so the item no longer joins in any list query. Recover
    ''' and complete delete each call this once per row, after changing the item itself.
    ''' </summary>
    Private Sub DeleteJournalRecord(eventId As String)
        Dim strSQL As String
        strSQL = String.Format("Delete From Journal Where EventId='{0}'", SqlText(eventId))
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)
    End Sub
    ''' <summary>
    ''' Inserts one LogItems row for a recovered item, using a new key from the factory, the current
    ''' ShortUser and a fixed subject.
    ''' </summary>
    Private Sub CreateLog(Id As String, logType As Integer)
        '0=Client/Candidate, 1=Vacancies, 2=Companies

        Dim strSQL As String
        Dim logId As String
        Dim logDate As String

        Try
            logId = RSObjectModel.Application.Factory.GetStringKey
            ' Uses minute precision in the invariant culture with seconds forced to 00, so a time
            ' of 14:37:52 gives text ending in T14:37:00. T is not a format specifier, so it is
            ' copied literally.
            logDate = Date.Now.ToString("yyyy-MM-ddTHH:mm:00", System.Globalization.CultureInfo.InvariantCulture)
            Cursor.Current = Cursors.WaitCursor

            ' logType and logDate are inserted without SqlText: logType is an Integer written
            ' bare, and logDate comes from the fixed format above.
            strSQL = String.Format("Insert Into LogItems (LogItemId, ItemId, LogDate, Subject, Type, ShortUser, Icon, HasLogData) 
                                        Values('{0}','{1}','{2}', 'Item recovered - was previously deleted', {3}, '{4}', 1,'false')", SqlText(logId), SqlText(Id), logDate, logType, SqlText(RSObjectModel.Application.ShortUser))

            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Converts any value to text and doubles each single quote so it fits inside a quoted SQL
    ''' literal; for example, it's becomes it''s.
    ''' </summary>
    Private Function SqlText(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Permanently removes the selected items after a permission check and a confirmation. Unlike
    ''' recovery, it writes no log entry and shows no success message, but the list is still
    ''' reloaded.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        'complete delete
        Dim strSQL As String
        Dim objRow As DataGridViewRow

        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        'check if has delete permission
        Dim users() As DataRow = CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Users").Select(String.Format("Username='{0}'", SqlText(RSObjectModel.Application.LoginName)))
        If users.Length = 0 Then Exit Sub
        ' A null AllowDelete is checked first because applying Not to DBNull in the next test
        ' would throw.
        If users(0).IsNull("AllowDelete") Then
            MessageBox.Show("You do not have Delete permission")
            Exit Sub
        End If
        If Not users(0)("AllowDelete") Then
            MessageBox.Show("You do not have Delete permission")
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to completely delete these items? - they cannot be recovered", "Full Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
            Exit Sub
        End If
        Try
            Cursor.Current = Cursors.WaitCursor
            Select Case currentItems
                ' Clients and candidates share the Contacts table, so one branch deletes both, and
                ' currentItems then decides which list to reload.
                Case 1, 2
                    'delete clients
                    For Each objRow In DataGridView1.SelectedRows
                        'delete contact
                        strSQL = String.Format("Delete From Contacts Where ContactId='{0}'", SqlText(BindingSource1(objRow.Index)("ContactId")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)

                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    If currentItems = 1 Then
                        Button1.PerformClick()
                    Else
                        Button4.PerformClick()
                    End If
                Case 3
                    'companies
                    For Each objRow In DataGridView1.SelectedRows
                        strSQL = String.Format("Delete From Companies Where CompanyId='{0}'", SqlText(BindingSource1(objRow.Index)("CompanyId")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)

                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    Button3.PerformClick()
                Case 4
                    'vacancies
                    For Each objRow In DataGridView1.SelectedRows
                        strSQL = String.Format("Delete From Vacancies Where JobNumber='{0}'", SqlText(BindingSource1(objRow.Index)("JobNumber")))
                        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(strSQL)

                        DeleteJournalRecord(BindingSource1(objRow.Index)("EventId"))
                    Next
                    Button2.PerformClick()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Every change is written row by row as it happens, so closing needs no save step.
        Close()
    End Sub
End Class
