' Builds a weekly availability grid for operatives: one DataTable row per contact on the user's
' hot list, with seven day columns naming either the company the operative works for that day or a
' personal availability descriptor. Data moves through a fixed order of steps. GetOperativesList
' fills both the table and the Operatives collection, GetContracts attaches Contract objects to
' those operatives, GetAvailabilityData attaches Day entries to operatives and contracts, and
' ShowAvailability writes the day cells. Each step only finds what the earlier steps loaded, so
' the order in the constructor and in OnRefresh must be kept. Controller events trigger a full
' rebuild, and OnClose detaches them.
Imports RSDBService1

Public Class OpAvailControl

    ''' <summary>
    ''' Shared controller supplying the current user, the selected week (WeekEnding, used as the
    ''' last of seven days) and the events this control listens to.
    ''' </summary>
    Private controller As Controller
    ''' <summary>
    ''' Table exposed to callers; its rows are keyed on ContactId, so merges and lookups match
    ''' operatives by that id.
    ''' </summary>
    Private dtOperatives As New DataTable
    ''' <summary>
    ''' Holds the Availability and Contracts2 tables this control loads; they are cleared and
    ''' refilled on each refresh.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Marker meaning no date: an availability placement starting on it is skipped, and a contract
    ''' with a null end date is given it, so null and marker end dates are treated alike.
    ''' </summary>
    Private nullDate As DateTime = Date.Parse("2000-01-01")
    ''' <summary>
    ''' Operatives keyed by contact id; contracts, personal days and contract days hang off these
    ''' objects, and a lookup that yields Nothing makes later steps skip the row.
    ''' </summary>
    Private Operatives As New OperativesCollection
    ''' <summary>
    ''' {0} is the week-ending day, compared up to its last second, and {1} is the week start six
    ''' days earlier, so a row matches when it begins by the end of the week and has no end, the
    ''' marker end, or an end on or after the week start.
    ''' </summary>
    Private getAvailability As String = "Select Distinct* From Availability Where (StartDate <= '{0}T23:59:59')" & _
                                    " AND (EndDate = '2000-01-01' OR EndDate is Null OR EndDate >= '{1}')"

    ''' <summary>
    ''' Contacts on a hot list whose username matches the pattern; {0} is either a lone % that
    ''' matches every user or the escaped user name followed by %.
    ''' </summary>
    Private getList As String = "SELECT Distinct Contacts.ContactId, Contacts.DisplayName, Contacts.FirstName, Contacts.LastName," & _
                                "Contacts.Sector, Contacts.JobTitle, Contacts.Location, Contacts.ContactStatus FROM" & _
                                " Contacts INNER JOIN HotLists ON Contacts.ContactId = HotLists.ObjectId WHERE (Contacts.Descriptor = 2)" & _
                                " AND (HotLists.Type=4) AND (HotLists.Username Like '{0}')"
    ''' <summary>
    ''' The load steps run in dependency order, and the handlers are attached only after the first
    ''' full load.
    ''' </summary>
    Public Sub New()
        controller = RSObjectModel.Application.ActiveDocument.DataObject
        ' Clone copies the table structure without rows, so this control's data stays separate
        ' from the controller's own TempDataSet.
        ds = controller.TempDataSet.Clone
        ' Must run before GetOperativesList, whose merge relies on this schema and its ContactId
        ' key.
        CreateDataTable()
        GetOperativesList(controller.CurrentUser)
        GetContracts()
        GetAvailabilityData()
        ShowAvailability()
        AddHandler controller.RefreshLists, AddressOf Me.OnRefresh
        AddHandler controller.OperativesListUpdated, AddressOf Me.OnRefresh
        AddHandler controller.OperativeDeleted, AddressOf Me.OnOperativeDeleted
        AddHandler controller.ShowInForm, AddressOf Me.OnRefresh
    End Sub

    ''' <summary>
    ''' Rows are cleared and refilled in place, so a consumer bound to this table sees refreshed
    ''' data without rebinding.
    ''' </summary>
    Public ReadOnly Property DataTable() As DataTable
        Get
            Return dtOperatives
        End Get
    End Property

    ''' <summary>
    ''' Detaches every handler the constructor added; without it the controller keeps this instance
    ''' alive and keeps rebuilding it on each event.
    ''' </summary>
    Public Sub OnClose()
        RemoveHandler controller.RefreshLists, AddressOf Me.OnRefresh
        RemoveHandler controller.OperativesListUpdated, AddressOf Me.OnRefresh
        RemoveHandler controller.OperativeDeleted, AddressOf Me.OnOperativeDeleted
        RemoveHandler controller.ShowInForm, AddressOf Me.OnRefresh
    End Sub

    ''' <summary>
    ''' Full rebuild. The Availability and Contracts2 tables are cleared first because
    ''' GetAvailabilityData and GetContracts merge into them and then walk every row, so leftover
    ''' rows from an earlier load would be processed again.
    ''' </summary>
    Private Sub OnRefresh()
        Cursor.Current = Cursors.WaitCursor
        ds.Tables("Availability").Clear()
        ds.Tables("Contracts2").Clear()
        dtOperatives.Clear()
        GetOperativesList(controller.CurrentUser)
        GetContracts()
        GetAvailabilityData()
        ShowAvailability()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The arguments are ignored; a deletion triggers the same full rebuild as the other events.
    ''' </summary>
    Private Sub OnOperativeDeleted(contactId As String, removeFromAll As Boolean)
        OnRefresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the table rows and the Operative objects from one query result; on any exception
    ''' the message is shown and whatever was loaded so far is kept.
    ''' </summary>
    Private Sub GetOperativesList(user As String)
        Try
            Operatives.Clear()
            dtOperatives.Clear()
            Dim getUser As String
            ' The query covers either every user's hot lists or only those whose username begins
            ' with the current user; single quotes are doubled, so a name such as ab'c becomes
            ' ab''c% in the SQL text.
            If controller.ShowAllAvailableOperatives Then
                getUser = "%"
            Else
                getUser = Replace(user, "'", "''") & "%"
            End If
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getList, getUser))
            ' A missing result leaves both the table and the collection empty, since both were
            ' cleared above.
            If dt Is Nothing Then Exit Sub
            ' Copies the matching columns into dtOperatives and ignores any extra ones; the day
            ' columns stay empty until ShowAvailability fills them.
            dtOperatives.Merge(dt, False, MissingSchemaAction.Ignore)
            dt.Dispose()
            Dim op As Operative

            For Each dr As DataRow In dt.Rows
                op = New Operative
                op.OperativeId = dr("ContactId").ToString
                op.DisplayName = dr("DisplayName").ToString
                op.JobTitle = dr("JobTitle").ToString
                op.Location = dr("Location").ToString
                op.Status = dr("ContactStatus").ToString
                Operatives.Add(op)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Turns availability rows into Day objects. Personal rows (AllocatedTo 0) go to the
    ''' operative's Personal list, contract rows (1) add one day to the matching contract, and
    ''' placement rows (2) expand into one day per worked weekday within the week. Rows with no
    ''' AllocatedTo, no operative, an unknown operative or an unknown contract are skipped.
    ''' </summary>
    Private Sub GetAvailabilityData()
        ' Merged into the cloned table so it keeps its schema; OnRefresh clears it beforehand.
        ds.Tables("Availability").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getAvailability, controller.WeekEnding.ToString("yyyy-MM-dd"), controller.WeekEnding.AddDays(-6).ToString("yyyy-MM-dd"))))
        Dim op As Operative
        Dim day As Day
        Dim contract As Contract
        For Each dr As DataRow In ds.Tables("Availability").Rows
            If Not dr.IsNull("AllocatedTo") Then 'it's personal
                If Not dr.IsNull("OperativeId") Then
                    op = Operatives(dr("OperativeId").ToString)
                    If op IsNot Nothing Then
                        day = New Day
                        day.OperativeId = dr("OperativeId").ToString
                        day.Descriptor = dr("Designator").ToString
                        ' Only the date part is kept, so later lookups by calendar day match
                        ' whatever time was stored.
                        day.DayDate = CDate(dr("StartDate")).Date
                        Select Case CInt(dr("AllocatedTo"))   'personal=0,contract=1,placement=2
                            Case 0
                                op.Personal.Add(day)
                            Case 1
                                contract = op.Contracts(dr("ContractId").ToString)
                                ' A contract row whose contract was not loaded for this operative
                                ' is dropped.
                                If contract Is Nothing Then Continue For
                                day.ContractId = dr("ContractId").ToString
                                contract.Days.Add(day)
                            Case 2
                                If Not dr.IsNull("StartDate") Then
                                    ' A placement starting on the no-date marker has nothing to
                                    ' expand.
                                    If CDate(dr("StartDate")) = nullDate Then Continue For
                                    contract = op.Contracts(dr("ContractId"))
                                    If contract IsNot Nothing Then
                                        'fill in the placement dates then weedle out the unwanted ones
                                        Dim current As DateTime = CDate(dr("StartDate")).Date
                                        ' Walks day by day from the placement start to the week's
                                        ' last day; for example, a start nine days before
                                        ' WeekEnding skips three days before it reaches the week
                                        ' start, then tests each of the seven days of the week.
                                        Do While current <= controller.WeekEnding.Date
                                            If current < controller.WeekEnding.AddDays(-6) Then
                                                current = current.AddDays(+1)
                                                Continue Do 'before start of current week.
                                            End If
                                            ' A null or marker end date leaves the placement open;
                                            ' a real end date stops the walk on the first day
                                            ' after it, so a day equal to the end date is still
                                            ' kept.
                                            If Not dr.IsNull("EndDate") Then
                                                Dim dtEnd As DateTime = CDate(dr("EndDate"))
                                                If dtEnd = nullDate Then
                                                Else
                                                    If dtEnd < current Then 'ended before this day
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                            ' Only weekdays flagged on the contract become Day
                                            ' entries, so a Monday-to-Friday contract adds at most
                                            ' five days per week.
                                            Dim keep As Boolean = False
                                            Select Case current.DayOfWeek
                                                Case DayOfWeek.Monday
                                                    If contract.WorkMon = True Then keep = True
                                                Case DayOfWeek.Tuesday
                                                    If contract.WorkTue = True Then keep = True
                                                Case DayOfWeek.Wednesday
                                                    If contract.WorkWed = True Then keep = True
                                                Case DayOfWeek.Thursday
                                                    If contract.WorkThu = True Then keep = True
                                                Case DayOfWeek.Friday
                                                    If contract.WorkFri = True Then keep = True
                                                Case DayOfWeek.Saturday
                                                    If contract.WorkSat = True Then keep = True
                                                Case DayOfWeek.Sunday
                                                    If contract.WorkSun = True Then keep = True
                                            End Select
                                            If keep Then
                                                day = New Day
                                                day.OperativeId = dr("OperativeId")
                                                day.Descriptor = dr("Designator").ToString
                                                day.DayDate = current.Date
                                                day.ContractId = dr("ContractId")
                                                contract.Days.Add(day)
                                            End If
                                            current = current.AddDays(+1)
                                        Loop
                                    End If

                                End If
                            Case Else
                        End Select
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one Contract per Contracts2 row whose operative is loaded; this must run after
    ''' GetOperativesList and before GetAvailabilityData, which looks contracts up on each
    ''' operative.
    ''' </summary>
    Private Sub GetContracts()

        Dim dt As DataTable
        ' Every contract is read, not only this week's; the operative lookup below discards
        ' contracts for anyone outside the loaded list.
        dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From Contracts2")
        ds.Tables("Contracts2").Merge(dt)
        Dim contract As Contract
        For Each dr As DataRow In ds.Tables("Contracts2").Rows
            If Not dr.IsNull("OperativeId") Then
                Dim op As Operative = Operatives(dr("OperativeId"))
                If op IsNot Nothing Then
                    contract = New Contract
                    contract.ContractId = dr("ContractId").ToString
                    contract.CompanyName = dr("CompanyName").ToString
                    contract.StartDate = dr("StartDate")
                    ' A null end date is stored as the marker, so the Contract always holds a
                    ' date.
                    If dr.IsNull("EndDate") Then
                        contract.EndDate = nullDate
                    Else
                        contract.EndDate = CDate(dr("EndDate"))
                    End If
                    contract.WorkFri = CType(dr("WorkFri"), Boolean)
                    contract.WorkMon = CType(dr("WorkMon"), Boolean)
                    contract.WorkSat = CType(dr("WorkSat"), Boolean)
                    contract.WorkSun = CType(dr("WorkSun"), Boolean)
                    contract.WorkThu = CType(dr("WorkThu"), Boolean)
                    contract.WorkTue = CType(dr("WorkTue"), Boolean)
                    contract.WorkWed = CType(dr("WorkWed"), Boolean)
                    op.Contracts.Add(contract)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes each operative's week into the day columns. DayOfWeek counts Sunday as 0, hence
    ''' days() starts with Sun; a Wednesday gives 3 and column Wed. For each day, every contract
    ''' with a Day on that date writes its company name, with a later contract overwriting an
    ''' earlier one, and then a personal entry overwrites them all.
    ''' </summary>
    Private Sub ShowAvailability()
        Dim op As Operative
        Dim contract As Contract
        Dim indx As Integer
        Dim current As DateTime
        Dim start As DateTime = controller.WeekEnding.AddDays(-6)
        Dim days() As String = {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}

        For Each dr As DataRow In dtOperatives.Rows
            If Not dr.IsNull("ContactId") Then 'this is the op
                op = Operatives(dr("ContactId"))
                If op IsNot Nothing Then
                    current = start
                    Do While current <= controller.WeekEnding
                        indx = CInt(current.DayOfWeek)
                        For Each contract In op.Contracts
                            If contract.Days(current) IsNot Nothing Then
                                dr(days(indx)) = contract.CompanyName
                            End If
                        Next
                        If op.Personal(current) IsNot Nothing Then
                            ' For weeks ending before today, personal unknown and available
                            ' entries are left out, so those cells keep any contract name or stay
                            ' blank; for other weeks every descriptor is shown.
                            If controller.WeekEnding < Date.Today Then
                                Select Case op.Personal(current).Descriptor.ToLower 'don't show unavailable for past dated
                                    Case "unknown", "available"
                                    Case Else
                                        dr(days(indx)) = op.Personal(current).Descriptor
                                End Select
                            Else
                                dr(days(indx)) = op.Personal(current).Descriptor
                            End If
                        End If
                        current = current.AddDays(+1)
                    Loop
                    Dim days1() As String = {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}
                    ' Empty cells are filled with Unknown only for weeks ending after today; a
                    ' week ending today or earlier keeps them blank. The days1 order just lists
                    ' the seven column names, so the index order doesn't matter.
                    If controller.WeekEnding > Date.Today Then
                        For indy As Integer = 0 To 6
                            If dr(days1(indy)).ToString = "" Then
                                dr(days1(indy)) = "Unknown"
                            End If
                        Next
                    End If
                    ' Ends the edit so the changed day cells are committed before the next row is
                    ' handled.
                    dr.EndEdit()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Defines string columns: the contact fields filled by name from the hot-list query, seven day
    ''' columns named the way ShowAvailability indexes them, and ContractId.
    ''' </summary>
    Private Sub CreateDataTable()
        Dim dtc As DataColumn
        Dim dtKeys(1) As DataColumn
        dtc = New DataColumn()       'OperativeId
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "ContactId"
        ' ContactId is unique and the primary key, so the merge in GetOperativesList matches
        ' existing rows by id instead of adding duplicates.
        dtc.Unique = True
        dtOperatives.Columns.Add(dtc)
        dtKeys(0) = dtOperatives.Columns("ContactId")
        dtOperatives.PrimaryKey = dtKeys
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "DisplayName"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "FirstName"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "LastName"
        dtOperatives.Columns.Add(dtc)

        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Sector"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "JobTitle"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Location"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "ContactStatus"
        dtOperatives.Columns.Add(dtc)

        ' These names must match both days arrays in ShowAvailability, which write to the columns
        ' by name.
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Mon"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Tue"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Wed"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Thu"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Fri"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Sat"
        dtOperatives.Columns.Add(dtc)
        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "Sun"
        dtOperatives.Columns.Add(dtc)

        dtc = New DataColumn()
        dtc.DataType = System.Type.GetType("System.String")
        dtc.ColumnName = "ContractId"
        dtOperatives.Columns.Add(dtc)

    End Sub

End Class
