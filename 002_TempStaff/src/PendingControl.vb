' Keeps a local data set of pending temp-staff requests in step with the database. It loads the
' PendingContracts rows, creates a new request when a client contact is added through a details
' dialog, and assigns a candidate contact to a selected request. Assigning a candidate opens a
' pre-filled contract and lowers the request's remaining positions. Every edit is stored through
' SaveChanges, and the controller's RefreshPending event reloads the data through GetData.
' CloseDown detaches that handler and releases the booking control.
Imports RSDataSave2
Imports System.Data.SqlClient
Public Class PendingControl
    ''' <summary>
    ''' Active document's data object, which supplies the status and blacklist checks, contract form
    ''' opening and the refresh event.
    ''' </summary>
    Private Controller As Controller
    Private ds As DataSet
    Private NewBookingControl1 As New NewBookingControl
    Public Event DataSetReady()
    Public Event UpdateDisplay()
    Public Event DisablePending()
    Public Sub New()
        Controller = RSObjectModel.Application.ActiveDocument.DataObject

        Dim subtables As New ArrayList
        subtables.Add("PendingContracts")
        subtables.Add("Availability")

        ' Only the two named tables are requested, and a Nothing result means the database does
        ' not have them.
        ds = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(subtables)
        ' When ds is Nothing, the refresh handler is never attached. The form listens only after
        ' construction, so GetData asks again for the control to be disabled.
        If ds Is Nothing Then
            MessageBox.Show("You must update your database to use the Pending form")
            RaiseEvent DisablePending()

        Else
            AddHandler Controller.RefreshPending, AddressOf OnRefresh
        End If
    End Sub
    Public Sub CloseDown()
        RemoveHandler Controller.RefreshPending, AddressOf OnRefresh
        NewBookingControl1.CloseDown()
        NewBookingControl1 = Nothing
        Controller = Nothing
        ds = Nothing
    End Sub

    Public ReadOnly Property DataSet As DataSet
        Get
            Return ds
        End Get
    End Property
    Public Sub GetData()
        ' The colon keeps Return inside the single-line If, so both the event and the early exit
        ' happen only when ds is Nothing.
        If ds Is Nothing Then RaiseEvent DisablePending() : Return
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Unsaved edits are stored first, because the Clear below would otherwise discard
            ' them.
            SaveChanges()
            ds.Tables("PendingContracts").Clear()
            ds.Tables("PendingContracts").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From PendingContracts"), True)
            ' After Clear the merged rows would look newly added, so AcceptChanges marks them
            ' unchanged and the next SaveChanges does not send them back as inserts.
            ds.AcceptChanges()
            RaiseEvent DataSetReady()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub OnRefresh()
        GetData()
    End Sub
    ''' <summary>
    ''' The first selected column, Descriptor, decides the route: 1 goes to ClientAdded and any
    ''' other value to CandidateAdded. Single quotes in Id are doubled before it is embedded in the
    ''' SQL text.
    ''' </summary>
    Public Sub ContactAdded(Id As String, PendingId As String)
        ' Which type of Contact ?

        Dim query = "Select Descriptor, DisplayName, Company, CompanyId, ContactStatus From Contacts Where ContactId = '{0}'"
        Dim dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(query, Replace(Id, "'", "''")))
        ' An unknown contact or a failed query ends the call silently.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return
        Else
            If CInt(dt.Rows(0)(0)) = 1 Then     ' Client
                ClientAdded(Id, dt.Rows(0)("CompanyId").ToString, dt.Rows(0)("Company").ToString)
            Else    'Candidate
                ' An empty PendingId means that no pending entry is selected, and only candidates
                ' need one.
                If PendingId = "" Then
                    MessageBox.Show("You must select an entry in the list to assign the candidate")
                    Return
                End If
                CandidateAdded(Id, dt.Rows(0)("DisplayName").ToString, dt.Rows(0)("ContactStatus").ToString, PendingId)
            End If
        End If

    End Sub

    Private Sub ClientAdded(Id As String, CompanyId As String, Company As String)
        If CompanyId = "" Then
            MessageBox.Show("The Client does not have a Company reference")
            Return
        End If
        Dim startDate As Date
        Dim endDate As Date
        Dim tempscount As Integer
        Dim position As String
        Dim shift As String
        Dim notes As String
        Dim requester As String
        Dim f As New PendingDetails
        ' The dialog is disposed on both the cancel path and the accept path.
        If f.ShowDialog = DialogResult.Cancel Then
            f.Dispose()
            Return
        End If
        startDate = f.StartDate
        endDate = f.EndDate
        tempscount = f.TempsCounts
        position = f.JobRole
        shift = f.Shift
        notes = f.Notes
        requester = f.RequestedBy
        f.Dispose()

        ' The count is checked only after the dialog closes, so a zero count discards everything
        ' the user entered.
        If tempscount = 0 Then
            MessageBox.Show("You must enter one or more required Temps")
            Return
        End If
        ' The first nine columns are filled by position, so this order must match the
        ' PendingContracts column order: new key, company id, contact id, position, start, end,
        ' count, notes, company name.
        Dim row As DataRow = ds.Tables("PendingContracts").NewRow
        row(0) = RSObjectModel.Application.Factory.GetStringKey
        row(1) = CompanyId
        row(2) = Id
        row(3) = position
        row(4) = startDate
        row(5) = endDate
        row(6) = tempscount
        row(7) = notes
        row(8) = Company
        ' Shift and RequestedBy are written only when the table has a Shift column, and the two
        ' are assumed to exist together.
        If row.Table.Columns.Contains("Shift") Then
            row("Shift") = shift
            row("RequestedBy") = requester
        End If
        row.EndEdit()
        ds.Tables("PendingContracts").Rows.Add(row)
        SaveChanges()
    End Sub

    Private Sub CandidateAdded(Id As String, DisplayName As String, status As String, PendingId As String)
        Try
            ' find pending contract row
            Dim row As DataRow = ds.Tables("PendingContracts").Rows.Find(PendingId)
            If row Is Nothing Then Return
            ' check there are available positions
            If row("PositionsCount") = 0 Then
                MessageBox.Show("There are zero positions remaining in this pending job")
                Return
            End If
            'check status
            If Controller.StatusCheck(status) = False Then
                MessageBox.Show("This Candidate does not have the required Status")
                Return
            End If
            ' check blacklist for info
            If Controller.HasBlacklist Then
                If IsBlacklisted(Id, row("CompanyId").ToString) Then
                    If MessageBox.Show("This candidate is blacklisted at this company - Continue anyway ?", "Blacklist Warning", MessageBoxButtons.YesNo) = DialogResult.No Then Return
                End If
            End If

            ' open new contract form with relevant fields filled in
            Dim c As New Contract
            c.NewContract()
            c.StartDate = CType(row("StartDate"), Date).Date
            If row.IsNull("EndDate") Then
                c.EndDate = Date.Parse("01-01-2000")
            Else
                ' Only the date part is kept for both the start date and the end date.
                c.EndDate = CType(row("EndDate").date, Date).Date
            End If

            c.CompanyName = row("CompanyName").ToString
            c.ClientId = row("ContactId").ToString
            c.DisplayName = RSObjectModel.Application.DataService.DataServer.GetItem("Contacts", c.ClientId, "DisplayName")
            c.OperativeId = Id
            c.Operative = DisplayName
            c.Description = row("Position").ToString
            c.CompanyId = row("CompanyId").ToString
            If row.Table.Columns.Contains("Shift") Then
                c.WorkHours = row("Shift").ToString
                c.SiteReference = row("RequestedBy").ToString
            End If
            Controller.OpenContractForm(c)

            ' Each assignment uses up one position. For example, a request with 3 positions drops
            ' to 2, and once it reaches 0 the check above refuses further candidates.
            row("PositionsCount") -= 1
            row.EndEdit()
            SaveChanges()
            Controller.AddToOperatives(Id)
            RaiseEvent UpdateDisplay()
        Catch ex As Exception
            ' Any failure is reported as the full exception text instead of being rethrown.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    Private Sub CreateContract(Id As String, pendingId As String)
    End Sub
    Public Sub SaveChanges()
        ' GetChanges sends only the added, modified and deleted rows, and AcceptChanges then
        ' clears their flags so they are not sent again. If SaveData throws, the rows stay
        ' pending.
        If ds IsNot Nothing AndAlso ds.HasChanges Then
            RSObjectModel.Application.DataService.Datasave.SaveData(ds.GetChanges)
            ds.AcceptChanges()
        End If
    End Sub

    Public Sub DeleteRecord(Id As String)
        ' Delete only marks the row. SaveChanges then sends the deletion, and AcceptChanges
        ' removes the row from the table.
        ds.Tables("PendingContracts").Rows.Find(Id).Delete()
        SaveChanges()
    End Sub
    ''' <summary>
    ''' Returns True only when a Blacklists row matches both ids. A query error is shown and
    ''' reported as False.
    ''' </summary>
    Public Function IsBlacklisted(contactId As String, companyId As String) As Boolean
        Dim dt As DataTable = Nothing
        Try
            Dim query = "Select * From Blacklists where ContactId = '{0}' AND CompanyId = '{1}'"
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(query, Replace(contactId, "'", "''"), Replace(companyId, "'", "''")))
            If dt Is Nothing Then
                Return False
            Else
                If dt.Rows.Count = 0 Then
                    Return False
                Else : Return True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' The Finally block disposes the table even after the Returns above have run.
            If dt IsNot Nothing Then dt.Dispose()
        End Try
        Return False
    End Function
End Class
