' Links a plan view to the shared Controller and its PlanModel, and writes the view's edits to the
' database. The Controller's week-navigation, refresh, save and show events reach this class
' through handlers added in the constructor. Each handler moves the week ending and reloads the
' model, but only while the active tab's id starts with "Week V". Grid edits either extend a
' booking by a week or record hours in TimeRegister, which can then deduct pre-paid days. Personal
' non-work entries are changed in the model's Availability table and saved through
' PlanModel.SaveData. CloseHandlers must run before the control is dropped, so that the Controller
' no longer holds or calls it.
Imports RSDatasave2
Imports AutomationObjectModel
Imports RSObjectModel
Imports RSProperties2
Imports System.Data.SqlClient
Imports RSFunctions2
Imports Divelements.SandRibbon

Public Class PlanControl

    ''' <summary>
    ''' Field initialisers run in order before the constructor body, so the Controller exists before
    ''' weekEnd and the handlers use it.
    ''' </summary>
    Private Controller As Controller = CType(Application.ActiveDocument.DataObject, Controller)
    ''' <summary>
    ''' The model receives this control, so the model and this control refer to each other until
    ''' CloseHandlers breaks the link.
    ''' </summary>
    Public PlanModel1 As New PlanModel(Me)
    ''' <summary>
    ''' Starts on the week ending that contains today; this relies on Controller being set on the
    ''' line above.
    ''' </summary>
    Private weekEnd As Date = Controller.GetWeekEnding(Date.Today)
    Private dtPlan As DataTable
    ''' <summary>
    ''' Read from PlanModel1 at construction, so it depends on the initialiser above running first.
    ''' </summary>
    Private ds As DataSet = PlanModel1.ModelDataSet

    Public ReadOnly Property PlanModel As PlanModel
        Get
            Return PlanModel1
        End Get
    End Property

    Public Sub New()
        ' Every AddHandler here is matched by a RemoveHandler in CloseHandlers; a handler left
        ' attached keeps the Controller calling this instance after it closes.
        AddHandler Controller.SetWeekEnd, AddressOf OnSetWeekEnd
        AddHandler Controller.OneWeekForward, AddressOf OnWeekForward
        AddHandler Controller.OneWeekBack, AddressOf OnWeekBack
        AddHandler Controller.SaveActiveData, AddressOf SaveData
        AddHandler Controller.ShowInForm, AddressOf OnShowInForm
        AddHandler Controller.RefreshData, AddressOf OnReFreshData
    End Sub

    Private Sub OnReFreshData()
        PlanModel1.GetData()
    End Sub

    Private Sub OnSetWeekEnd(ByVal dt As Date)
        ' Several views share these Controller events, so only the week view reacts; the date
        ' comes from the Controller, so it is not pushed back to it.
        If Controller.ActiveTab.ItemId.StartsWith("Week V") Then
            weekEnd = dt
            PlanModel.GetData()
        End If
    End Sub

    Private Sub OnWeekForward()
        If Controller.ActiveTab.ItemId.StartsWith("Week V") Then
            weekEnd = weekEnd.AddDays(7)
            ' Pushing the new week to Controller.WeekEnding keeps the shared week in step with
            ' this view before the reload.
            Controller.WeekEnding = weekEnd
            PlanModel.GetData()
        End If
    End Sub

    Private Sub OnWeekBack()
        If Controller.ActiveTab.ItemId.StartsWith("Week V") Then
            weekEnd = weekEnd.AddDays(-7)
            Controller.WeekEnding = weekEnd
            PlanModel.GetData()
        End If
    End Sub

    Private Sub OnShowInForm()
        If Controller.ActiveTab.ItemId.StartsWith("Week V") Then
            PlanModel.GetData()
        End If
    End Sub

    Public ReadOnly Property DataTable() As DataTable
        Get
            Return PlanModel1.ModelDataTable
        End Get

    End Property

    Public Property WeekEnding() As Date
        Get
            ' Assigning to the property name sets the Get's return value.
            WeekEnding = weekEnd
        End Get
        Set(ByVal Value As Date)
            weekEnd = Value
        End Set
    End Property

    Public Sub GetData()
        PlanModel.GetData()
        ' dtPlan is assigned only here, so GetData must have run before ValueChanged, which
        ' searches it.
        dtPlan = PlanModel.ModelDataTable
    End Sub

    Public Sub DeleteBooking(ByVal Id As String)
        ' A user who is not a manager gets a message, and the model is not touched.
        If Not Application.Settings.IsManager Then
            MessageBox.Show("You do not have permission to delete a booking")
            Exit Sub
        End If
        PlanModel.DeleteContract(Id)

    End Sub

    ''' <summary>
    ''' name is "Extend", with a Boolean value, or a day abbreviation such as "Mon", with the hours
    ''' as value. Returns False on a booking clash or a missing rate. Otherwise it returns True,
    ''' even after an exception has been shown.
    ''' </summary>
    Public Function ValueChanged(ByVal contractId As String, ByVal RateId As String, ByVal name As String, ByVal value As Object) As Boolean

        ' Updates all the data when a date value has changed 
        Dim cr As DataRow = Nothing

        ' Linear search by ContractId; cr stays Nothing when no row matches, and the later reads
        ' of cr then fail.
        For Each row As DataRow In dtPlan.Rows
            If row("ContractId") = contractId Then
                cr = row
                Exit For
            End If
        Next

        If name = "Extend" Then
            ' Unticking Extend sets the end date back to the week ending itself; ticking it sets
            ' it seven days later.
            Dim newDate As Date = weekEnd
            If CBool(value) = True Then newDate = weekEnd.AddDays(7)

            If CBool(value) = True Then
                ' check we Do not need to add availability
                Cursor.Current = Cursors.WaitCursor
                Dim operativeId As String = cr("ContactId")
                ' Starts the day after the week ending, so the loop covers exactly seven days.
                Dim forward As Date = weekEnd.AddDays(1)
                Dim clearDays As New List(Of Date)
                ' Visits the seven days after the week ending: Monday to Sunday of the next week.
                Do While forward <= weekEnd.AddDays(7)
                    Select Case forward.DayOfWeek
                        Case DayOfWeek.Monday
                            If CBool(cr("WorkMon")) = True Then
                                ' A clash on any day stops the extension before the end dates are
                                ' written or any availability is cleared.
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Tuesday
                            If CBool(cr("WorkTue")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Wednesday
                            If CBool(cr("WorkWed")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Thursday
                            If CBool(cr("WorkThu")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Friday
                            If CBool(cr("WorkFri")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Saturday
                            If CBool(cr("WorkSat")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                        Case DayOfWeek.Sunday
                            If CBool(cr("WorkSun")) = True Then
                                If CheckBooked(operativeId, forward) Then
                                    MessageBox.Show("There is already a booking for next week - please check calendar")
                                    Return False
                                Else
                                    clearDays.Add(forward)
                                End If
                            End If
                    End Select
                    forward = forward.AddDays(1)
                Loop
                ' Availability is cleared only after every worked day has passed CheckBooked, so a
                ' clash leaves the database unchanged.
                clearDays.ForEach(Sub(d) ClearAvailable(operativeId, d))

            End If

            ' Dates are written as yyyy-MM-dd with a midnight time, and single quotes in the id
            ' are doubled to keep the SQL literal intact.
            Application.DataService.Datasave.SQLNonQuery(String.Format("Update Contracts2 Set EndDate = '{0}T00:00:00' " +
            "Where (ContractId = '{1}')", newDate.ToString("yyyy-MM-dd"), Replace(contractId, "'", "''")))

            ' The booking's Availability rows carry the contract id, so both end dates move together.
            Application.DataService.Datasave.SQLNonQuery(String.Format("Update Availability Set EndDate = '{0}T00:00:00' Where (ContractId = '{1}')", newDate.ToString("yyyy-MM-dd"), Replace(contractId, "'", "''")))

            ' Writes the model's pending changes after the direct SQL updates.
            PlanModel.SaveData()
            Cursor.Current = Cursors.Default
            Return True
        End If

        ' Remove previous value
        Try

            ' The array runs backwards from the week ending, so the index is the day offset: "Fri"
            ' is found at index 2 and gives date1 = weekEnd minus 2 days. A name that matches none
            ' leaves date1 at Date's default value.
            Dim days As String() = New String() {"Sun", "Sat", "Fri", "Thu", "Wed", "Tue", "Mon"}
            Dim date1 As Date
            For i As Integer = 0 To 6
                If days(i) = name Then
                    date1 = weekEnd.AddDays(-i)
                    Exit For
                End If
            Next

            ' Takes the pay and charge rates for the row's rate from the model's cached
            ' RatesTable.
            Dim rates As DataRow() = PlanModel.RatesTable.Select(String.Format("RateId = '{0}'", RateId))
            If rates.Length = 0 Then
                MessageBox.Show("Cannot find rates for this record")
                Return False
            End If

            Cursor.Current = Cursors.WaitCursor
            ' The hours recorded before, so that UpdatePrePaid deducts only the difference.
            Dim before As DataTable = Application.DataService.DataServer.SQLQuery("SELECT UnitsWorked FROM TimeRegister WHERE OperativeId = @p0 AND StartTime = @p1 AND RateId = @p2 AND ContractId = @p3",
                                                                               cr.Item("ContactId").ToString, date1, RateId, contractId)
            ' Deleting before inserting leaves at most one TimeRegister entry per operative, day,
            ' rate and contract, so a repeated edit replaces the hours rather than adding to them.
            Application.DataService.Datasave.SQLNonQuery(String.Format("Delete From TimeRegister Where OperativeId ='{0}' AND StartTime='{1}T00:00:00' AND RateId='{2}' AND ContractId='{3}'",
                                                           Replace(cr.Item("ContactId").ToString, "'", "''"), date1.ToString("yyyy-MM-dd"), Replace(RateId, "'", "''"), Replace(contractId, "'", "''")))

            ' InvariantCulture makes the decimal values use a dot separator in the SQL text,
            ' whatever the user's locale. Each entry gets a fresh key from the Factory.
            Application.DataService.Datasave.SQLNonQuery(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Insert Into TimeRegister(RegisterId,OPerativeId,ContractId,StartTime,UnitsWorked, " +
            "PayRate, ChargeRate, AllocateTimeTo, RateId) Values('{0}','{1}','{2}','{3}',{4},{5},{6},0,'{7}')", Application.Factory.GetStringKey, Replace(cr.Item("ContactId").ToString, "'", "''"), Replace(contractId, "'", "''"), date1.ToString("yyyy-MM-dd"), CDec(value),
            CDec(rates(0)("PayRate")), CDec(rates(0)("ChargeRate")), Replace(RateId, "'", "''")))
            ' When no earlier entry existed, 0 is passed as the old value, so the full new hours
            ' count as the change.
            UpdatePrePaid(contractId, If(before.Rows.Count > 0, CDec(before.Rows(0)(0)), 0D), CDec(value))


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Deducts only the change in hours from the company's pre-paid days. For example, an old value
    ''' of 3 and a new value of 5 deducts 2, while a new value of 1 deducts -2 and so adds 2 back.
    ''' </summary>
    Private Sub UpdatePrePaid(ContractId As String, existingValue As Decimal, ByVal newValue As Decimal)

        ' Updates prePaid if necessary
        Dim strPrePaid As String = "UPDATE Companies SET PrePaidDays = PrepaidDays - {0} " + _
                "FROM Contracts2 INNER JOIN Companies ON Contracts2.CompanyId = Companies.CompanyId " + _
                "Where PrePaidDays is not null AND Contracts2.ContractId ='{1}' "
        ' Reads the balance after the update, so the warning below reflects the deduction just
        ' made.
        Dim strRemainingPrePaid As String = "Select PrePaidDays From Contracts2 INNER JOIN Companies ON Contracts2.CompanyId = Companies.CompanyId" + _
            " Where Contracts2.ContractId= '{0}' "
        ' Skipped entirely when the Controller reports no pre-paid days, so no balance changes.
        If Controller.HasPrePaidDays Then
            Dim changedValue As Decimal = newValue
            ' With no earlier value the whole new value is deducted, which matches newValue minus
            ' zero.
            If existingValue > 0 Then changedValue = newValue - existingValue
            Try
                Cursor.Current = Cursors.WaitCursor
                ' F2 with InvariantCulture writes the change with two decimals and a dot
                ' separator. The "is not null" clause leaves companies without a pre-paid balance
                ' untouched.
                Application.DataService.Datasave.SQLNonQuery(String.Format(strPrePaid, changedValue.ToString("F2", System.Globalization.CultureInfo.InvariantCulture), Replace(ContractId, "'", "''")))
                Dim table As DataTable = Application.DataService.DataServer.SQLQuery(String.Format(strRemainingPrePaid, Replace(ContractId, "'", "''")))
                If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
                    ' A null balance means the company is not on pre-paid, so no warning is shown.
                    If table.Rows(0).IsNull(0) Then
                        table.Dispose()
                        Return
                    End If
                    ' Warns once the remaining balance falls below 5, including when it is
                    ' negative.
                    If CDec(table.Rows(0)(0)) < 5.0 Then
                        MessageBox.Show("This company has " + CDec(table.Rows(0)(0)).ToString("F2") + " pre-Paid left", "Pre Paid Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                If table IsNot Nothing Then table.Dispose()
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Looks the operative up in the model's Operatives and reports True if any day of any of their
    ''' contracts falls on the given date. Only the date parts are compared, so times of day are
    ''' ignored.
    ''' </summary>
    Private Function CheckBooked(ByVal operativeId As String, ByVal forwardDay As Date) As Boolean
        ' Checks an Operative has not Been Booked
        For Each bookedContract As Contract In PlanModel.Operatives(operativeId).Contracts
            For Each bookedDay As Day In bookedContract.Days
                If bookedDay.DayDate.Date = forwardDay.Date Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    Public Sub ClearAvailable(ByVal contactId As String, ByVal dt As Date)
        ' Removes only entries that are not marked 'Booked' and lie wholly within that day; {1} is
        ' used for both bounds of the day.
        Dim strAvailable As String = "Delete From Availability Where (Designator <> 'Booked') AND (OperativeId = '{0}') " +
            "AND (StartDate >= '{1}T00:00:00') AND (EndDate <= '{1}T23:59:59')"
        Application.DataService.Datasave.SQLNonQuery(String.Format(strAvailable, Replace(contactId, "'", "''"), dt.ToString("yyyy-MM-dd"), dt.ToString("yyyy-MM-dd")))
    End Sub


    Public Sub SaveData()
        PlanModel.SaveData()
    End Sub

    ''' <summary>
    ''' The candidate is added to the Controller's operatives before the reload, so the cloned
    ''' booking's operative is present when the data is fetched again.
    ''' </summary>
    Public Sub CloneBooking(ByVal contractId As String, ByVal candidateId As String)
        PlanModel.CloneBooking(contractId, candidateId)
        Controller.AddToOperatives(candidateId)
        PlanModel.GetData()
    End Sub

    Public Sub OpenWorkRecord(ByVal contactId As String, ByVal name As String)
        Controller.ShowWorkRecord(contactId, name)
    End Sub
    Public Function OpenBooking(ByVal contractId As String) As Boolean
        Controller.OpenContractForm(contractId)
        Return True
    End Function

    ''' <summary>
    ''' Must be the last call on this instance: after it, Controller and PlanModel1 are Nothing, and
    ''' any method that uses them throws.
    ''' </summary>
    Public Sub CloseHandlers()
        RemoveHandler Controller.SetWeekEnd, AddressOf OnSetWeekEnd
        RemoveHandler Controller.OneWeekForward, AddressOf OnWeekForward
        RemoveHandler Controller.OneWeekBack, AddressOf OnWeekBack
        RemoveHandler Controller.SaveActiveData, AddressOf SaveData
        RemoveHandler Controller.ShowInForm, AddressOf OnShowInForm
        RemoveHandler Controller.RefreshData, AddressOf OnReFreshData
        ' Cleared only after the handlers are removed, because RemoveHandler needs the Controller
        ' reference.
        Controller = Nothing
        PlanModel1.CloseHandlers()
        PlanModel1 = Nothing
    End Sub

    Public Sub SetNonWorkItem(ByVal contactId As String, ByVal dt As Date, ByVal item As String)

        ' Matches only unallocated entries (AllocatedTo = 0) for that operative and day, so booked
        ' days are not relabelled. The first match is overwritten.
        Dim rows As DataRow() = PlanModel1.ModelDataSet.Tables("Availability").Select(String.Format("OperativeId = '{0}' AND DateAvailable = '{1}T00:00:00' AND AllocatedTo = 0", contactId, dt.ToString("yyyy-MM-dd")))
        If rows.Length > 0 Then
            rows(0)("Designator") = item
            rows(0).EndEdit()
        Else
            ' Add a row
            Dim row As DataRow = PlanModel1.ModelDataSet.Tables("Availability").NewRow
            ' The first column takes a new string key from the Factory.
            row(0) = Application.Factory.GetStringKey
            row("OperativeId") = contactId
            row("ContractId") = Nothing
            row("DateAvailable") = dt
            row("StartDate") = dt
            row("EndDate") = dt
            ' AllocatedTo 0 with no ContractId marks a personal entry, the kind that
            ' SetNonWorkItem and ClearDay later select.
            row("AllocatedTo") = 0
            row("Designator") = item
            PlanModel1.ModelDataSet.Tables("Availability").Rows.Add(row)

        End If

        PlanModel1.SaveData()

    End Sub

    Public Sub ClearDay(ByVal contactId As String, ByVal dt As Date)

        ' Removes every personal entry for that day; the deletions reach the database only through
        ' SaveData.
        Dim rows As DataRow() = PlanModel1.ModelDataSet.Tables("Availability").Select(String.Format("DateAvailable = '{0}T00:00:00' AND OperativeId = '{1}' AND AllocatedTo = 0", dt.ToString("yyyy-MM-dd"), contactId))
        ' Removes every personal entry for that day; the deletions reach the database only
        ' through SaveData.
        For n As Integer = 0 To rows.Length - 1
            rows(n).Delete()
        Next

        PlanModel1.SaveData()

    End Sub

    ''' <summary>
    ''' Sets a rate instance's expiry date with a direct update; the date is written without a time
    ''' part.
    ''' </summary>
    Public Sub RateExpired(ByVal RateInstanceId As String, ByVal expiryDate As Date)

        ' Any exception is caught and dropped, so a failed update leaves the expiry unchanged and
        ' shows nothing to the user.
        Try
            Dim strRates As String = "UPDATE RateInstances SET ExpiryDate = '{0}' Where RateInstanceId = '{1}' "
            Application.DataService.Datasave.SQLNonQuery(String.Format(strRates, expiryDate.ToString("yyyy-MM-dd"), Replace(RateInstanceId, "'", "''")))
        Catch ex As Exception

        End Try

    End Sub

End Class
