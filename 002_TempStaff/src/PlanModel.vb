' Loads one week of temporary-staff bookings for the plan view and holds them in memory. GetData
' builds a flat plan table from a joined SQL query filtered by user and week, appends contracts
' that have no operative, refreshes a rates table, then reloads the Availability and TimeRegister
' tables of a shared subdataset. Logged hours are copied into added day columns, and
' SetObjectModel then rebuilds the Operatives collection, its contracts and its booked days from
' those tables. The PlanControl given to the constructor supplies the week ending date, and the
' Controller's UserChanged event triggers a reload until CloseHandlers detaches it. CloneBooking
' and SaveData write through the shared DataSet, while DeleteContract runs delete statements
' directly.
Imports RSDBService1
Public Class PlanModel
    ''' <summary>
    ''' Taken from the active document's data object; supplies the current user, the show-all flag
    ''' and the WeekEnding used when open-ended availability is expanded.
    ''' </summary>
    Private Controller As Controller
    Private PlanControl1 As PlanControl
    ''' <summary>
    ''' Cleared and refilled by every GetData call; lookups go through Item with a contact id, which
    ''' returns Nothing when the id is absent.
    ''' </summary>
    Public Operatives As New OperativesCollection
    ''' <summary>
    ''' Sentinel meaning "no end date": GetContracts stores it for a null EndDate, and GetData and
    ''' GetAvailability treat a stored value equal to it as open-ended.
    ''' </summary>
    Private nullDate As Date = Date.Parse("2000-01-01")

    ''' <summary>
    ''' Created on the first GetData and only cleared and refilled afterwards, so anything bound to
    ''' ModelDataTable keeps the same table object and its added columns.
    ''' </summary>
    Private dtPlan As DataTable
    Private dtRates As DataTable
    Private ds As DataSet

    ''' <summary>
    ''' Set in the constructor when Contracts2 has a WorkHours column; GetHours and GetContracts
    ''' read that column only when it is True.
    ''' </summary>
    Private hasWorkHours As Boolean = False

    ''' <summary>
    ''' The main plan query is kept in fragments and joined in the constructor. Placeholders: {0} is
    ''' the username LIKE pattern, {1} the week ending date and {2} the date seven days earlier, so
    ''' a rate instance is included when it started by the week ending and expires after the
    ''' previous week ending.
    ''' </summary>
    Private queryString0 As String = _
        "SELECT Contracts2.ContractId, Contacts.ContactId, Contracts2.CompanyName, Contacts.DisplayName, " & _
        "Contracts2.Description, Rates.Role, Rates.RateName, Contracts2.SiteName, Contracts2.ContractType, " & _
        "Rates.RateId,  Rates.PayRate, Rates.ChargeRate,Contracts2.EndDate, Shifts.Text, "

    ''' <summary>
    ''' The trailing "LastName" is the anchor the constructor replaces to add WorkHours to the
    ''' select list; renaming or moving it would stop that column from being read.
    ''' </summary>
    Private querystring1 As String = _
        "WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun, RateInstances.RateInstanceId, " & _
        "Contracts2.Username, Contracts2.SiteReference, Contacts.LastName "

    Private queryString2 As String = _
        "FROM Contracts2 INNER JOIN "

    Private querystring3 As String = _
        "Contacts ON Contracts2.OperativeId = Contacts.ContactId INNER JOIN "

    Private querystring4 As String = _
        "RateInstances ON Contracts2.ContractId = RateInstances.ContractId INNER JOIN "

    Private querystring5 As String = _
        "Rates ON RateInstances.RateId = Rates.RateId "

    Private querystring6 As String = _
        "INNER JOIN Shifts ON Rates.ShiftId = Shifts.ShiftId "

    ''' <summary>
    ''' A contract qualifies if it starts at any time up to the end of the week ending day; the sort
    ''' order fixes the row order of the plan table.
    ''' </summary>
    Private querystring7 As String = _
        "WHERE (RateInstances.StartDate <= '{1}') AND (RateInstances.ExpiryDate > '{2}') " & _
        "AND (Contracts2.StartDate < '{1}T23:59:59') " & _
        "AND (Contracts2.Username LIKE '{0}') " & _
        "Order By Contracts2.CompanyName ASC, Contacts.DisplayName ASC "

    Private query As New Text.StringBuilder

    ''' <summary>
    ''' Rates query with {0} as the username pattern and {1} as the week ending; unlike the plan
    ''' query it has no filter on rate instance dates.
    ''' </summary>
    Private ratesQuery1 As String = _
        "SELECT Contracts2.ContractId, Rates.RateId, Rates.RateName, Rates.PayRate, Rates.ChargeRate "

    Private ratesQuery2 As String = _
        "FROM Contracts2 INNER JOIN "

    Private ratesQuery3 As String = _
        "RateInstances ON Contracts2.ContractId = RateInstances.ContractId INNER JOIN "

    Private ratesQuery4 As String = _
        "Rates ON RateInstances.RateId = Rates.RateId "

    Private ratesQuery5 As String = _
        "WHERE (Contracts2.StartDate < '{1}T23:59:59') AND (Contracts2.Username LIKE '{0}')"

    Private ratesQuery As New Text.StringBuilder

    ''' <summary>
    ''' GetData passes the day six days before the week ending as {0} and the week ending as {1}, so
    ''' entries from seven calendar days are loaded, for example Monday through Sunday for a Sunday
    ''' week ending.
    ''' </summary>
    Private workData As String = "Select * from TimeRegister Where (TimeRegister.StartTime >= '{0}T00:00:00') AND (TimeRegister.StartTime < '{1}T23:59:59')"
    ''' <summary>
    ''' {0} caps StartDate and {1} is the lower bound for EndDate. GetData passes the week ending
    ''' plus seven and minus six days, so any record overlapping the current week or the next one is
    ''' loaded, and an EndDate of 2000-01-01 or null counts as open.
    ''' </summary>
    Private availData As String = _
        "Select * From Availability Where " & _
        "(StartDate <= '{0}T23:59:59' AND " & _
        "(EndDate = '2000-01-01' OR EndDate is Null OR EndDate >= '{1}T00:00:00'))"

    ''' <summary>
    ''' Each delete statement takes a ContractId in {0}; DeleteContract escapes it with SqlText
    ''' before formatting.
    ''' </summary>
    Private delContract As String = "Delete From Contracts2 Where ContractId = '{0}'"
    Private delAvail As String = "Delete From Availability Where ContractId= '{0}'"
    Private delTimeRegister As String = "Delete from TimeRegister Where ContractId = '{0}'"
    Private delRateInstances As String = "Delete from RateInstances Where ContractId='{0}'"
    ''' <summary>
    ''' Contracts whose OperativeId is null, filtered by the same username pattern in {0} and
    ''' started by the week ending in {1}.
    ''' </summary>
    Private getPendingAssignments As String = _
        "Select ContractId, CompanyName, CompanyId, ClientId, DisplayName, StartDate, EndDate, Location, " &
        "Username, Description, PurchaseRef, SiteName From Contracts2 Where OperativeId is null " & _
        "AND Username Like '{0}' AND StartDate < '{1}T23:59:59' "

    ''' <summary>
    ''' Order matters: both queries are assembled first so that the WorkHours probe can rewrite the
    ''' finished plan query, and the subdataset must exist before any GetData call, because GetData,
    ''' CloneBooking and SaveData use its tables by name.
    ''' </summary>
    Public Sub New(ByRef sender As PlanControl)

        Me.Controller = CType(RSObjectModel.Application.ActiveDocument.DataObject, Controller)
        PlanControl1 = sender
        query.Append(Me.queryString0)
        query.Append(Me.querystring1)
        query.Append(Me.queryString2)
        query.Append(Me.querystring3)
        query.Append(Me.querystring4)
        query.Append(Me.querystring5)
        query.Append(Me.querystring6)
        query.Append(Me.querystring7)

        ratesQuery.Append(Me.ratesQuery1)
        ratesQuery.Append(Me.ratesQuery2)
        ratesQuery.Append(Me.ratesQuery3)
        ratesQuery.Append(Me.ratesQuery4)
        ratesQuery.Append(Me.ratesQuery5)

        ''Get the subdataset
        Dim list As New ArrayList
        ' These four table names must match the names GetData and CloneBooking later use with
        ' ds.Tables.
        list.Add("TimeRegister")
        list.Add("Availability")
        list.Add("Contracts2")
        list.Add("RateInstances")
        ds = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(list)

        ''Check if we have WorkHours
        Dim t As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
        "Select Column_Name FROM information_schema.Columns Where Table_Name = 'Contracts2' AND Column_Name='WorkHours'")
        ' The schema probe lets the same model run against databases with or without a WorkHours
        ' column.
        If t IsNot Nothing Then
            If (t.Rows.Count > 0) Then
                ' Replace changes every occurrence in the builder; "LastName" appears only in the
                ' select list, which becomes "Contacts.LastName, Contracts2.WorkHours".
                query.Replace("LastName", "LastName, Contracts2.WorkHours")
                hasWorkHours = True
            End If
            t.Dispose()
        End If
        ' While attached, the controller keeps this model alive and reloads it on each user
        ' change; CloseHandlers detaches it.
        AddHandler Controller.UserChanged, AddressOf OnUserChanged

    End Sub

    ''' <summary>
    ''' PlanDataInput is raised at the end of every successful GetData; DataTableReady is raised
    ''' only when dtPlan is first created, which is when consumers can bind to it.
    ''' </summary>
    Public Event PlanDataInput()
    Public Event DataTableReady()

    Public ReadOnly Property ModelDataTable() As DataTable
        Get
            Return Me.dtPlan
        End Get
    End Property
    Public ReadOnly Property ModelDataSet As DataSet
        Get
            Return Me.ds
        End Get
    End Property
    Public ReadOnly Property RatesTable As DataTable
        Get
            Return Me.dtRates
        End Get
    End Property

    ''' <summary>
    ''' The user argument is ignored because GetData reads Controller.CurrentUser itself.
    ''' </summary>
    Private Sub OnUserChanged(ByVal user As String)
        GetData()
    End Sub
    ''' <summary>
    ''' After this call Controller is Nothing, so GetData must not be called again on this instance.
    ''' </summary>
    Public Sub CloseHandlers()
        RemoveHandler Controller.UserChanged, AddressOf OnUserChanged
        Controller = Nothing
        PlanControl1 = Nothing
    End Sub

    ''' <summary>
    ''' Scans dtPlan for the first row with the contract id; a contract spread over several rate
    ''' rows returns the first row's WorkHours. Returns an empty string when the column is absent or
    ''' no row matches.
    ''' </summary>
    Public Function GetHours(ByVal contractId As String) As String

        If Not (hasWorkHours) Then
            Return ""
        End If

        For Each dr As DataRow In dtPlan.Rows
            If (String.Equals(dr.Item("ContractId").ToString(), contractId)) Then
                Return dr.Item("WorkHours").ToString
            End If
        Next
        Return ""

    End Function

    ''' <summary>
    ''' Finds the contract's first plan row, then looks for availability of that row's operative
    ''' starting exactly on the given day and returns the Designator of the first match. The filter
    ''' does not include ContractId, so a record of the same operative on another contract also
    ''' matches.
    ''' </summary>
    Public Function GetAvailability(ByVal contractId As String, ByVal day As Date) As String

        For Each dr As DataRow In dtPlan.Rows

            If (String.Equals(dr.Item("ContractId").ToString(), contractId)) Then
                ' Only records whose StartDate equals the day are found; a range record that began
                ' on an earlier day is not returned here.
                Dim drs() As DataRow = ds.Tables("Availability").Select(String.Format("OperativeId='{0}' AND StartDate='{1}'", dr.Item("ContactId").ToString(), day.ToString("yyyy-MM-dd")))
                If (drs.Length > 0) Then
                    Return drs(0).Item("Designator").ToString
                Else
                    Return ""
                End If
            End If
        Next
        Return ""

    End Function

    Public Sub GetData()

        Dim dayCol As String
        ' Indexed by the DayOfWeek value, where Sunday is 0, so days(date.DayOfWeek) gives the
        ' matching day column created by AddColumns.
        Dim days() As String = {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}
        Dim username As String

        Try

            ' "%" matches every username. Otherwise the escaped current user becomes a prefix
            ' pattern: a user "smith" gives 'smith%', which also matches "smith2".
            If (Controller.ShowAllAvailableOperatives) Then
                username = "%"
            Else
                username = SqlText(Controller.CurrentUser) & "%"
            End If

            Cursor.Current = Cursors.WaitCursor

            ' First call: create the table, add the day, total and extend columns, then announce
            ' it. Later calls clear and merge into the same table, so merged rows get null in
            ' those added columns until the loop below fills them.
            If (dtPlan Is Nothing) Then
                Me.dtPlan = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                        String.Format(Me.query.ToString, username, PlanControl1.WeekEnding.ToString("yyyy-MM-dd"), PlanControl1.WeekEnding.AddDays(-7).ToString("yyyy-MM-dd")))
                AddColumns()
                RaiseEvent DataTableReady()
            Else
                dtPlan.Clear()
                dtPlan.Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                        String.Format(Me.query.ToString, username, PlanControl1.WeekEnding.ToString("yyyy-MM-dd"), PlanControl1.WeekEnding.AddDays(-7).ToString("yyyy-MM-dd"))))
            End If

            ' Must run after dtPlan is refilled, since it appends rows to it, and before
            ' SetObjectModel reads the table.
            GetUnAssignedContracts(username)

            If (dtRates Is Nothing) Then
                Me.dtRates = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                    String.Format(Me.ratesQuery.ToString, username, PlanControl1.WeekEnding.ToString("yyyy-MM-dd")))

            Else
                dtRates.Clear()
                dtRates.Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                    String.Format(Me.ratesQuery.ToString, username, PlanControl1.WeekEnding.ToString("yyyy-MM-dd"))))
            End If

            ''Save data before we get availabiltiy and worktimes
            ''We don't want to save changes in work data twice
            SaveData()

            ' Pending edits were saved just above, before this clear, so they are not lost. The
            ' Availability window runs from six days before the week ending to seven days after
            ' it.
            ds.Tables("Availability").Clear()
            ds.Tables("Availability").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                    String.Format(Me.availData, PlanControl1.WeekEnding.AddDays(7).ToString("yyyy-MM-dd"), PlanControl1.WeekEnding.AddDays(-6).ToString("yyyy-MM-dd"))))

            ds.Tables("TimeRegister").Clear()
            ds.Tables("TimeRegister").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                    String.Format(Me.workData, PlanControl1.WeekEnding.AddDays(-6).ToString("yyyy-MM-dd"), PlanControl1.WeekEnding.ToString("yyyy-MM-dd"))))

            ' Marks the freshly loaded rows unchanged so the next SaveData does not send them
            ' back.
            ds.AcceptChanges()

            ''Copy time data in appropriate
            Dim timeRegister As New DataView(ds.Tables("TimeRegister"))
            ' Rows without a PayRate, including the unassigned contracts added above, get no hours
            ' or Extend value. For each other row, TimeRegister entries with the same contract,
            ' operative and rate and AllocateTimeTo = 0 write UnitsWorked into the column of their
            ' weekday; a later entry on the same weekday overwrites an earlier one.
            For Each dr As DataRow In dtPlan.Rows
                If Not (dr.IsNull("PayRate")) Then
                    timeRegister.RowFilter = _
                        String.Format("ContractId = '{0}' AND OperativeId = '{1}' AND AllocateTimeTo = 0 AND RateId = '{2}'", dr("ContractId").ToString(), dr("ContactId").ToString(), dr("RateId").ToString)
                    For Each drv As DataRowView In timeRegister
                        dayCol = days(CType(drv.Item("StartTime"), Date).DayOfWeek)
                        dr(dayCol) = drv.Item("UnitsWorked")
                    Next
                    ' Extend is True when the contract has no end date, holds the nullDate
                    ' sentinel, or ends after the week ending. A contract ending exactly on the
                    ' week ending gets False.
                    dr("Extend") = False
                    If (dr.IsNull("EndDate")) Then
                        dr("Extend") = True
                    Else
                        If CType(dr("EndDate"), Date) = nullDate Then
                            dr("Extend") = True
                        Else
                            If CType(dr("EndDate"), Date) > PlanControl1.WeekEnding Then
                                dr("Extend") = True
                            End If
                        End If
                    End If
                    dr.EndEdit()
                End If
            Next
            timeRegister.Dispose()

            ' Must come after the loads above, because the object model is built from dtPlan and
            ' the Availability table.
            SetObjectModel()

            RaiseEvent PlanDataInput()

        Catch ex As Exception
            ' Errors are shown in full and the method ends without raising PlanDataInput; Finally
            ' restores the cursor in every case.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The order is fixed: contracts are attached to operatives found in the first step, and days
    ''' are attached to those contracts.
    ''' </summary>
    Private Sub SetObjectModel()

        Me.GetOperatives()
        Me.GetContracts()
        Me.GetAvailability()

    End Sub

    ''' <summary>
    ''' Appends one placeholder row per contract without an operative. Errors are shown but not
    ''' rethrown, so GetData carries on without these rows.
    ''' </summary>
    Private Sub GetUnAssignedContracts(ByVal username As String)

        Try

            Dim t As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                String.Format(Me.getPendingAssignments, username, PlanControl1.WeekEnding.ToString("yyyy-MM-dd")))

            If t Is Nothing Then Return
            If t.Rows.Count = 0 Then Return

            For Each dr As DataRow In t.Rows
                Dim newRow As DataRow = dtPlan.NewRow
                ' Positions 0, 1 and 2 follow the select list of the plan query: ContractId,
                ' ContactId and CompanyName.
                newRow(0) = dr("ContractId").ToString
                newRow(1) = DBNull.Value
                newRow(2) = dr("CompanyName").ToString
                ' GetContracts skips rows whose DisplayName starts with "To be", so this text
                ' keeps placeholders out of the object model.
                newRow("DisplayName") = "To be assigned"
                newRow("Description") = dr("Description").ToString
                newRow("SiteName") = dr("SiteName").ToString
                newRow("EndDate") = dr("EndDate")
                newRow("Extend") = False
                newRow.EndEdit()
                dtPlan.Rows.Add(newRow)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Turns Availability rows into Day objects by AllocatedTo: 0 is a personal day, 1 a single
    ''' booked day on a contract, and 2 a date range expanded into one Day for each scheduled
    ''' weekday. Rows with no AllocatedTo or OperativeId, or for operatives or contracts not loaded,
    ''' are skipped.
    ''' </summary>
    Private Sub GetAvailability()
        For Each dr As DataRow In ds.Tables("Availability").Rows
            If Not (dr.IsNull("AllocatedTo")) Then
                If Not (dr.IsNull("OperativeId")) Then
                    Dim foundOperative As Operative = Operatives.Item(dr("OperativeId").ToString)
                    If (foundOperative IsNot Nothing) Then
                        Dim workDay As New Day
                        workDay.OperativeId = dr("OperativeId").ToString
                        workDay.Descriptor = dr("Designator").ToString
                        workDay.DayDate = CDate(dr("StartDate")).Date
                        Select Case CInt(dr("AllocatedTo"))
                            Case 0
                                foundOperative.Personal.Add(workDay)
                            Case 1
                                ' The contract must already belong to this operative; Continue For
                                ' moves to the next availability row when it does not.
                                Dim bookedContract As Contract = foundOperative.Contracts(dr("ContractId").ToString)
                                If bookedContract Is Nothing Then Continue For
                                workDay.ContractId = dr("ContractId").ToString
                                bookedContract.Days.Add(workDay)
                            Case 2
                                If Not dr.IsNull("StartDate") Then
                                    ' A range is expanded only when its StartDate is a real date,
                                    ' not the sentinel.
                                    If (Date.Compare(CDate(dr("StartDate")), nullDate) <> 0) Then
                                        Dim bookedContract As Contract = foundOperative.Contracts(dr("ContractId"))
                                        If bookedContract Is Nothing Then Continue For
                                        Dim date1 As Date = CDate(dr("StartDate")).Date
                                        Dim date2 As Date
                                        If (dr.IsNull("EndDate")) Then
                                            ' An open range is expanded through seven days after
                                            ' the week ending. For example, a range starting on
                                            ' the Wednesday before a Sunday week ending covers
                                            ' that Wednesday through the following Sunday, twelve
                                            ' dates, filtered by the contract's work days.
                                            date2 = Controller.WeekEnding.Date.AddDays(7)
                                        Else
                                            If (Date.Compare(CDate(dr("EndDate")), nullDate) = 0) Then
                                                ''Open ended contract
                                                date2 = Controller.WeekEnding.Date.AddDays(7)
                                            Else
                                                date2 = CDate(dr("EndDate"))
                                            End If

                                        End If
                                        ' Both ends are inclusive; date1 moves forward one day per
                                        ' pass.
                                        While (Date.Compare(date1, date2) <= 0)
                                            Dim workThisDay As Boolean = False
                                            Select Case date1.DayOfWeek
                                                Case DayOfWeek.Monday
                                                    If (bookedContract.WorkMon) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Tuesday
                                                    If (bookedContract.WorkTue) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Wednesday
                                                    If (bookedContract.WorkWed) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Thursday
                                                    If (bookedContract.WorkThu) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Friday
                                                    If (bookedContract.WorkFri) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Saturday
                                                    If (bookedContract.WorkSat) Then
                                                        workThisDay = True
                                                    End If
                                                Case DayOfWeek.Sunday
                                                    If (bookedContract.WorkSun) Then
                                                        workThisDay = True
                                                    End If
                                            End Select
                                            If (workThisDay) Then
                                                workDay = New Day
                                                workDay.OperativeId = CStr(dr("OperativeId"))
                                                workDay.Descriptor = dr("Designator").ToString
                                                workDay.DayDate = date1.Date
                                                workDay.ContractId = CStr(dr("ContractId"))
                                                ' Each expanded Day keeps the first column of its
                                                ' availability row, so every generated day points
                                                ' back to the same record.
                                                workDay.AvailabilityId = CStr(dr(0))
                                                bookedContract.Days.Add(workDay)
                                            End If
                                            date1 = date1.AddDays(1)
                                        End While
                                    End If
                                End If

                        End Select
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds one Operative per distinct ContactId found in dtPlan, taking the display name from
    ''' the first row seen. Errors are shown and leave the collection as far as it got.
    ''' </summary>
    Private Sub GetOperatives()
        Try
            Operatives.Clear()

            ''Get all operatives present in the table
            For Each dr As DataRow In dtPlan.Rows

                If (Operatives.Item(dr("ContactId").ToString) Is Nothing) Then
                    Dim newOperative As New Operative
                    newOperative.OperativeId = dr("ContactId").ToString
                    newOperative.DisplayName = dr("DisplayName").ToString
                    Operatives.Add(newOperative)
                End If

            Next


        Catch ex As Exception
            MessageBox.Show("Get Operatives " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' First pass: one Contract per assigned plan row, attached to its operative. Second pass:
    ''' contracts starting on or after the week ending for operatives already loaded, with no user
    ''' filter; these get only the name, end date and work-day flags.
    ''' </summary>
    Private Sub GetContracts()
        Dim newContract As Contract
        For Each dr As DataRow In dtPlan.Rows
            If Not (dr.IsNull("ContactId")) Then
                If Not (dr.Item("DisplayName").ToString.StartsWith("To be")) Then
                    Dim foundOperative As Operative = Operatives.Item(dr("ContactId").ToString)
                    If (foundOperative IsNot Nothing) Then
                        newContract = New Contract
                        newContract.ContractId = dr("ContractId").ToString
                        newContract.CompanyName = dr("CompanyName").ToString
                        If (dr.IsNull("EndDate")) Then
                            newContract.EndDate = nullDate
                        Else
                            newContract.EndDate = CDate(dr("EndDate"))
                        End If
                        newContract.WorkFri = CBool(dr("WorkFri"))
                        newContract.WorkMon = CBool(dr("WorkMon"))
                        newContract.WorkSat = CBool(dr("WorkSat"))
                        newContract.WorkSun = CBool(dr("WorkSun"))
                        newContract.WorkThu = CBool(dr("WorkThu"))
                        newContract.WorkTue = CBool(dr("WorkTue"))
                        newContract.WorkWed = CBool(dr("WorkWed"))
                        ' WorkHours is read only when the constructor found the column, since
                        ' otherwise dtPlan lacks it.
                        If (hasWorkHours) Then
                            newContract.WorkHours = dr("WorkHours").ToString
                        End If
                        newContract.Description = dr("Description").ToString
                        newContract.SiteName = dr("SiteName").ToString
                        foundOperative.Contracts.Add(newContract)
                    End If
                End If
            End If
        Next

        ''The above looks for operatives already assigned or poss allocated
        ''But we need to get those contracts recently assigned

        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
                String.Format("Select * From Contracts2 Where StartDate >='{0}'", PlanControl1.WeekEnding.ToString("yyyy-MM-dd")))

        ' Rows whose OperativeId is not among the loaded operatives are ignored, so this pass
        ' never adds new operatives.
        For Each dr As DataRow In dt.Rows
            If Not (dr.IsNull("OperativeId")) Then
                Dim foundOperative As Operative = Operatives.Item(dr("OperativeId").ToString)
                If (foundOperative IsNot Nothing) Then
                    newContract = New Contract
                    newContract.ContractId = dr("ContractId").ToString
                    newContract.CompanyName = dr("CompanyName").ToString
                    If (dr.IsNull("EndDate")) Then
                        newContract.EndDate = nullDate
                    Else
                        newContract.EndDate = CDate(dr("EndDate"))
                    End If
                    newContract.WorkFri = CBool(dr("WorkFri"))
                    newContract.WorkMon = CBool(dr("WorkMon"))
                    newContract.WorkSat = CBool(dr("WorkSat"))
                    newContract.WorkSun = CBool(dr("WorkSun"))
                    newContract.WorkThu = CBool(dr("WorkThu"))
                    newContract.WorkTue = CBool(dr("WorkTue"))
                    newContract.WorkWed = CBool(dr("WorkWed"))
                    foundOperative.Contracts.Add(newContract)
                End If
            End If
        Next

        dt.Dispose()

    End Sub

    ''' <summary>
    ''' Adds nine columns after the query columns. The day names must match the days array in
    ''' GetData, and Extend is written there; Totals is not filled by this class.
    ''' </summary>
    Private Sub AddColumns()

        Dim dc As New DataColumn
        dc.ColumnName = "Mon"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Tue"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Wed"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Thu"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Fri"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Sat"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Sun"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Totals"
        dc.DataType = GetType(Decimal)
        dtPlan.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Extend"
        dc.DataType = GetType(Boolean)
        dtPlan.Columns.Add(dc)

    End Sub

    ''' <summary>
    ''' Copies a contract, all of its availability rows and all of its rate instances to a new
    ''' contract for the candidate, using the subdataset tables as staging. If any of the three
    ''' sources is missing or empty, the method returns without changing anything.
    ''' </summary>
    Public Sub CloneBooking(ByVal contractId As String, ByVal candidateId As String)

        Try

            Dim dtContract As DataTable = _
            RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From Contracts2 Where ContractId = '{0}'", SqlText(contractId)))

            If dtContract Is Nothing Then Return
            If dtContract.Rows.Count = 0 Then Return

            Dim dtAvail As DataTable = _
            RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From Availability Where ContractId = '{0}'", SqlText(contractId)))

            If dtAvail Is Nothing Then Return
            If dtAvail.Rows.Count = 0 Then Return

            Dim dtRateInstances As DataTable = _
            RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * From RateInstances Where ContractId = '{0}' ", SqlText(contractId)))

            If dtRateInstances Is Nothing Then Return
            If dtRateInstances.Rows.Count = 0 Then Return

            ' Clearing discards whatever the staging table held, so only the copied rows are saved
            ' below.
            ds.Tables("Contracts2").Clear()
            ds.Tables("Contracts2").ImportRow(dtContract.Rows(0))

            ' The new key is written into column 0 of the copy and reused as ContractId for its
            ' child rows.
            Dim newContractId As String = RSObjectModel.Application.Factory.GetStringKey
            Dim dr As DataRow
            dr = ds.Tables("Contracts2").Rows(0)
            dr.Item(0) = newContractId
            dr.Item("OperativeId") = candidateId
            ' Payroll number is looked up from the candidate's Contacts record rather than copied
            ' from the source contract.
            dr("PayRollNo") = RSObjectModel.Application.DataService.DataServer.GetItem("Contacts", "PayRollNo", candidateId)
            dr.EndEdit()
            ' SetAdded requires an Unchanged row, so the imported row is first accepted and then
            ' marked Added, which makes SaveData insert it.
            dr.AcceptChanges()
            dr.SetAdded()

            ds.Tables("Availability").Clear()
            ' In a DataTable filter, LIKE '*' matches every non-null value, so all rows that have
            ' an AvailabilityId are copied.
            Dim drs() As DataRow = dtAvail.Select("AvailabilityId LIKE '*'")
            Dim i As Integer
            For i = 0 To drs.Length - 1
                ds.Tables("Availability").ImportRow(drs(i))
            Next

            For Each dr In ds.Tables("Availability").Rows
                ' Every copied row gets its own new key and is moved to the candidate and the new
                ' contract before being marked Added.
                dr.Item(0) = RSObjectModel.Application.Factory.GetStringKey
                dr.Item("OperativeId") = candidateId
                dr.Item("ContractId") = newContractId
                dr.EndEdit()
                dr.AcceptChanges()
                dr.SetAdded()
            Next

            ds.Tables("RateInstances").Clear()
            drs = dtRateInstances.Select("RateInstanceId LIKE '*'")
            For i = 0 To drs.Length - 1
                ds.Tables("RateInstances").ImportRow(drs(i))
            Next

            For Each dr In ds.Tables("RateInstances").Rows
                dr.Item(0) = RSObjectModel.Application.Factory.GetStringKey
                dr.Item("OperativeId") = candidateId
                dr.Item("ContractId") = newContractId
                dr.EndEdit()
                dr.AcceptChanges()
                dr.SetAdded()
            Next

            dtContract.Dispose()
            dtAvail.Dispose()
            dtRateInstances.Dispose()

            ' Sends the staged inserts for the contract, availability and rate instances together.
            SaveData()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends only changed rows from the whole DataSet, then accepts them so they are not sent
    ''' again. On failure a generic message is shown, and because AcceptChanges is skipped the
    ''' changes stay pending for the next call.
    ''' </summary>
    Public Sub SaveData()

        Try
            If (ds.HasChanges) Then
                Cursor.Current = Cursors.WaitCursor
                RSObjectModel.Application.DataService.Datasave.SaveData(ds.GetChanges)
                ds.AcceptChanges()
            End If
        Catch ex As Exception
            MessageBox.Show("Error saving booking data")
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Finds the first plan row with this contract id and asks for confirmation, with No as the
    ''' default. It then removes that row from dtPlan and deletes the contract and its availability,
    ''' time entries and rate instances directly, without going through ds.
    ''' </summary>
    Public Sub DeleteContract(ByVal Id As String)

        Dim drfound As DataRow = Nothing
        For Each dr As DataRow In dtPlan.Rows
            drfound = dr
            If dr("ContractId").ToString = Id Then
                If (MessageBox.Show( _
                    "Are you sure you want to delete the booking with " & dr("CompanyName").ToString, _
                    "Delete Booking", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No) Then Return
                Exit For
            End If
        Next
        ' Only this one row leaves dtPlan; other rate rows of the same contract stay until the
        ' next GetData.
        dtPlan.Rows.Remove(drfound)
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(Me.delContract, SqlText(Id)))
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(Me.delAvail, SqlText(Id)))
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(Me.delTimeRegister, SqlText(Id)))
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(Me.delRateInstances, SqlText(Id)))


    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil; Nothing is returned as Nothing.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("'", "''")
    End Function

End Class
