' Builds a per-consultant performance summary grid from the bookings a TSDataModel loads for a
' date range and team. Run clears the class-level totals, pushes the range and team into the
' model, loads data, then calls the steps in a fixed order. CreatePerformanceObjects makes one row
' per consultant, SetPerformance sums days by shift and sector and computes day-weighted margins,
' and CreateTotalDays appends a totals row from the running totals. The list is then converted to
' a DataTable and bound to the grid, after which SetCols picks and formats the visible columns.
' SelectAll and CopyToClipboard let the user copy the grid out.
Imports System.ComponentModel

Public Class PerfSummary
    Private startDate As Date
    Private endDate As Date
    Private user As String
    Private team As String
    Dim marginTotal As Decimal = 0
    Dim trueMarginTotal As Decimal = 0
    ''' <summary>
    ''' Counts the bookings seen for the consultant currently being processed; SetPerformance resets
    ''' it for each consultant.
    ''' </summary>
    Dim marginsCount As Integer = 0
    ''' <summary>
    ''' Days summed across every consultant's bookings; becomes the Days value of the totals row.
    ''' </summary>
    Private totalDays As Decimal = 0
    ''' <summary>
    ''' Holds a sum, not an average: each consultant's MADays is added to it, and the total becomes
    ''' the totals row's MADays.
    ''' </summary>
    Private marginAdjustedAverage As Decimal = 0
    ''' <summary>
    ''' Running totals for each shift type and sector, summed over all consultants in SetPerformance
    ''' and copied into the totals row by CreateTotalDays.
    ''' </summary>
    Private dailyTotal As Decimal = 0
    Private coverTotal As Decimal = 0
    Private ampmTotal As Decimal = 0
    Private paidTotal As Decimal = 0
    Private freeTotal As Decimal = 0
    Private permEqTotal As Decimal = 0
    Private primarySectorTotal As Decimal = 0
    Private secondarySectorTotal As Decimal = 0
    Private senSectorTotal As Decimal = 0
    Private otherSectorTotal As Decimal = 0
    ''' <summary>
    ''' One entry per consultant, with the totals row appended last; Run clears it so that repeated
    ''' runs do not stack rows.
    ''' </summary>
    Dim performanceList As New BindingList(Of PerformanceObj)
    Private Sub PerfSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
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
            ' This row colour is overridden further down by the later RowsDefaultCellStyle
            ' assignment, which takes effect.
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            ' Copied selections include the column header text, so what CopyToClipboard puts on
            ' the clipboard pastes with headings.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .BackgroundColor = SystemColors.Window
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 255, 204)
            .AlternatingRowsDefaultCellStyle.BackColor = SystemColors.Window
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(221, 235, 246)
        End With
    End Sub
    ''' <summary>
    ''' The column names looked up here are the PerformanceObj property names, because ToDataTable
    ''' names each column after a property. Renaming a property breaks the matching lookup.
    ''' </summary>
    Private Sub SetCols()
        Dim tmpStyleItemDesc As New DataGridViewCellStyle
        tmpStyleItemDesc.Format = "G"
        Dim tmpStyleItemPrice As New DataGridViewCellStyle With {
            .Format = "C2"
        }
        Dim tmpStyleItemDays As New DataGridViewCellStyle With {
            .Format = "F1"
        }

        ' Hides every column first so that only the columns listed below appear; other properties
        ' such as MarginAverage and RecordsCount stay hidden.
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
            .Columns("Days").DefaultCellStyle = tmpStyleItemDays
            .Columns("Days").Visible = True
            .Columns("Days").HeaderText = "Total Days"
            .Columns("Days").DisplayIndex = 2
            .Columns("Primary").DefaultCellStyle = tmpStyleItemDays
            .Columns("Primary").Visible = True
            .Columns("Primary").HeaderText = "Primary"
            .Columns("Primary").DisplayIndex = 3
            .Columns("Primary").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("Secondary").DefaultCellStyle = tmpStyleItemDays
            .Columns("Secondary").Visible = True
            .Columns("Secondary").HeaderText = "Secondary"
            .Columns("Secondary").DisplayIndex = 4
            .Columns("Secondary").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("SEN").DefaultCellStyle = tmpStyleItemDays
            .Columns("SEN").Visible = True
            .Columns("SEN").HeaderText = "SEN"
            .Columns("SEN").DisplayIndex = 5
            .Columns("SEN").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("Other").DefaultCellStyle = tmpStyleItemDays
            .Columns("Other").Visible = True
            .Columns("Other").HeaderText = "Other"
            .Columns("Other").DisplayIndex = 6
            .Columns("Other").HeaderCell.Style.BackColor = Color.FromArgb(118, 181, 197)
            .Columns("Daily").DefaultCellStyle = tmpStyleItemDays
            .Columns("Daily").Visible = True
            .Columns("Daily").HeaderText = "Daily"
            .Columns("Daily").DisplayIndex = 7
            .Columns("Daily").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Cover").DefaultCellStyle = tmpStyleItemDays
            .Columns("Cover").Visible = True
            .Columns("Cover").HeaderText = "Supply Cover"
            .Columns("Cover").DisplayIndex = 8
            .Columns("Cover").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("AMPM").DefaultCellStyle = tmpStyleItemDays
            .Columns("AMPM").Visible = True
            .Columns("AMPM").HeaderText = "AM/PM"
            .Columns("AMPM").DisplayIndex = 9
            .Columns("AMPM").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Paid").DefaultCellStyle = tmpStyleItemDays
            .Columns("Paid").Visible = True
            .Columns("Paid").HeaderText = "Paid Trial"
            .Columns("Paid").DisplayIndex = 10
            .Columns("Paid").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Free").DefaultCellStyle = tmpStyleItemDays
            .Columns("Free").Visible = True
            .Columns("Free").HeaderText = "Free Trial"
            .Columns("Free").DisplayIndex = 11
            .Columns("Free").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("PermEquiv").DefaultCellStyle = tmpStyleItemDays
            .Columns("PermEquiv").Visible = True
            .Columns("PermEquiv").HeaderText = "Perm Equiv"
            .Columns("PermEquiv").DisplayIndex = 12
            .Columns("PermEquiv").HeaderCell.Style.BackColor = Color.FromArgb(234, 182, 118)
            .Columns("Margin").DefaultCellStyle = tmpStyleItemPrice
            .Columns("Margin").Visible = True
            .Columns("Margin").HeaderText = "Daily Margin"
            .Columns("Margin").DisplayIndex = 13
            .Columns("Margin").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)
            .Columns("TrueMargin").DefaultCellStyle = tmpStyleItemPrice
            .Columns("TrueMargin").Visible = True
            .Columns("TrueMargin").HeaderText = "Daily Margin (True)"
            .Columns("TrueMargin").DisplayIndex = 14
            .Columns("TrueMargin").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)
            .Columns("MADays").DefaultCellStyle = tmpStyleItemDays
            .Columns("MADays").Visible = True
            .Columns("MADays").HeaderText = "Adjusted Days"
            .Columns("MADays").DisplayIndex = 15
            .Columns("MADays").HeaderCell.Style.BackColor = Color.FromArgb(171, 219, 227)
        End With
    End Sub
    ''' <summary>
    ''' Adds one PerformanceObj per distinct consultant name, taking Team from the first booking
    ''' seen for that consultant. Bookings with an empty consultant get no row, so SetPerformance
    ''' never counts their days in any total.
    ''' </summary>
    Private Sub CreatePerformanceObjects(ByRef DataModel1 As TSDataModel)
        For Each p As BookingObj In DataModel1.BookingsList
            If Not String.IsNullOrEmpty(p.Consultant) AndAlso performanceList.Where(Function(r) r.Consultant = p.Consultant).Count = 0 Then
                performanceList.Add(New PerformanceObj With {.Consultant = p.Consultant, .Days = 0, .Margin = 0, .TrueMargin = 0, .Team = p.Team})
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each consultant, it sums Margin×Days and TrueMargin×Days and then divides by total days
    ''' to get day-weighted averages. Example: bookings of margin 100 over 2 days and 40 over 3 days
    ''' give 200+120=320, and 320/5 gives Margin 64. The class-level totals keep growing here and
    ''' are not reset, so Run must clear them before this runs.
    ''' </summary>
    Private Sub SetPerformance(ByRef DataModel1 As TSDataModel)
        marginAdjustedAverage = 0
        Try
            For Each p As PerformanceObj In performanceList
                marginsCount = 0
                For Each b As BookingObj In DataModel1.BookingsList.Where(Function(r) r.Consultant = p.Consultant)
                    p.MarginAverage += (b.Margin * b.Days)
                    p.TrueMarginAverage += (b.TrueMargin * b.Days)
                    ' Raw sums; they are replaced by the weighted averages below when Days is
                    ' positive, and otherwise they stay as plain sums.
                    p.Margin += b.Margin
                    p.TrueMargin += b.TrueMargin
                    p.Days += b.Days
                    ' Shift is matched case-insensitively. A shift name not listed adds to no
                    ' shift column, so the shift columns can total less than Days. A Nothing Shift
                    ' or Sector throws here; the Catch then shows the error and skips every
                    ' consultant not yet processed.
                    Select Case b.Shift.ToLower
                        Case "daily"
                            p.Daily += b.Days
                            dailyTotal += b.Days
                        Case "supply cover"
                            p.Cover += b.Days
                            coverTotal += b.Days
                        Case "afternoon only", "morning only"
                            p.AMPM += b.Days
                            ampmTotal += b.Days
                        Case "paid trial"
                            p.Paid += b.Days
                            paidTotal += b.Days
                        Case "free trial"
                            p.Free += b.Days
                            freeTotal += b.Days
                        Case "perm equivalent days"
                            p.PermEquiv += b.Days
                            permEqTotal += b.Days
                    End Select
                    Select Case b.Sector.ToLower
                        Case "primary"
                            p.Primary += b.Days
                            primarySectorTotal += b.Days
                        Case "secondary"
                            p.Secondary += b.Days
                            secondarySectorTotal += b.Days
                        Case "sen"
                            p.SEN += b.Days
                            senSectorTotal += b.Days
                        ' Any unmatched sector, including blank, counts as Other, so the four
                        ' sector columns always add up to the consultant's Days.
                        Case Else
                            p.Other += b.Days
                            otherSectorTotal += b.Days
                    End Select
                    marginsCount += 1
                    totalDays += b.Days
                    p.RecordsCount += 1
                Next
                ' The guard prevents a division by zero for consultants whose bookings total zero
                ' days.
                If marginsCount > 0 And p.Days > 0 Then
                    p.Margin = p.MarginAverage / p.Days
                    p.TrueMargin = p.TrueMarginAverage / p.Days
                    ' Example: 5 days with a true margin of 70 gives (5/35)×70 = 10 adjusted days.
                    p.MADays = (p.Days / 35) * p.TrueMargin
                    marginAdjustedAverage += p.MADays
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Starts from the object returned by DataModel1.GetTotals and overwrites its labels and day
    ''' counts with the totals that SetPerformance accumulated; any other fields keep the values
    ''' GetTotals set. It is added last, so it is the final row until the user sorts.
    ''' </summary>
    Private Sub CreateTotalDays(ByRef DataModel1 As TSDataModel)
        Dim sp As PerformanceObj = DataModel1.GetTotals
        sp.Team = "Total/Averages"
        sp.Consultant = ""
        sp.Days = totalDays
        sp.MADays = marginAdjustedAverage
        sp.Daily = dailyTotal
        sp.Cover = coverTotal
        sp.AMPM = ampmTotal
        sp.Paid = paidTotal
        sp.Free = freeTotal
        sp.PermEquiv = permEqTotal
        sp.Primary = primarySectorTotal
        sp.Secondary = secondarySectorTotal
        sp.SEN = senSectorTotal
        sp.Other = otherSectorTotal
        performanceList.Add(sp)
    End Sub
    ''' <summary>
    ''' Steps must run in this order: the model needs its range and team before GetData,
    ''' SetPerformance needs the rows from CreatePerformanceObjects, CreateTotalDays needs the
    ''' totals SetPerformance builds, and SetCols needs the columns that only exist once DataSource
    ''' is set.
    ''' </summary>
    Public Sub Run(st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)
        performanceList.Clear()
        marginTotal = 0
        trueMarginTotal = 0
        ' marginAdjustedAverage is not reset here because SetPerformance resets it itself.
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
        ' Fills BookingsList for the range and team set above before any step reads it.
        DataModel1.GetData(0, 0)
        CreatePerformanceObjects(DataModel1)
        SetPerformance(DataModel1)
        CreateTotalDays(DataModel1)
        ' Binding a DataTable instead of the BindingList lets the grid's Automatic column sorting
        ' work, because a plain BindingList does not support sorting.
        Me.DataGridView1.DataSource = ToDataTable(performanceList)
        SetCols()
    End Sub
    Public Sub SelectAll()
        DataGridView1.SelectAll()
    End Sub
    ''' <summary>
    ''' GetClipboardContent returns Nothing when no cells are selected, so the method then exits
    ''' without touching the clipboard or showing a message.
    ''' </summary>
    Public Sub CopyToClipboard()
        Dim content As DataObject = DataGridView1.GetClipboardContent()
        If content Is Nothing Then Return
        Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
        MessageBox.Show("Selected data copied to Clipboard - paste into Excel")
    End Sub
    ''' <summary>
    ''' Makes one column for each property of T, in TypeDescriptor order. Nullable property types
    ''' are unwrapped to their underlying type because DataTable columns cannot be Nullable. The
    ''' method is Shared and generic, so it works for any list type, not only PerformanceObj.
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
                ' A property value of Nothing is stored as DBNull.Value, which is what DataRow
                ' uses for a missing value.
                row(prop.Name) = If((prop.GetValue(item)), DBNull.Value)
            Next
            table.Rows.Add(row)
        Next
        Return table
    End Function
End Class
