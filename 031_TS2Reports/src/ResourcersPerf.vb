' Builds a per-consultant performance report for a chosen date range and team and shows it in a
' grid. Run clears the form-level totals, passes the range and team to the data model, and loads
' its bookings. It then makes one row per distinct consultant and sums each row's days by shift
' and sector, along with day-weighted margins. When there are at least two consultants it appends
' a totals row, converts the list to a DataTable, and lays out the visible columns. The running
' totals are shared by SetPerformance and CreateTotalDays, so the totals row can only be built
' once SetPerformance has finished.
Imports System.ComponentModel

Public Class ResourcersPerf
    Dim startDate As Date
    Dim endDate As Date
    Dim user As String
    Dim team As String
    Dim resourcers As New List(Of String)
    ''' <summary>
    ''' Report-wide running totals: Run resets them, SetPerformance adds to them, and
    ''' CreateTotalDays copies them into the totals row.
    ''' </summary>
    Dim marginTotal As Decimal = 0
    Dim trueMarginTotal As Decimal = 0
    ''' <summary>
    ''' Counts one consultant's bookings; SetPerformance resets it at the start of each row.
    ''' </summary>
    Dim marginsCount As Integer = 0
    Dim totalDays As Decimal = 0
    ''' <summary>
    ''' Despite its name, this holds the sum of every consultant's MADays, not an average.
    ''' SetPerformance resets it, not Run.
    ''' </summary>
    Dim marginAdjustedAverage As Decimal = 0
    Dim dailyTotal As Decimal = 0
    Dim coverTotal As Decimal = 0
    Dim ampmTotal As Decimal = 0
    Dim paidTotal As Decimal = 0
    Dim freeTotal As Decimal = 0
    Dim permEqTotal As Decimal = 0
    Dim primarySectorTotal As Decimal = 0
    Dim secondarySectorTotal As Decimal = 0
    Dim senSectorTotal As Decimal = 0
    Dim otherSectorTotal As Decimal = 0
    ''' <summary>
    ''' Holds one row per consultant plus an optional totals row. Run clears it, and ToDataTable
    ''' copies it for the grid.
    ''' </summary>
    Dim performanceList As New BindingList(Of PerformanceObj)

    ''' <summary>
    ''' Sets only the grid's styling; columns exist only once Run binds data, so SetCols runs there.
    ''' </summary>
    Private Sub ResourcersPerf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetGrid()
    End Sub

    Private Sub SetGrid()
        With DataGridView1
            .AllowDrop = True
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.SlateGray
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            ' Makes CopyToClipboard include the header row with the copied cells.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .BackgroundColor = SystemColors.Window
            ' This later assignment replaces the white set above; alternating rows use the window
            ' colour.
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 255, 204)
            .AlternatingRowsDefaultCellStyle.BackColor = SystemColors.Window
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(221, 235, 246)
        End With
    End Sub

    ''' <summary>
    ''' Hides every bound column, then shows the listed ones in a fixed order with formats and
    ''' grouped header colours. The names must match PerformanceObj property names, because
    ''' ToDataTable names each column after a property. A name with no matching column gives Nothing
    ''' from Columns, so the next member access throws.
    ''' </summary>
    Private Sub SetCols()
        Dim Whole As New DataGridViewCellStyle()
        Whole.Format = "G"
        Dim Money As New DataGridViewCellStyle()
        Money.Format = "C2"
        Dim decimal1 As New DataGridViewCellStyle()
        decimal1.Format = "F1"
        ' Also hides helper properties such as RecordsCount and the margin accumulators, which are
        ' never re-shown.
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.Visible = False
            col.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        With DataGridView1

            .Columns("Team").Visible = True
            .Columns("Team").HeaderText = "Team"
            .Columns("Team").DisplayIndex = 0
            .Columns("Consultant").Visible = True
            .Columns("Consultant").HeaderText = "Consultant"
            .Columns("Consultant").DisplayIndex = 1

            .Columns("Days").DefaultCellStyle = decimal1
            .Columns("Days").Visible = True
            .Columns("Days").HeaderText = "Total Days"
            .Columns("Days").DisplayIndex = 2

            ' Sector columns share one header colour; for each consultant they sum to Total Days,
            ' because unmatched sectors go to Other.
            .Columns("Primary").DefaultCellStyle = decimal1
            .Columns("Primary").Visible = True
            .Columns("Primary").HeaderText = "Primary"
            .Columns("Primary").DisplayIndex = 3
            .Columns("Primary").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("Secondary").DefaultCellStyle = decimal1
            .Columns("Secondary").Visible = True
            .Columns("Secondary").HeaderText = "Secondary"
            .Columns("Secondary").DisplayIndex = 4
            .Columns("Secondary").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("SEN").DefaultCellStyle = decimal1
            .Columns("SEN").Visible = True
            .Columns("SEN").HeaderText = "SEN"
            .Columns("SEN").DisplayIndex = 5
            .Columns("SEN").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("Other").DefaultCellStyle = decimal1
            .Columns("Other").Visible = True
            .Columns("Other").HeaderText = "Other"
            .Columns("Other").DisplayIndex = 6
            .Columns("Other").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)


            ' Shift columns share a second header colour; shifts not named in SetPerformance are
            ' in Total Days but in none of these.
            .Columns("Daily").DefaultCellStyle = decimal1
            .Columns("Daily").Visible = True
            .Columns("Daily").HeaderText = "Daily"
            .Columns("Daily").DisplayIndex = 7
            .Columns("Daily").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Cover").DefaultCellStyle = decimal1
            .Columns("Cover").Visible = True
            .Columns("Cover").HeaderText = "Supply Cover"
            .Columns("Cover").DisplayIndex = 8
            .Columns("Cover").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("AMPM").DefaultCellStyle = decimal1
            .Columns("AMPM").Visible = True
            .Columns("AMPM").HeaderText = "AM/PM"
            .Columns("AMPM").DisplayIndex = 9
            .Columns("AMPM").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Paid").DefaultCellStyle = decimal1
            .Columns("Paid").Visible = True
            .Columns("Paid").HeaderText = "Paid Trial"
            .Columns("Paid").DisplayIndex = 10
            .Columns("Paid").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Free").DefaultCellStyle = decimal1
            .Columns("Free").Visible = True
            .Columns("Free").HeaderText = "Free Trial"
            .Columns("Free").DisplayIndex = 11
            .Columns("Free").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("PermEquiv").DefaultCellStyle = decimal1
            .Columns("PermEquiv").Visible = True
            .Columns("PermEquiv").HeaderText = "Perm Equiv"
            .Columns("PermEquiv").DisplayIndex = 12
            .Columns("PermEquiv").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)


            ' Margin columns share a third colour and use currency format; MADays stays a
            ' one-decimal number.
            .Columns("Margin").DefaultCellStyle = Money
            .Columns("Margin").Visible = True
            .Columns("Margin").HeaderText = "Daily Margin"
            .Columns("Margin").DisplayIndex = 13
            .Columns("Margin").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)
            .Columns("TrueMargin").DefaultCellStyle = Money
            .Columns("TrueMargin").Visible = True
            .Columns("TrueMargin").HeaderText = "Daily Margin (True)"
            .Columns("TrueMargin").DisplayIndex = 14
            .Columns("TrueMargin").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)
            .Columns("MADays").DefaultCellStyle = decimal1
            .Columns("MADays").Visible = True
            .Columns("MADays").HeaderText = "Adjusted Days"
            .Columns("MADays").DisplayIndex = 15
            .Columns("MADays").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)


        End With
    End Sub

    ''' <summary>
    ''' Adds one row per distinct non-empty consultant, in the order first seen. The team comes from
    ''' that consultant's first booking. For example, bookings for A, B, A give rows A and B.
    ''' </summary>
    Private Sub CreatePerformanceObjects(ByRef DataModel1 As TSDataModel)
        For Each Book As BookingObj In DataModel1.BookingsList
            If Not String.IsNullOrEmpty(Book.Consultant) Then
                ' Linear scan of the list for every booking, so the cost grows with bookings times
                ' consultants.
                If performanceList.Where(Function(p) p.Consultant = Book.Consultant).Count = 0 Then
                    Dim New_PerformanceObj As New PerformanceObj
                    New_PerformanceObj.Consultant = Book.Consultant
                    New_PerformanceObj.Days = 0
                    New_PerformanceObj.Margin = 0
                    New_PerformanceObj.TrueMargin = 0
                    New_PerformanceObj.Team = Book.Team
                    performanceList.Add(New_PerformanceObj)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each consultant row, sums that consultant's bookings into the row and into the
    ''' report-wide totals, then turns the summed margins into day-weighted averages.
    ''' </summary>
    Private Sub SetPerformance(ByRef DataModel1 As TSDataModel)
        marginAdjustedAverage = 0
        Try
            For Each row As PerformanceObj In performanceList
                marginsCount = 0
                For Each Entry As BookingObj In DataModel1.BookingsList.Where(Function(x) x.Consultant = row.Consultant)
                    ' Margin times days, summed so it can be divided by total days below. For
                    ' example, 100 for 2 days plus 70 for 3 days gives 410, and 410 / 5 = 82.
                    row.MarginAverage += (Entry.Margin * Entry.Days)
                    row.TrueMarginAverage += (Entry.TrueMargin * Entry.Days)
                    ' This plain sum is kept only when the consultant's days total zero; otherwise
                    ' the weighted average below replaces it.
                    row.Margin += Entry.Margin
                    row.TrueMargin += Entry.TrueMargin
                    row.Days += Entry.Days
                    ' Matching is case-insensitive. A Shift or Sector of Nothing makes ToLower
                    ' throw, which ends the whole loop in the Catch.
                    Select Case Entry.Shift.ToLower
                        Case "daily"
                            row.Daily += Entry.Days
                            dailyTotal += Entry.Days
                        Case "supply cover"
                            row.Cover += Entry.Days
                            coverTotal += Entry.Days
                        Case "afternoon only", "morning only"
                            row.AMPM += Entry.Days
                            ampmTotal += Entry.Days
                        Case "paid trial"
                            row.Paid += Entry.Days
                            paidTotal += Entry.Days
                        Case "free trial"
                            row.Free += Entry.Days
                            freeTotal += Entry.Days
                        Case "perm equivalent days"
                            row.PermEquiv += Entry.Days
                            permEqTotal += Entry.Days
                    End Select
                    Select Case Entry.Sector.ToLower
                        Case "primary"
                            row.Primary += Entry.Days
                            primarySectorTotal += Entry.Days
                        Case "secondary"
                            row.Secondary += Entry.Days
                            secondarySectorTotal += Entry.Days
                        Case "sen"
                            row.SEN += Entry.Days
                            senSectorTotal += Entry.Days
                        ' Any sector not matched above, including an empty one, counts as Other.
                        Case Else
                            row.Other += Entry.Days
                            otherSectorTotal += Entry.Days
                    End Select

                    marginsCount += 1
                    totalDays += Entry.Days
                    row.RecordsCount += 1
                Next
                ' Skips the division when a consultant has no bookings or zero total days, so no
                ' divide-by-zero occurs.
                If marginsCount > 0 And row.Days > 0 Then
                    row.Margin = row.MarginAverage / row.Days
                    row.TrueMargin = row.TrueMarginAverage / row.Days
                    ' Days divided by 35, scaled by the true daily margin. For example, 7 days at
                    ' 50 gives 0.2 × 50 = 10.
                    row.MADays = (row.Days / 35) * row.TrueMargin
                    marginAdjustedAverage += row.MADays
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the object returned by the model's GetTotals, whose margin fields are kept as
    ''' given. It replaces the labels, days and category counts with the totals gathered in
    ''' SetPerformance.
    ''' </summary>
    Private Sub CreateTotalDays(ByRef DataModel1 As TSDataModel)
        Dim New_PerformanceObj = DataModel1.GetTotals()
        New_PerformanceObj.Team = "Total/Averages"
        New_PerformanceObj.Consultant = ""
        New_PerformanceObj.Days = totalDays
        ' The sum of every consultant's MADays, not their mean.
        New_PerformanceObj.MADays = marginAdjustedAverage
        New_PerformanceObj.Daily = dailyTotal
        New_PerformanceObj.Cover = coverTotal
        New_PerformanceObj.AMPM = ampmTotal
        New_PerformanceObj.Paid = paidTotal
        New_PerformanceObj.Free = freeTotal
        New_PerformanceObj.PermEquiv = permEqTotal
        New_PerformanceObj.Primary = primarySectorTotal
        New_PerformanceObj.Secondary = secondarySectorTotal
        New_PerformanceObj.SEN = senSectorTotal
        New_PerformanceObj.Other = otherSectorTotal
        performanceList.Add(New_PerformanceObj)
    End Sub

    ''' <summary>
    ''' The order matters: reset, load data, create rows, sum, add the totals row, bind, then lay
    ''' out the columns.
    ''' </summary>
    Public Sub Run(st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)

        ' Clearing the list drops the earlier report; the new rows start from fresh objects, so no
        ' row carries sums from a previous run.
        performanceList.Clear()
        marginTotal = 0
        trueMarginTotal = 0
        marginsCount = 0
        totalDays = 0
        dailyTotal = 0
        coverTotal = 0
        ampmTotal = 0
        paidTotal = 0
        freeTotal = 0
        permEqTotal = 0
        primarySectorTotal = 0
        secondarySectorTotal = 0
        senSectorTotal = 0
        otherSectorTotal = 0


        startDate = st
        endDate = en
        team = tm

        With DataModel1
            .StartDate = st
            .EndDate = en
            .Team = tm
        End With

        ' The model must already hold the date range and team set just above before it loads.
        DataModel1.GetData(0, 1)

        CreatePerformanceObjects(DataModel1)

        SetPerformance(DataModel1)

        ' With a single consultant no totals row is added.
        If performanceList.Count > 1 Then
            CreateTotalDays(DataModel1)
        End If

        ' Rebinding creates new columns, so SetCols must run after it and never before.
        DataGridView1.DataSource = ResourcersPerf.ToDataTable(performanceList)
        SetCols()
    End Sub

    Public Sub SelectAll()
        DataGridView1.SelectAll()
    End Sub

    ''' <summary>
    ''' GetClipboardContent gives Nothing when no cells are selected, and the method then returns
    ''' without a message. After a copy it clears the selection.
    ''' </summary>
    Public Sub CopyToClipboard()
        Dim content = DataGridView1.GetClipboardContent
        If content Is Nothing Then Return
        Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
        MessageBox.Show("Selected data copied to Clipboard - paste into Excel")
    End Sub

    ''' <summary>
    ''' Makes one column per property of T, using the component-model property list, and one row per
    ''' item. Nullable types are unwrapped, because DataTable columns cannot be Nullable, so a
    ''' Decimal? property becomes a Decimal column.
    ''' </summary>
    Public Shared Function ToDataTable(Of T)(ByVal data As IList(Of T)) As DataTable
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        Dim table As New DataTable()
        For Each prop As PropertyDescriptor In properties
            table.Columns.Add(prop.Name, If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType))
        Next
        For Each item As T In data
            Dim row As DataRow = table.NewRow()
            For Each prop As PropertyDescriptor In properties
                ' Stores a property value of Nothing as DBNull, which the DataTable requires for
                ' empty cells.
                row(prop.Name) = If(prop.GetValue(item), DBNull.Value)
            Next
            table.Rows.Add(row)
        Next
        Return table
    End Function
End Class
