' Builds the gross-profit and days-worked summaries for the charts whenever the controller raises
' CreateChartData. When forecasting is off, or the period ends today or earlier, timesheet rows
' are read straight from the database. When the period ends in the future and forecasting is on,
' booked availabilities are expanded into one synthetic row per person per working day in
' transferTable, which mimics the timesheet columns. The resulting table is shown in the
' controller's data panel and then summed per user into the upper chart table for gross profit and
' the lower chart table for days. transferTable is shared across calls and rebuilt in place each
' time.
Imports RSBusinessLogic1
Imports RSDBService1
Imports RSFunctions1
Imports RSObjectModel
Imports System.Text

Public Class GetGPData

    ''' <summary>
    ''' Timesheet query: {0} and {1} take yyyy-MM-dd dates and bound StartTime from midnight on the
    ''' first day to 23:59:59 on the last.
    ''' </summary>
    Dim query As New StringBuilder 'used for actual data
    ''' <summary>
    ''' Forecast query over booked availabilities; the join through RateInstances to Rates yields
    ''' one row per rate on a contract, which is why CreateForecastData prunes duplicates per
    ''' contract and day.
    ''' </summary>
    Dim forecast As New StringBuilder 'used for forecast data
    ''' <summary>
    ''' Created once in the constructor and cleared at the start of every forecast run, so the panel
    ''' bound to it shows the latest run's rows.
    ''' </summary>
    Dim transferTable As DataTable 'used for forecast data
    Dim Controller As TSGPControl

    Dim query1 As String = "SELECT Contracts2.Username, Contacts.DisplayName, TimeRegister.StartTime, TimeRegister.UnitsWorked, TimeRegister.PayRate, TimeRegister.ChargeRate, Contracts2.PAYE, Contracts2.PayPlan "
    Dim query2 As String = "FROM Contracts2 INNER JOIN "
    Dim query3 As String = "TimeRegister ON Contracts2.ContractId = TimeRegister.ContractId Inner Join "
    Dim query4 As String = "Contacts ON Contacts.ContactId = TimeRegister.OperativeId "
    Dim query5 As String = "WHERE (TimeRegister.StartTime >= '{0}T00:00:00') AND (TimeRegister.StartTime <= '{1}T23:59:59')"

    Dim sql1 As String = "SELECT Contracts2.Username, Contacts.DisplayName, Contracts2.PAYE, Contracts2.WorkMon, Contracts2.WorkTue, Contracts2.WorkWed, "
    Dim sql2 As String = "Contracts2.WorkThu, Contracts2.WorkFri, Contracts2.WorkSat, Contracts2.WorkSun, Rates.PayRate, Rates.ChargeRate, "
    Dim sql3 As String = "Availability.AllocatedTo, Availability.StartDate, Availability.EndDate, Availability.OperativeId, Availability.ContractId, Contracts2.PayPlan "

    Dim sql4 As String = "FROM Availability INNER JOIN "
    Dim sql5 As String = "Contracts2 ON Availability.ContractId = Contracts2.ContractId INNER JOIN "
    Dim sql6 As String = "Contacts ON Availability.OperativeId = Contacts.ContactId INNER JOIN "
    Dim sql7 As String = "RateInstances ON Contracts2.ContractId = RateInstances.ContractId INNER JOIN "
    Dim sql8 As String = "Rates ON RateInstances.RateId = Rates.RateId "

    ''' <summary>
    ''' Only an upper bound on StartDate is applied, so availabilities that began before the period
    ''' are included and are clipped to the period day by day.
    ''' </summary>
    Dim sql9 As String = "Where Availability.StartDate <= '{0}T23:59:59' AND Availability.AllocatedTo is not null "  'get all availabilities for forward period that are booked

    ''' <summary>
    ''' Availabilities with AllocatedTo 0 that start inside the period; used to remove forecast rows
    ''' on those days.
    ''' </summary>
    Dim nonBookedSQL As String = "Select OperativeId, StartDate From Availability Where (AllocatedTo=0 AND StartDate >= '{0}T00:00:00' AND StartDate <= '{1}T23:59:59')"

    ''' <summary>
    ''' Indexed by Date.DayOfWeek, which runs from Sunday as 0 to Saturday as 6, so each entry names
    ''' the work-day column for that weekday.
    ''' </summary>
    Dim days() As String = {"WorkSun", "WorkMon", "WorkTue", "WorkWed", "WorkThu", "WorkFri", "WorkSat"}

    Public Sub New(ByRef ctrl As TSGPControl)
        Controller = ctrl
        query.Append(query1)
        query.Append(query2)
        query.Append(query3)
        query.Append(query4)
        query.Append(query5)

        forecast.Append(sql1)
        forecast.Append(sql2)
        forecast.Append(sql3)
        forecast.Append(sql4)
        forecast.Append(sql5)
        forecast.Append(sql6)
        forecast.Append(sql7)
        forecast.Append(sql8)
        forecast.Append(sql9)

        CreateTransferTable()
        ' The whole load below runs each time the controller raises CreateChartData.
        AddHandler Controller.CreateChartData, AddressOf OnCreateChartData
    End Sub

    Private Sub OnCreateChartData()

        Dim dt As DataTable
        Controller.ClearChart()

        Try

            Application.ShowStatus(Me, "Ready")
            Cursor.Current = Cursors.WaitCursor
            Controller.ActiveChartObject.StartDate = Controller.PeriodStarting
            Controller.ActiveChartObject.EndDate = Controller.PeriodEnd

            ' Forecasting applies only when the period ends after today and the controller asks
            ' for it; a period ending today or earlier uses actual timesheets.
            If Controller.PeriodEnd > Date.Today And Controller.ShowForecast Then

                Controller.UpperChart.Banner = "Forecast"
                Controller.LowerChart.Banner = "Forecast"

                'Create dtable from datasource
                dt = Application.DataService.DataServer.SQLQuery(String.Format(forecast.ToString, Controller.PeriodEnd.ToString("yyyy-MM-dd")))
                ' Made writable because CreateForecastData stores a placeholder end date into rows
                ' whose EndDate is null.
                dt.Columns("EndDate").ReadOnly = False

                ' With no rows the panel is cleared and the method returns before DisplayChart,
                ' leaving the chart as ClearChart left it.
                If dt.Rows.Count = 0 Then
                    Application.ShowStatus(Me, "There is no data available for this period")
                    Controller.DataPanel.Clear()
                    Exit Sub
                End If

                CreateForecastData(dt)
                ' The panel binds transferTable itself, so it shows the rows left after the
                ' pruning in CreateForecastData.
                Controller.DataPanel.ShowData(transferTable)
                CreateGPData(transferTable)
                CreateDaysData(transferTable)

            Else

                Controller.UpperChart.Banner = ""
                Controller.LowerChart.Banner = ""
                dt = Application.DataService.DataServer.SQLQuery(String.Format(query.ToString, Controller.PeriodStarting.ToString("yyyy-MM-dd"), Controller.PeriodEnd.ToString("yyyy-MM-dd")))
                If dt.Rows.Count = 0 Then
                    Application.ShowStatus(Me, "There is no data available for this period")
                    Controller.DataPanel.Clear()
                    Exit Sub
                End If
                Controller.DataPanel.ShowData(dt)
                CreateGPData(dt)
                CreateDaysData(dt)

            End If
            Controller.DisplayChart()

        Catch ex As Exception
            ' Any failure, including a query error, is reported as the full exception text, and
            ' the Finally restores the cursor in every case.
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills transferTable with one row per person per forecast day, shaped like a timesheet row so
    ''' the panel and the GP and days code can treat both sources alike.
    ''' </summary>
    Private Sub CreateForecastData(ByRef dt As DataTable)

        transferTable.Clear()

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim startDate As Date = Controller.ActiveChartObject.StartDate.Date
        Dim thisDate = startDate.Date '00:00
        Dim testDT As DataTable
        Dim testRow() As DataRow
        Dim altList As ArrayList
        Dim altDV As DataView

        'first create a Transfer Table with every consultant 1 per time for each day of the period
        'These will either be permanent staff or allocated temps
        For Each dr As DataRow In dt.Rows

            If dr.IsNull("AllocatedTo") Or dr.IsNull("StartDate") Then Continue For
            ' 1 January 2000 marks an open-ended availability; the day loop compares against it
            ' and then ignores the end date.
            If dr.IsNull("EndDate") Then
                dr("EndDate") = Date.Parse("2000-01-01")
            End If

            ' AllocatedTo 1 yields a single row on the availability's own start date, 2 yields a
            ' row for every working day in the period, and any other value is skipped.
            Select Case CInt(dr("AllocatedTo"))

                Case 0
                    'do nothing: this is a placeholder only. Needs to be discarded here
                    'as the correct availability takes precendence
                    Continue For

                Case 1

                    'temp
                    'make sure that the availability is within the period asked for else forget it
                    If (CDate(dr("StartDate")).Date >= Controller.PeriodStarting.Date) And (CDate(dr("StartDate")).Date <= Controller.PeriodEnd.Date) Then
                        CreateTransferRecord(dr, CDate(dr("StartDate")).Date)
                    End If
                    Continue For

                Case 2

                    ' thisDate must be reset for each row, because the previous row's day loop
                    ' leaves it past PeriodEnd.
                    thisDate = Controller.PeriodStarting

                Case Else
                    Continue For

            End Select

            ' Example: a contract starting on the 3rd and ending on the 10th, in a period from the
            ' 1st to the 14th and working Monday to Friday, gets rows only for the weekdays from
            ' the 3rd to the 10th.
            Do While thisDate.Date <= Controller.PeriodEnd.Date

                ' The weekday flag comes from the days array, e.g. a Tuesday gives DayOfWeek 2 and
                ' reads WorkTue.
                If Not dr(days(thisDate.DayOfWeek)) Then
                    'consultant not working this day
                    thisDate = thisDate.AddDays(1)

                Else 'they work this day so create a record

                    'check if the start date is AFTER thisdate
                    If CDate(dr("StartDate")).Date <= thisDate.Date Then
                        'check if they are leaving before thisDate
                        If CDate(dr("EndDate")).Date <> Date.Parse("2000-01-01") Then
                            If CDate(dr("EndDate")).Date < thisDate.Date Then
                                'no need to make transfer record for this date cause they have left!!
                                thisDate = thisDate.AddDays(1)
                                Continue Do
                            End If
                        End If

                        CreateTransferRecord(dr, thisDate.Date)

                    End If

                    thisDate = thisDate.AddDays(1)

                End If

            Loop

        Next

        'remove any availability from the temp table corresponding to a non-booked availability
        'that starts within the period
        testDT = Application.DataService.DataServer.SQLQuery(String.Format(nonBookedSQL, Controller.PeriodStarting.ToString("yyyy-MM-dd"), Controller.PeriodEnd.ToString("yyyy-MM-dd")))
        ' Each non-booked entry removes every generated row for that operative whose StartTime
        ' equals its StartDate; CreateTransferRecord stores StartTime as a date at midnight, so
        ' only a midnight StartDate can match.
        For Each dr As DataRow In testDT.Rows

            If dr.IsNull("StartDate") Then Continue For
            testRow = transferTable.Select(String.Format("OperativeId = '{0}' AND StartTime = '{1}'", dr("OperativeId").ToString, dr("StartDate")))
            If Not testRow.Length > 0 Then Continue For
            For Each testrw As DataRow In testRow
                transferTable.Rows.Remove(testrw)

            Next

        Next

        altList = New ArrayList

        'Now get the ids of the Alt consultants and put in a list
        For Each dr As DataRow In transferTable.Rows
            If altList.Contains(dr("ContractId")) Then Continue For
            altList.Add(dr("ContractId"))
        Next

        'for each day in the period, ensure there is only one occurrance of each alt.
        thisDate = Controller.PeriodStarting
        altDV = New DataView(transferTable)
        ' Sorting PayRate descending puts the highest rate first, so deleting index 0 until one
        ' row remains keeps the lowest-paid row for a contract on a day. Example: rows at 12.00
        ' and 10.00 on the same date leave only the 10.00 row.
        altDV.Sort = "PayRate DESC"

        'do limited tests here as this should not be applied to perm staff
        Do While thisDate.Date <= Controller.PeriodEnd.Date

            For Each altId As String In altList
                altDV.RowFilter = String.Format("ContractId = '{0}' AND StartTime = '{1}'", altId, thisDate)

                If altDV.Count > 1 Then
                    Do While altDV.Count > 1
                        ' A deleted row leaves the view's current rows, so Count drops by one on
                        ' each pass and the loop stops at one.
                        altDV(0).Delete()
                    Loop
                End If

            Next

            thisDate = thisDate.AddDays(1)

        Loop

        ' Commits the deletions so removed rows are gone from the table before it is bound and
        ' summed.
        transferTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Copies the fields the panel and summaries need into a new transferTable row dated startTime;
    ''' rate values are passed as strings and converted by the Decimal columns.
    ''' </summary>
    Private Sub CreateTransferRecord(ByRef dr As DataRow, startTime As Date)

        Dim transferRow As DataRow

        transferRow = transferTable.NewRow
        transferRow("Username") = dr("Username").ToString
        transferRow("PAYE") = dr("PAYE").ToString
        transferRow("DisplayName") = dr("DisplayName").ToString
        transferRow("ContractId") = dr("ContractId").ToString
        transferRow("StartTime") = startTime.Date
        transferRow("PayRate") = dr("PayRate").ToString
        transferRow("ChargeRate") = dr("ChargeRate").ToString
        transferRow("OperativeId") = dr("OperativeId").ToString
        transferRow("PayPlan") = CInt(dr("PayPlan"))

        ' PayPlan 0 records 7.5 units, treated as hours, and any other plan records 1 unit as a
        ' day; CreateDaysData counts a PayPlan 0 row as one day whatever its units.
        If dr("PayPlan") = 0 Then
            'this person on pro rata pay plan
            transferRow("UnitsWorked") = 7.5
        Else : transferRow("UnitsWorked") = 1.0
        End If

        transferTable.Rows.Add(transferRow)

    End Sub

    ''' <summary>
    ''' Sums each user's gross profit as UnitsWorked times the margin of ChargeRate over PayRate
    ''' across their rows in dt, adding a bar row to the upper chart table only for users whose
    ''' total is positive. Example: a pro rata row with charge 20 and pay 15 adds 7.5 × 5 = 37.5.
    ''' </summary>
    Private Sub CreateGPData(ByRef dt As DataTable)

        '--------------------------------------------------------------------------
        ' Create list data
        '--------------------------------------------------------------------------

        Dim barColorIndex As Integer = 0

        Dim listDT As DataTable = Controller.UpperChart.ChartData()

        Dim userDV As New DataView(Application.CustomTables.Tables("Users"))
        userDV.Sort = "Username ASC"
        Dim factorDV As New DataView(dt)

        Dim perfLine As DataRow
        Dim gp As Decimal = 0

        For Each user As DataRowView In userDV

            ' Rows are matched to a user by Username, so rows for a username absent from the Users
            ' table are not counted.
            factorDV.RowFilter = String.Format("Username = '{0}'", user("Username").ToString)
            gp = 0

            'calculate consultants GP for period
            For Each dr As DataRowView In factorDV
                ' A row whose units, pay or charge is zero or negative adds nothing.
                If dr("UnitsWorked") > 0.0 And dr("PayRate") > 0.0 And dr("ChargeRate") > 0.0 Then
                    gp += dr("UnitsWorked") * (dr("ChargeRate") - dr("PayRate"))

                End If

            Next

            'we deliberatly need to know if it's zero
            If gp > 0.0 Then

                perfLine = listDT.NewRow()
                perfLine("BarIndex") = 0
                perfLine("Function") = 1
                perfLine("Value") = gp
                perfLine("Text") = user("UserName").ToString
                perfLine("BarColourIndex") = barColorIndex
                perfLine("AddToIndex") = True
                perfLine("BarLabel") = user("ShortUser").ToString
                perfLine("Username") = user("Username").ToString

                listDT.Rows.Add(perfLine)

            End If

            ' The colour index advances for every user, including those with no bar, so each user
            ' keeps the colour of their position in the sorted Users list.
            barColorIndex += 1

        Next

        Controller.GPListPanel.ShowData(listDT)

    End Sub

    ''' <summary>
    ''' Counts days per user into the lower chart table with the same user loop and colour rule as
    ''' CreateGPData. A PayPlan 0 row adds one day regardless of its hours, while other plans add
    ''' UnitsWorked, so a row of 0.5 adds half a day.
    ''' </summary>
    Private Sub CreateDaysData(ByRef dt As DataTable)

        '--------------------------------------------------------------------------
        ' Create list data
        '--------------------------------------------------------------------------

        Dim barColorIndex As Integer = 0

        Dim listDT As DataTable = Controller.LowerChart.ChartData()

        Dim userDV As New DataView(Application.CustomTables.Tables("Users"))
        userDV.Sort = "Username ASC"
        Dim factorDV As New DataView(dt)

        Dim perfLine As DataRow
        Dim days As Decimal

        For Each user As DataRowView In userDV

            factorDV.RowFilter = String.Format("Username = '{0}'", user("Username").ToString)
            days = 0

            For Each dr As DataRowView In factorDV
                If dr("UnitsWorked") > 0.0 Then
                    If dr("PayPlan") = 0 Then
                        days += 1.0 'pro rata so add 1 day
                    Else
                        days += CDec(dr("UnitsWorked"))
                    End If
                End If
            Next

            'we deliberatly need to know if it's zero
            If days > 0.0 Then

                perfLine = listDT.NewRow()
                perfLine("BarIndex") = 0
                perfLine("Function") = 1
                perfLine("Value") = days
                perfLine("Text") = user("UserName").ToString
                perfLine("BarColourIndex") = barColorIndex
                perfLine("AddToIndex") = True
                perfLine("BarLabel") = user("ShortUser").ToString
                perfLine("Username") = user("Username").ToString

                listDT.Rows.Add(perfLine)

            End If

            barColorIndex += 1

        Next

        Controller.DaysListPanel.ShowData(listDT)

    End Sub

    ''' <summary>
    ''' ContractId and OperativeId exist for the pruning steps in CreateForecastData; UnitsWorked,
    ''' PayRate and ChargeRate are Decimal so the comparisons and products in the summaries work on
    ''' numbers.
    ''' </summary>
    Private Sub CreateTransferTable()

        transferTable = New DataTable
        Dim dCol As DataColumn

        'Add columns to transfertable. These columns match the returned table from the SQL Query
        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.String")
        dCol.ColumnName = "Username"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.String")
        dCol.ColumnName = "ContractId"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.String")
        dCol.ColumnName = "PAYE"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.String")
        dCol.ColumnName = "DisplayName"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.DateTime")
        dCol.ColumnName = "StartTime"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.Decimal")
        dCol.ColumnName = "UnitsWorked"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.Decimal")
        dCol.ColumnName = "PayRate"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.Decimal")
        dCol.ColumnName = "ChargeRate"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.String")
        dCol.ColumnName = "OperativeId"
        transferTable.Columns.Add(dCol)

        dCol = New DataColumn
        dCol.DataType = System.Type.GetType("System.Int32")
        dCol.ColumnName = "PayPlan"
        transferTable.Columns.Add(dCol)
    End Sub


End Class
