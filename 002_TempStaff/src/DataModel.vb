''' <summary>
''' Loads and holds booking data for temporary operatives, and turns its rows into Operative objects
''' with their contracts and days. The constructor takes a sub-dataset of seven named tables from
''' the application's data service. GetOperativeData saves pending edits, then merges one
''' operative's availability, contract and time-register rows into that dataset. It then builds the
''' Operatives collection, attaches contracts, and attaches availability days, in that order.
''' GetOperativesList builds only the operative list for a user's hot lists, and GetClearances loads
''' a separate certificate table.
''' </summary>
Public Class DataModel
    'Data
    Private dsData As DataSet
    ''' <summary>
    ''' Supplies the ShowAllAvailableOperatives switch used by GetOperativesList and the WeekEnding
    ''' date that bounds the day expansion in SetAvailability.
    ''' </summary>
    Private Controller As Controller 'this to get operatives
    'new lists
    Private dtOperatives As New DataTable
    ''' <summary>
    ''' Replaced wholesale on each GetClearances call and stays Nothing until the first call.
    ''' </summary>
    Private dtClearances As DataTable
    Private Operatives As New OperativesCollection
    ''' <summary>
    ''' A StartDate or EndDate equal to this date is treated as unset when availability is expanded.
    ''' </summary>
    Private nullDate As Date = Date.Parse("2000-01-01")
    ''' <summary>
    ''' {0} is a Like pattern matched against HotLists.Username; Distinct keeps a contact on several
    ''' matching hot lists from appearing twice.
    ''' </summary>
    Private getList As String = "SELECT Distinct Contacts.ContactId, Contacts.DisplayName, Contacts.FirstName, Contacts.LastName," & _
            "Contacts.Sector, Contacts.JobTitle, Contacts.Location" & _
            " FROM Contacts INNER JOIN HotLists ON Contacts.ContactId = HotLists.ObjectId" & _
            " WHERE (Contacts.Descriptor = 2) AND (HotLists.Type=4) AND (HotLists.Username Like '{0}')"
    ''' <summary>
    ''' {0} is a single ContactId, and callers double any single quotes before formatting it in.
    ''' </summary>
    Private getContact As String = "Select ContactId, DisplayName, FirstName, LastName, Sector, JobTitle, Location From Contacts Where ContactId = '{0}'"

    Public Sub New()

        ' Read from the active document, so a document must be open when a DataModel is created.
        Controller = RSObjectModel.Application.ActiveDocument.DataObject
        Dim sarray As New ArrayList
        sarray.Add("Contracts2")
        sarray.Add("TimeRegister")
        sarray.Add("Availability")
        sarray.Add("Rates")
        sarray.Add("RateInstances")
        sarray.Add("LogItems")
        sarray.Add("Shifts")
        ' Later code looks these tables up by these exact names, so a name changed here breaks the
        ' Merge calls and the Set methods.
        dsData = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(sarray)

    End Sub

    'public
    Public ReadOnly Property DataTables As DataSet
        Get

            Return dsData

        End Get
    End Property

    Public ReadOnly Property OperativesTable As DataTable
        Get
            Return dtOperatives
        End Get
    End Property

    Public ReadOnly Property OperCollection As OperativesCollection
        Get
            Return Operatives
        End Get
    End Property

    Public ReadOnly Property Clearances As DataTable
        Get
            Return dtClearances
        End Get
    End Property

    Public Sub GetOperativeData(ByVal Id As String)
        '1. contracts and availability for Id
        '2. then add operatives to element:key collection
        '3. Then add contracts to contract collection and availability-contract relationships
        'then return collection to user for operative pane and schedule
        Try
            ' Pending edits are saved first because AcceptChanges below would otherwise mark them as
            ' sent, and the next SaveData would send nothing.
            SaveData()
            'clear any local variables here
            Operatives.Clear()
            dtOperatives.Clear()
            ' Doubling quotes keeps an Id such as O'Neil inside the SQL literal as O''Neil.
            Dim SafeId As String = Replace(Id, "'", "''")
            'merge the contracts looking for certain Id. 
            Cursor.Current = Cursors.WaitCursor
            ' Merge adds to rows already held, so rows of operatives loaded earlier stay in these
            ' tables; the Set methods skip them because their operative is not in the rebuilt
            ' collection.
            dsData.Tables("Availability").Merge(RSObjectModel.Application.DataService.DataServer.SelectFromTable("Availability", String.Format("OperativeId = '{0}'", SafeId)))
            dsData.Tables("Contracts2").Merge(RSObjectModel.Application.DataService.DataServer.SelectFromTable("Contracts2", String.Format("OperativeId = '{0}'", SafeId)))
            dsData.Tables("TimeRegister").Merge(RSObjectModel.Application.DataService.DataServer.SelectFromTable("TimeRegister", String.Format("OperativeId = '{0}'", SafeId)))
            ' Merged rows are marked unchanged so the server rows just fetched are not sent back
            ' on the next save.
            dsData.AcceptChanges()
            Dim dtget As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getContact, SafeId))
            ' With no contact row the collection stays empty, though the merged rows remain;
            ' Finally still resets the cursor.
            If dtget Is Nothing Then Exit Sub
            dtOperatives.Merge(dtget, False, MissingSchemaAction.Ignore)
            dtget.Dispose()
            ' Order matters: SetContracts finds operatives in the collection, and SetAvailability
            ' finds contracts on those operatives.
            SetOperatives()
            SetContracts()
            SetAvailability()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub GetOperativesList(ByVal user As String)
        Try

            Operatives.Clear()
            dtOperatives.Clear()
            Dim userId As String
            ' For user "jsmith" the pattern is "jsmith%", matching usernames that start with it;
            ' "%" matches every username.
            If Controller.ShowAllAvailableOperatives Then userId = "%" Else userId = Replace(user, "'", "''") & "%"
            Dim dtget As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getList, userId))
            If dtget Is Nothing Then Exit Sub
            dtOperatives.Merge(dtget, False, MissingSchemaAction.Ignore)
            dtget.Dispose()
            ' No contracts or days are attached here, only the operatives themselves.
            SetOperatives()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    'saves the existing changes to contracts, availability and time register - reject others if any
    Public Sub SaveData()
        Try
            ' GetChanges sends only added, modified or deleted rows; AcceptChanges runs only after
            ' the save returns, so a failed save leaves the changes pending for a later call.
            If dsData.HasChanges Then
                Cursor.Current = Cursors.WaitCursor
                RSObjectModel.Application.DataService.Datasave.SaveData(dsData.GetChanges)
                dsData.AcceptChanges()
            End If
        Catch ex As Exception
            MessageBox.Show("Error saving booking data")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    '-------------------------------------------------------------------------------------
    'set the work clearances for the selected operative Id
    Public Sub GetClearances(ByVal Id As String)
        Dim Stem As String = "SELECT Certificates.Certificate, Certifications.ExpiryDate FROM Contacts INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId"
        Dim Items As String = " WHERE (Contacts.ContactId = '{0}')"

        Try
            Cursor.Current = Cursors.WaitCursor
            ' The query result replaces any previous clearances table rather than merging into it.
            dtClearances = RSObjectModel.Application.DataService.DataServer.SQLQuery(Stem & String.Format(Items, Replace(Id, "'", "''")))
            dtClearances.TableName = "Clearances"
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' One Operative per row; ToString turns null columns into empty strings.
    ''' </summary>
    Private Sub SetOperatives()
        Dim Addition As Operative
        For Each dr As DataRow In dtOperatives.Rows
            Addition = New Operative
            Addition.OperativeId = dr("ContactId").ToString
            Addition.DisplayName = dr("DisplayName").ToString
            Addition.JobTitle = dr("JobTitle").ToString
            Addition.Location = dr("Location").ToString
            Operatives.Add(Addition)
        Next
    End Sub

    Private Sub SetContracts()
        Dim Oper As Operative
        Dim ContractAdd As Contract
        For Each dr As DataRow In dsData.Tables("Contracts2").Rows
            If Not dr.IsNull("OperativeId") Then
                ' Returns Nothing for contract rows whose operative is not currently loaded, and
                ' those rows are skipped.
                Oper = Operatives.Item(dr.Item("OperativeId"))
                If Oper IsNot Nothing Then
                    ContractAdd = New Contract
                    ContractAdd.ContractId = dr("ContractId").ToString
                    ContractAdd.CompanyName = dr("CompanyName").ToString
                    ' Dates, the Work day flags and Payplan are assigned from the column value
                    ' without ToString.
                    ContractAdd.StartDate = dr("StartDate")
                    ContractAdd.EndDate = dr("EndDate")
                    ContractAdd.WorkFri = dr("WorkFri")
                    ContractAdd.WorkMon = dr("WorkMon")
                    ContractAdd.WorkSat = dr("WorkSat")
                    ContractAdd.WorkSun = dr("WorkSun")
                    ContractAdd.WorkThu = dr("WorkThu")
                    ContractAdd.WorkTue = dr("WorkTue")
                    ContractAdd.WorkWed = dr("WorkWed")
                    ContractAdd.DisplayName = dr("DisplayName").ToString
                    ContractAdd.ClientAccount = dr("ClientAccount").ToString
                    ContractAdd.ClientId = dr("ClientId").ToString
                    ContractAdd.ContractType = dr("ContractType").ToString
                    ContractAdd.Description = dr("Description").ToString
                    ContractAdd.Location = dr("Location").ToString
                    ContractAdd.OperativeId = dr("OperativeId").ToString
                    ContractAdd.PAYE = dr("PAYE").ToString
                    ContractAdd.Payplan = dr("Payplan")
                    ContractAdd.PayRollNo = dr("PayRollNo").ToString
                    ContractAdd.SiteName = dr("SiteName").ToString
                    ContractAdd.SiteReference = dr("SiteReference").ToString
                    ContractAdd.UserId = dr("UserId").ToString
                    ContractAdd.Username = dr("Username").ToString
                    Oper.Contracts.Add(ContractAdd)
                End If
            End If
        Next
    End Sub

    Private Sub SetAvailability()
        Dim Oper As Operative
        Dim DayAdd As Day
        Dim ContractAdd As Contract
        For Each dr As DataRow In dsData.Tables("Availability").Rows
            ' Rows need both AllocatedTo and OperativeId, and the operative must be loaded, or
            ' they are ignored.
            If Not dr.IsNull("AllocatedTo") AndAlso Not dr.IsNull("OperativeId") Then
                Oper = Operatives.Item(dr.Item("OperativeId").ToString)
                If Oper Is Nothing Then
                    Continue For
                End If
                DayAdd = New Day
                DayAdd.OperativeId = dr("OperativeId").ToString
                DayAdd.Descriptor = dr("Designator").ToString
                ' The time part is dropped so the day compares by date only; a null StartDate
                ' leaves DayDate at its default.
                If Not dr.IsNull("StartDate") Then DayAdd.DayDate = CDate(dr("StartDate")).Date
                ' 0 adds the day to the operative's personal list; 1 attaches a single day to its
                ' contract; 2 expands the row into one Day per working date in the current week.
                Select Case CInt(dr("AllocatedTo"))
                    Case 0
                        Oper.Personal.Add(DayAdd)
                    Case 1
                        ' Rows whose contract is not on this operative are dropped.
                        ContractAdd = Oper.Contracts.Item(dr.Item("ContractId").ToString)
                        If ContractAdd Is Nothing Then
                            Continue For
                        End If
                        DayAdd.ContractId = dr("ContractId").ToString
                        ContractAdd.Days.Add(DayAdd)
                    Case 2
                        ' Without a real start date there is nothing to expand from.
                        If dr.IsNull("StartDate") OrElse CDate(dr.Item("StartDate")) = nullDate Then
                            Continue For
                        End If
                        ContractAdd = Oper.Contracts.Item(dr.Item("ContractId"))
                        If ContractAdd Is Nothing Then
                            Continue For
                        End If
                        Dim aDate As Date = CDate(dr.Item("StartDate")).Date
                        Dim WorkDay As Boolean = False
                        ' Walks day by day from StartDate up to WeekEnding. For example, with
                        ' WeekEnding on the 14th and StartDate on the 3rd, dates before the 8th
                        ' (WeekEnding minus six days) are stepped past, and only the 8th to the
                        ' 14th are tested.
                        While aDate <= Controller.WeekEnding.Date
                            If aDate < Controller.WeekEnding.AddDays(-6) Then aDate = aDate.AddDays(1) : Continue While
                            ' A null EndDate or one equal to nullDate means no end, so the walk
                            ' runs to WeekEnding.
                            If Not dr.IsNull("EndDate") Then
                                Dim EndDate As Date = dr("EndDate")
                                If EndDate <> nullDate Then
                                    ' Once the date passes EndDate, no later date can qualify, so
                                    ' the loop ends early.
                                    If EndDate < aDate Then
                                        Exit While
                                    End If
                                End If
                            End If
                            ' Reset for each date so one working day does not carry over to the
                            ' next.
                            WorkDay = False
                            ' The contract's Work flag for that weekday decides whether the date
                            ' is worked.
                            Select Case aDate.DayOfWeek
                                Case DayOfWeek.Monday
                                    If ContractAdd.WorkMon Then WorkDay = True
                                Case DayOfWeek.Tuesday
                                    If ContractAdd.WorkTue Then WorkDay = True
                                Case DayOfWeek.Wednesday
                                    If ContractAdd.WorkWed Then WorkDay = True
                                Case DayOfWeek.Thursday
                                    If ContractAdd.WorkThu Then WorkDay = True
                                Case DayOfWeek.Friday
                                    If ContractAdd.WorkFri Then WorkDay = True
                                Case DayOfWeek.Saturday
                                    If ContractAdd.WorkSat Then WorkDay = True
                                Case DayOfWeek.Sunday
                                    If ContractAdd.WorkSun Then WorkDay = True
                            End Select
                            If WorkDay Then
                                ' A fresh Day per working date, each carrying the row's Designator
                                ' and contract.
                                DayAdd = New Day
                                DayAdd.OperativeId = dr("OperativeId")
                                DayAdd.Descriptor = dr("Designator").ToString
                                DayAdd.DayDate = aDate.Date
                                DayAdd.ContractId = dr("ContractId")
                                ContractAdd.Days.Add(DayAdd)
                            End If
                            ' Advances one day; this step and the one in the skip line above are
                            ' the loop's only ways forward.
                            aDate = aDate.AddDays(1)
                        End While

                End Select
            End If
        Next
    End Sub
    '------------------------------------------------------------------
End Class
