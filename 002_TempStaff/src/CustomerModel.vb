' Keeps an in-memory table of distinct clients (ClientId, DisplayName, CompanyName) that other
' code reads through dtCustomers and GetCompanyName. The constructor loads it from Contracts2 for
' the controller's current user and subscribes to controller events. After that, a user change
' reloads the whole table, while an added booking, a deleted contract or a dragged-in contact adds
' or removes single rows. Each database call goes through SQLQuery with values quoted by SqlText.
Imports System.Data.SqlClient

Public Class CustomerModel
    Private Controller As Controller
    Public dtCustomers As DataTable
    ''' <summary>
    ''' {0} is a username prefix for LIKE, so an empty value gives LIKE '%', which matches every
    ''' username.
    ''' </summary>
    Private getCustomers As String = "Select Distinct ClientId, DisplayName, CompanyName From Contracts2 Where Username LIKE '{0}%'"
    Private getBooking As String = "Select DisplayName, CompanyName, ClientId From Contracts2 Where Contractid = '{0}'"

    Public Sub New()
        ' Controller must be assigned before GetCustomersList runs, because that method reads
        ' HasFullView.
        Controller = RSObjectModel.Application.ActiveDocument.DataObject
        GetCustomersList(Controller.CurrentUser)
        AddHandler Controller.UserChanged, AddressOf GetCustomersList
        AddHandler Controller.AddedBooking, AddressOf OnBookingAdded
        AddHandler Controller.OnContractDeleted, AddressOf ContractDeleted
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value stays inside its quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Nothing is passed through unchanged.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Replaces dtCustomers with a new table rather than merging into it, so rows added earlier by
    ''' the other handlers are dropped.
    ''' </summary>
    Private Sub GetCustomersList(ByVal user As String)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Full-view users pass an empty prefix, so clients of all users are loaded.
            If Controller.HasFullView Then
                dtCustomers = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCustomers, ""))
            Else
                dtCustomers = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getCustomers, SqlText(user)))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub OnBookingAdded(ByVal ContractId As String)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getBooking, SqlText(ContractId)))

            ' A client that is already listed ends the method here, so a booking never adds a
            ' duplicate client. If the contract query returns no rows, Rows(0) throws and the
            ' Catch block shows the error.
            For Each dr As DataRow In dtCustomers.Rows
                If dr("ClientId").ToString = dt.Rows(0)("ClientId").ToString Then
                    Exit Sub
                End If
            Next

            Dim drNew As DataRow = dtCustomers.NewRow
            drNew("ClientId") = dt.Rows(0)("ClientId").ToString
            drNew("DisplayName") = dt.Rows(0)("DisplayName").ToString
            drNew("CompanyName") = dt.Rows(0)("CompanyName").ToString
            dtCustomers.Rows.Add(drNew)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Runs without a Try block, so a query failure propagates to whoever raised OnContractDeleted.
    ''' </summary>
    Private Sub ContractDeleted(ByVal ContractId As String)
        Dim dr As DataRow = Nothing
        ' The list holds clients, so the contract's ClientId is looked up as OnBookingAdded does.
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getBooking, SqlText(ContractId)))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
        For Each r As DataRow In dtCustomers.Rows
            ' Rows already marked Deleted are skipped because reading their values throws.
            If r.RowState <> DataRowState.Deleted Then
                If r.Item(0) = dt.Rows(0)("ClientId").ToString Then
                    dr = r
                    Exit For
                End If
            End If
        Next
        If dr IsNot Nothing Then
            ' Delete only marks a loaded row as deleted, but a row still in the Added state is
            ' removed at once.
            dr.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Adds a dragged contact as a client unless it is already listed, which is checked by primary
    ''' key before any query runs.
    ''' </summary>
    Public Sub OnDraggedClient(ByVal Id As String)
        Dim sql As String = "Select Descriptor, DisplayName, CompanyName From Contacts Where ContactId = '{0}'"
        Try
            Dim dr As DataRow = dtCustomers.Rows.Find(Id)
            If dr IsNot Nothing Then Return

            Cursor.Current = Cursors.WaitCursor
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlText(Id)))
            If dt Is Nothing Then Return
            If dt.Rows.Count = 0 Then Return

            ' Only a contact whose Descriptor equals 1 is accepted. Any other value shows the
            ' message, and no row is added.
            If dt.Rows(0).Item(0) <> 1 Then
                MessageBox.Show("You must drag in a Client")
                Exit Sub
            End If

            dr = dtCustomers.NewRow
            dr(0) = Id
            dr("DisplayName") = dt.Rows(0)("DisplayName").ToString
            dr("ClientId") = Id
            dr("CompanyName") = dt.Rows(0)("CompanyName").ToString
            dtCustomers.Rows.Add(dr)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Function GetCompanyName(ByVal Id As String) As String
        Dim dr As DataRow = dtCustomers.Rows.Find(Id)
        If dr Is Nothing Then
            Return Nothing
        Else
            Return dr.Item("CompanyName").ToString
        End If
    End Function

    ''' <summary>
    ''' Builds the three-column schema with ClientId as a unique string primary key, which Rows.Find
    ''' relies on.
    ''' </summary>
    Private Sub CreateDataTable()
        Dim Column As DataColumn
        Dim PrimaryKeys(1) As DataColumn

        '*** ID
        Column = New DataColumn()
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "ClientId"
        Column.Unique = True
        ' Add the Column to the DataColumnCollection. 
        dtCustomers.Columns.Add(Column)
        PrimaryKeys(0) = dtCustomers.Columns("ClientId")
        dtCustomers.PrimaryKey = PrimaryKeys

        '*** DisplayName
        Column = New DataColumn()
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "DisplayName"
        ' Add the Column to the DataColumnCollection. 
        dtCustomers.Columns.Add(Column)

        '*** CompanyName
        Column = New DataColumn()
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "CompanyName"
        ' Add the Column to the DataColumnCollection. 
        dtCustomers.Columns.Add(Column)

    End Sub

End Class
