' Builds a weekly accounts summary of time-register entries and exports it either as an Excel
' worksheet or as a CSV invoice file. The constructor takes the controller from the active
' document, sets the starting week end, joins six SQL fragments into one query and subscribes to
' the controller's week and refresh events. GetData runs that query for the seven days ending on
' weekEnding and folds entries that share contract, pay rate and charge rate into one summed row
' of dtData. It raises DataTableSetup the first time and DataInput after loading.
' CreateSpreadSheet and CreateSageFile only read dtData, so GetData must have run first, and Close
' detaches the handlers.
Imports System.Text

Public Class AccountsControl

    ''' <summary>
    ''' Taken from the active document's DataObject; it supplies the week end, the active tab and
    ''' the navigation events handled below.
    ''' </summary>
    Private Controller As Controller
    ''' <summary>
    ''' Last day of the reporting week; the query covers day N-6 at 00:00:00 through day N at
    ''' 23:59:59, so every span is seven whole days.
    ''' </summary>
    Private weekEnding As Date

    ''' <summary>
    ''' The six fragments are appended in numeric order to form one SELECT statement, so each must
    ''' end with the comma or space the next one needs.
    ''' </summary>
    Private query1 As String = "SELECT TimeRegister.ContractId, Contracts2.CompanyName, " &
                              "Contracts2.CompanyId, Contracts2.DisplayName, " &
                              "Contracts2.Username, TimeRegister.StartTime, " &
                              "TimeRegister.UnitsWorked, "

    ''' <summary>
    ''' Contacts.DisplayName is aliased Expr1 and Contacts.HomeCity is aliased Office; GetData reads
    ''' both by these aliases.
    ''' </summary>
    Private query2 As String = "TimeRegister.PayRate, TimeRegister.ChargeRate, " &
                            "Contacts.DisplayName AS Expr1, " &
                            "Contracts2.OperativeId, Contracts2.ClientId, Contracts2.PAYE, " &
                            "Contracts2.PayRollNo, Contracts2.PurchaseRef, Contracts2.ClientAccount, " &
                            "Contracts2.Location, Contracts2.SiteName, Contracts2.SiteReference, " &
                            "Contracts2.ContractType, Contracts2.Description, Candidates.CSCSNo, " &
                            "Candidates.NINumber, Contacts.HomeCity As Office "

    Private query3 As String = "FROM Contracts2 INNER JOIN "
    Private query4 As String = "TimeRegister ON Contracts2.ContractId = TimeRegister.ContractId INNER JOIN "
    Private query5 As String = "Contacts ON TimeRegister.OperativeId = Contacts.ContactId INNER JOIN Candidates ON " &
                               "Contacts.ContactId = Candidates.ContactId "

    ''' <summary>
    ''' {0} and {1} are filled in GetData with yyyy-MM-dd dates, and the appended times widen the
    ''' range to whole days.
    ''' </summary>
    Private query6 As String = "WHERE (TimeRegister.StartTime >= '{0}T00:00:00') AND (TimeRegister.StartTime <= '{1}T23:59:59') " &
                               "Order By Contracts2.CompanyName"

    ''' <summary>
    ''' Created on the first GetData call and then only cleared, so anything holding the DataTable
    ''' property keeps the same instance.
    ''' </summary>
    Private dtData As DataTable
    Private queryString As StringBuilder

    ''' <summary>
    ''' Raised after a load, including one that found no rows; it is not raised when the query
    ''' returns Nothing or an exception is caught.
    ''' </summary>
    Public Event DataInput()
    ''' <summary>
    ''' Raised once, after the columns exist but before any rows are added.
    ''' </summary>
    Public Event DataTableSetup()

    Public Sub New()
        Me.Controller = CType(RSObjectModel.Application.ActiveDocument.DataObject, Controller)
        ' The starting week end passes through GetWeekEnding here, while the later handlers assign
        ' or shift weekEnding directly.
        Me.weekEnding = Me.Controller.GetWeekEnding(Me.Controller.WeekEnding)

        ' Built once; the text still holds the {0} and {1} placeholders that GetData fills on each
        ' call.
        Me.queryString = New StringBuilder
        Me.queryString.Append(Me.query1)
        Me.queryString.Append(Me.query2)
        Me.queryString.Append(Me.query3)
        Me.queryString.Append(Me.query4)
        Me.queryString.Append(Me.query5)
        Me.queryString.Append(Me.query6)

        ' The controller holds these delegates until Close removes them, so an instance not closed
        ' keeps reloading on every week change.
        AddHandler Me.Controller.OneWeekForward, AddressOf OnWeekForward
        AddHandler Me.Controller.OneWeekBack, AddressOf OnWeekBack
        AddHandler Me.Controller.SetWeekEnd, AddressOf OnSetWeekEnd
        AddHandler Me.Controller.RefreshLists, AddressOf OnRefresh

    End Sub

    ''' <summary>
    ''' Nothing until the first GetData call.
    ''' </summary>
    Public ReadOnly Property DataTable() As DataTable
        Get
            Return dtData
        End Get
    End Property


    Public ReadOnly Property WeekEnd As Date
        Get
            Return Me.weekEnding
        End Get
    End Property

    ''' <summary>
    ''' Reloads dtData for the current week, replacing earlier rows rather than adding to them.
    ''' </summary>
    Public Sub GetData()
        Try
            If Me.dtData Is Nothing Then
                CreateTable()
                RaiseEvent DataTableSetup()
            Else
                ' Clear removes rows but keeps the columns built by CreateTable.
                Me.dtData.Clear()
            End If

            Dim dtGet As DataTable
            ' The dates are formatted explicitly, so the SQL text does not depend on the current
            ' culture's date format.
            dtGet = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(Me.queryString.ToString,
                                        Me.weekEnding.AddDays(-6).ToString("yyyy-MM-dd"), Me.weekEnding.ToString("yyyy-MM-dd")))

            ' The table has already been cleared, so it is left empty and DataInput is not raised.
            If dtGet Is Nothing Then
                Exit Sub
            End If

            ' DataInput still fires so listeners see the emptied table.
            If dtGet.Rows.Count = 0 Then
                RaiseEvent DataInput()
                Exit Sub
            End If

            ' Example: two entries for one contract at pay 10 and charge 15 with 8 and 4 units
            ' give one row with Worked 12, TotalPay 120 and TotalCharge 180; the same contract at
            ' pay 11 gets its own row.
            For Each row As DataRow In dtGet.Rows

                Dim drFilter As DataRow()
                ' InvariantCulture keeps the decimal point a period, so a rate of 12.5 stays 12.5
                ' in the filter expression rather than 12,5, which the expression parser would
                ' misread.
                drFilter = Me.dtData.Select(String.Format(System.Globalization.CultureInfo.InvariantCulture, "ContractId = '{0}' AND PayRate = {1} AND ChargeRate = {2}",
                                            CType(row.Item("ContractId"), String), CType(row.Item("PayRate"), Decimal),
                                            CType(row.Item("ChargeRate"), Decimal)))

                If drFilter.Length = 0 Then

                    ' Only the first entry of each group reaches this branch. When ClientAccount
                    ' is empty and CompanyId is set, the value is looked up in
                    ' Companies.CompanyRegNo and written into the source row, so the copy below
                    ' picks it up.
                    If String.IsNullOrEmpty(row.Item("ClientAccount").ToString) AndAlso
                        Not String.IsNullOrEmpty(row.Item("CompanyId").ToString) Then
                        row.Item("ClientAccount") = RSObjectModel.Application.DataService.DataServer.GetItem("Companies",
                                                    row.Item("CompanyId").ToString, "CompanyRegNo")
                    End If

                    Dim newRow As DataRow
                    newRow = Me.dtData.NewRow

                    newRow.Item("ContractId") = row.Item("ContractId").ToString
                    newRow.Item("CompanyName") = row.Item("CompanyName").ToString
                    newRow.Item("Client") = row.Item("DisplayName").ToString
                    ' Copied without ToString, so a database null stays null here, unlike the
                    ' other text columns.
                    newRow.Item("Operative") = row.Item("Expr1")
                    newRow.Item("Username") = row.Item("Username").ToString
                    newRow.Item("PayRate") = CType(row.Item("PayRate"), Decimal)
                    newRow.Item("ChargeRate") = CType(row.Item("ChargeRate"), Decimal)
                    newRow.Item("PAYE") = row.Item("PAYE").ToString
                    newRow.Item("PayRollNo") = row.Item("PayRollNo").ToString

                    ' A new group starts with this entry's units, and its totals are units times
                    ' the matching rate.
                    newRow.Item("Worked") = CType(row.Item("UnitsWorked"), Decimal)
                    newRow.Item("TotalPay") = CType(row.Item("UnitsWorked"), Decimal) * CType(row.Item("PayRate"), Decimal)
                    newRow.Item("TotalCharge") = CType(row.Item("UnitsWorked"), Decimal) * CType(row.Item("ChargeRate"), Decimal)
                    newRow.Item("PurchaseRef") = row.Item("PurchaseRef").ToString
                    newRow.Item("ClientAccount") = row.Item("ClientAccount").ToString
                    newRow.Item("Location") = row.Item("Location").ToString
                    newRow.Item("SiteName") = row.Item("SiteName").ToString
                    newRow.Item("SiteReference") = row.Item("SiteReference").ToString
                    newRow.Item("ContractType") = row.Item("ContractType").ToString
                    newRow.Item("Description") = row.Item("Description").ToString
                    ' The ISS column carries the CSCSNo value.
                    newRow.Item("ISS") = row.Item("CSCSNo").ToString
                    newRow.Item("NINumber") = row.Item("NINumber").ToString
                    newRow.Item("Office") = row.Item("Office").ToString

                    Me.dtData.Rows.Add(newRow)

                Else
                    ' Rows are added only when no match exists, so Select finds at most one row
                    ' per key and the first match is the group row.
                    With drFilter(0)
                        .Item("Worked") = .Item("Worked") + CType(row.Item("UnitsWorked"), Decimal)
                        .Item("TotalPay") = .Item("TotalPay") + (CType(row.Item("UnitsWorked"), Decimal) * CType(row.Item("PayRate"), Decimal))
                        .Item("TotalCharge") = .Item("TotalCharge") + (CType(row.Item("UnitsWorked"), Decimal) * CType(row.Item("ChargeRate"), Decimal))
                        .EndEdit()
                    End With
                End If
            Next

            ' Every needed value has been copied into dtData, so the query result is no longer
            ' needed.
            dtGet.Dispose()

            RaiseEvent DataInput()

        Catch ex As Exception
            ' Any failure is shown to the user; dtData may then hold only part of the week, and
            ' DataInput is not raised.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a visible Excel workbook showing the week range in row 2, headers in row 4 and one
    ''' dtData row per line from row 6, sorted by company name.
    ''' </summary>
    Public Sub CreateSpreadSheet()

        ' No workbook is created for an empty week; dtData must already exist.
        If Me.dtData.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dv As DataView
        dv = New DataView(Me.dtData)
        Dim oThread As Threading.Thread
        oThread = Threading.Thread.CurrentThread
        ' The thread culture is saved here and restored in Finally, so en-US formatting applies
        ' only while this export runs.
        Dim sCultureSetting As System.Globalization.CultureInfo = oThread.CurrentCulture
        Try
            dv.Sort = "CompanyName ASC"

            oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            Dim valueMissing As Object = Reflection.Missing.Value
            ' CreateObject starts a new Excel instance; making it visible with alerts off leaves
            ' saving the workbook to the user.
            Dim xlApp As Excel.Application = CType(CreateObject("Excel.Application"), Excel.Application)
            Dim xlWorkBook As Excel.Workbook = xlApp.Workbooks.Add(valueMissing)
            ' Assumes the new workbook's first sheet is named sheet1.
            Dim xlWorkSheet As Excel.Worksheet = CType(xlWorkBook.Sheets("sheet1"), Excel.Worksheet)
            xlWorkSheet.Name = "Accounts Summary"
            xlApp.DisplayAlerts = False
            xlApp.Visible = True

            xlWorkSheet.Cells(2, 2) = Me.weekEnding.AddDays(-6).ToString("dd MMM yyyy") & "  to  " & Me.weekEnding.ToString("dd MMM yyyy")
            xlWorkSheet.Range("b2", "c2").Font.Bold = True


            ' Header columns 2 through 22 match the columns the loop below writes for each row.
            xlWorkSheet.Cells(4, 2) = "Consultant"
            xlWorkSheet.Cells(4, 3) = "Operative"
            xlWorkSheet.Cells(4, 4) = "Job"
            xlWorkSheet.Cells(4, 5) = "Company"
            xlWorkSheet.Cells(4, 6) = "Client"
            xlWorkSheet.Cells(4, 7) = "Ltd or PAYE"
            xlWorkSheet.Cells(4, 8) = "Worked"
            xlWorkSheet.Cells(4, 9) = "Charge"
            xlWorkSheet.Cells(4, 10) = "Pay"
            xlWorkSheet.Cells(4, 11) = "Total Pay"
            xlWorkSheet.Cells(4, 12) = "Invoice Total"
            xlWorkSheet.Cells(4, 13) = "PayRollNo"
            xlWorkSheet.Cells(4, 14) = "PurchaseRef"
            xlWorkSheet.Cells(4, 15) = "ClientAccount"
            xlWorkSheet.Cells(4, 16) = "Location"
            xlWorkSheet.Cells(4, 17) = "SiteName"
            xlWorkSheet.Cells(4, 18) = "SiteRef"
            xlWorkSheet.Cells(4, 19) = "Type"
            xlWorkSheet.Cells(4, 20) = "ISS"
            xlWorkSheet.Cells(4, 21) = "NI Number"
            xlWorkSheet.Cells(4, 22) = "Office"

            xlWorkSheet.Range("b2", valueMissing).EntireColumn.ColumnWidth = 15
            xlWorkSheet.Range("c2", valueMissing).EntireColumn.ColumnWidth = 15
            xlWorkSheet.Range("d2", valueMissing).EntireColumn.ColumnWidth = 15
            xlWorkSheet.Range("e4", valueMissing).EntireColumn.ColumnWidth = 15
            xlWorkSheet.Range("f4", valueMissing).EntireColumn.ColumnWidth = 15
            xlWorkSheet.Range("g4", valueMissing).EntireColumn.ColumnWidth = 12

            ' Column H holds Worked, I ChargeRate, J PayRate and K total pay; the three money
            ' columns get a currency format.
            With xlWorkSheet.Range("h4", valueMissing).EntireColumn
                .ColumnWidth = 8
                .NumberFormat = "#.00"
            End With

            With xlWorkSheet.Range("i4", valueMissing).EntireColumn
                .ColumnWidth = 10
                .NumberFormat = "$#.00"
            End With

            With xlWorkSheet.Range("j4", valueMissing).EntireColumn
                .ColumnWidth = 10
                .NumberFormat = "$#.00"
            End With

            With xlWorkSheet.Range("k4", valueMissing).EntireColumn
                .ColumnWidth = 12
                .NumberFormat = "$#.00"
            End With

            xlWorkSheet.Range("l4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("m4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("n4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("o4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("p4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("q4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("r4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("s4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("t4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("u4", valueMissing).EntireColumn.ColumnWidth = 12
            xlWorkSheet.Range("v4", valueMissing).EntireColumn.ColumnWidth = 12

            xlWorkSheet.Range("b4", "v2").Font.Bold = True

            ' Offset from the first data row, so row i is written to sheet row 6 + i.
            Dim i As Integer = 0

            For Each oRow As DataRowView In dv
                ' A null Worked is set to zero in dtData itself, so the multiplication for column
                ' 11 has a value.
                If oRow.Row.IsNull("Worked") Then
                    oRow.Item("Worked") = 0.0
                End If

                xlWorkSheet.Cells(6 + i, 2) = oRow.Item("Username").ToString
                xlWorkSheet.Cells(6 + i, 3) = oRow.Item("Operative").ToString
                xlWorkSheet.Cells(6 + i, 4) = oRow.Item("Description").ToString
                xlWorkSheet.Cells(6 + i, 5) = oRow.Item("CompanyName").ToString
                xlWorkSheet.Cells(6 + i, 6) = oRow.Item("Client").ToString
                xlWorkSheet.Cells(6 + i, 7) = oRow.Item("PAYE").ToString
                xlWorkSheet.Cells(6 + i, 8) = oRow.Item("Worked").ToString
                xlWorkSheet.Cells(6 + i, 9) = oRow.Item("ChargeRate").ToString
                xlWorkSheet.Cells(6 + i, 10) = oRow.Item("PayRate").ToString
                ' Total pay is recomputed as PayRate times Worked, e.g. 10 times 12 gives 120,
                ' while column 12 takes the stored TotalCharge.
                xlWorkSheet.Cells(6 + i, 11) = (CType(oRow.Item("PayRate"), Decimal) * CType(oRow.Item("Worked"), Decimal)).ToString
                xlWorkSheet.Cells(6 + i, 12) = oRow.Item("TotalCharge").ToString
                xlWorkSheet.Cells(6 + i, 13) = oRow.Item("PayRollNo").ToString
                xlWorkSheet.Cells(6 + i, 14) = oRow.Item("PurchaseRef").ToString
                xlWorkSheet.Cells(6 + i, 15) = oRow.Item("ClientAccount").ToString
                xlWorkSheet.Cells(6 + i, 16) = oRow.Item("Location").ToString
                xlWorkSheet.Cells(6 + i, 17) = oRow.Item("SiteName").ToString
                xlWorkSheet.Cells(6 + i, 18) = oRow.Item("SiteReference").ToString
                xlWorkSheet.Cells(6 + i, 19) = oRow.Item("ContractType").ToString
                xlWorkSheet.Cells(6 + i, 20) = oRow.Item("ISS").ToString
                xlWorkSheet.Cells(6 + i, 21) = oRow.Item("NINumber").ToString
                xlWorkSheet.Cells(6 + i, 22) = oRow.Item("Office").ToString

                i += 1
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' Runs on success and on error, so the caller's culture always comes back.
            oThread.CurrentCulture = sCultureSetting
        End Try


    End Sub

    ''' <summary>
    ''' Writes the week's rows to a CSV in the user's Documents folder named with today's date,
    ''' replacing a file of the same name made earlier that day.
    ''' </summary>
    Public Sub CreateSageFile()

        ' Nothing is written for an empty week; dtData must already exist.
        If Me.dtData.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim sDocsPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dim sSageFile As String = sDocsPath & "\Sage File " & Date.Today.ToString("dMMMyyyy") & ".csv"

        Dim sw As IO.StreamWriter = New IO.StreamWriter(sSageFile)

        ' Fifteen header fields; each data line below writes fifteen values in the same order,
        ' ending with fixed literal values.
        sw.WriteLine("ACCOUNT_REF,INVOICE_REF,INVOICE_DATE,INVOICE_TYPE,SERVICE_TEXT," &
                     "SERVICE_AMOUNT,QTY_ORDER,COMMENT_1,COMMENT_2,CUST_ORDER_NUMBER,NOMINAL_CODE," &
                     "ORDER_NUMBER,NOTES_1,NOTES_2,DEPT_NUMBER")

        ' Counts only lines actually written, so the numbers run from 1 without gaps when zero
        ' rows are skipped.
        Dim i As Integer = 0


        For Each row As DataRow In Me.dtData.Rows
            ' Rows with null or zero hours produce no line.
            If Not row.IsNull("Worked") AndAlso Convert.ToDouble(CType(row.Item("Worked"), Decimal)) <> 0.0 Then
                i += 1

                ' The rate and quantity use InvariantCulture so their decimal point is a period in
                ' any culture. The account and description go through CsvField because an
                ' operative name may contain a comma.
                sw.WriteLine(CsvField(row.Item("ClientAccount").ToString) & "," & i.ToString & "," & Date.Today.ToString("dd/MM/yyyy") &
                             ",IS," & CsvField("w/c " & Me.weekEnding.AddDays(-6).ToString("dd-MM-yyyy") & " - " & row.Item("Operative").ToString) &
                             "," & Convert.ToString(row.Item("ChargeRate"), System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(row.Item("Worked"), System.Globalization.CultureInfo.InvariantCulture) & ",RS Approved,,,4000,,,,Theatres0002")
            End If

        Next

        ' The file is flushed and closed before the message, so it is complete when the user opens
        ' it.
        sw.Flush()
        sw.Close()
        sw.Dispose()

        MessageBox.Show("Sage file is in Documents: " & System.IO.Path.GetFileName(sSageFile))

    End Sub

    ''' <summary>
    ''' Quotes a value and doubles its inner quotes only when it contains a comma; Smith, J becomes
    ''' "Smith, J", while a value without a comma is returned unchanged.
    ''' </summary>
    Private Function CsvField(ByVal value As String) As String
        If value.Contains(",") Then Return """" & value.Replace("""", """""") & """"
        Return value
    End Function

    ''' <summary>
    ''' Removes the four handlers attached in the constructor; call it before discarding the
    ''' instance.
    ''' </summary>
    Public Sub Close()
        RemoveHandler Me.Controller.OneWeekForward, AddressOf OnWeekForward
        RemoveHandler Me.Controller.OneWeekBack, AddressOf OnWeekBack
        RemoveHandler Me.Controller.RefreshLists, AddressOf OnRefresh
        RemoveHandler Me.Controller.SetWeekEnd, AddressOf OnSetWeekEnd
    End Sub

#Region " Data Table Creation "

    ''' <summary>
    ''' Column names must match those GetData writes and both exports read. The rate, hours and
    ''' total columns are Decimal, so the Select filter compares numbers and the sums stay exact.
    ''' </summary>
    Private Sub CreateTable()

        Me.dtData = New DataTable

        Dim columnObj As DataColumn
        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "ContractId"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "CompanyName"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Client"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Operative"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Username"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "PAYE"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "PayRollNo"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.Decimal")
        columnObj.ColumnName = "Worked"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.Decimal")
        columnObj.ColumnName = "PayRate"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.Decimal")
        columnObj.ColumnName = "ChargeRate"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.Decimal")
        columnObj.ColumnName = "TotalPay"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.Decimal")
        columnObj.ColumnName = "TotalCharge"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "PurchaseRef"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "ClientAccount"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Location"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "SiteName"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "SiteReference"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "ContractType"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Description"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "ISS"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "NINumber"
        Me.dtData.Columns.Add(columnObj)

        columnObj = New DataColumn
        columnObj.DataType = Type.GetType("System.String")
        columnObj.ColumnName = "Office"
        Me.dtData.Columns.Add(columnObj)

    End Sub

#End Region

#Region " Handlers "

    Private Sub OnRefresh()
        ' Week changes are ignored unless the active tab's ItemId starts with "Accou". After a
        ' change made on another tab, the controller's SetWeekEnd brings this week in step when shown.
        If Me.Controller.ActiveTab.ItemId.StartsWith("Accou") Then
            GetData()
        End If
    End Sub

    ''' <summary>
    ''' Moves the week on by seven days and reloads, but only while the active tab's ItemId starts
    ''' with "Accou".
    ''' </summary>
    Private Sub OnWeekForward()
        If Me.Controller.ActiveTab.ItemId.StartsWith("Accou") Then
            Me.weekEnding = Me.weekEnding.AddDays(7)
            GetData()
        End If
    End Sub

    ''' <summary>
    ''' Same as OnWeekForward but moves back seven days.
    ''' </summary>
    Private Sub OnWeekBack()
        If Me.Controller.ActiveTab.ItemId.StartsWith("Accou") Then
            Me.weekEnding = Me.weekEnding.AddDays(-7)
            GetData()
        End If
    End Sub

    ''' <summary>
    ''' The new week end is read from Controller.WeekEnding rather than from the dt argument.
    ''' </summary>
    Private Sub OnSetWeekEnd(ByVal dt As Date)
        If Me.Controller.ActiveTab.ItemId.StartsWith("Accou") Then
            Me.weekEnding = Me.Controller.WeekEnding
            GetData()
        End If
    End Sub

#End Region


End Class
