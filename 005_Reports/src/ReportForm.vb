' Counts log entries for a chosen day, week or month and shows them as a paged bar chart beside a
' grid of the matching LogItems rows. Load fills the log-type, consultant and bars-per-page combos
' and creates dtGraph, and the Charting object is built over that same table, so Button1_Activate
' only has to clear and refill dtGraph and then call Chart. Checkboxes 1 and 2 stand for "all
' consultants" and "all log types", and checkboxes 3 to 5 pick the period; combo selections and
' checkbox handlers keep each pair consistent. Clicking a bar filters the grid to that bar's
' ShortUser, and double-clicking a grid row opens its log item. A run for one consultant's Sales
' Calls switches the grid to a list of companies, and the print button then prints that list
' instead of the chart.
Imports vbReport
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Collections.Generic
Imports Divelements.SandRibbon

Public Class ReportForm
    Inherits Divelements.SandRibbon.RibbonForm

    ''' <summary>
    ''' Declared as Object, so GetDataset is called late-bound; its dataset is where a log row is
    ''' merged before a log item opens.
    ''' </summary>
    Private Datasource As Object
    Private dsData As DataSet
    Private BindingSource1 As BindingSource
    Private dtGraph As DataTable
    Private chart As Charting
    ''' <summary>
    ''' Maps each full UserName to its ShortUser. The queries filter on ShortUser, while the combo
    ''' and the printouts show UserName. Add throws on a repeated UserName, which would abort Load.
    ''' </summary>
    Private users As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps each log type name to the icon number in the same position of icons, e.g. "Meetings" to
    ''' 13; every query filters LogItems.Icon with this number.
    ''' </summary>
    Private logEntries As New Dictionary(Of String, Integer)
    Private dtResults As DataTable = Nothing
    ''' <summary>
    ''' logTypes and icons are parallel arrays and must stay the same length and order. Case 3 also
    ''' cuts each name to six characters, so every name needs at least six.
    ''' </summary>
    Private logTypes() As String = New String() {"Log Notes", "Phone Calls", "Meetings", "Sales Calls"}
    Private icons() As Integer = New Integer() {1, 2, 13, 14}
    ''' <summary>
    ''' The choices offered in ComboBox4; the chosen text is turned into chart.BarsCount with CInt.
    ''' </summary>
    Private barsInChart() As Integer = New Integer() {5, 10, 20, 30, 40, 50}
    ''' <summary>
    ''' Holds the Tag of the last log type button activated (0 to 3, or -1 for all types); cases 1
    ''' and 2 use it as the bar colour.
    ''' </summary>
    Private logTypeIndex As Integer
    ''' <summary>
    ''' Upper page bound for the Next button. It is set to 100 before each chart is drawn and
    ''' lowered by the LastPage event.
    ''' </summary>
    Private pageCount As Integer
    ''' <summary>
    ''' Anchor date for every period; the calendar changes it and Button1_Activate derives startDate
    ''' and endDate from it.
    ''' </summary>
    Private selectedDate As Date = Today
    ''' <summary>
    ''' startDate and endDate keep the last run's period, and PrintSalesCalls reads them for its
    ''' footer.
    ''' </summary>
    Private startDate As Date
    Private endDate As Date
    Private salesCallsUser As String
    ''' <summary>
    ''' While the grid is bound to this view, Button2 prints it instead of the chart. Each new run
    ''' disposes it.
    ''' </summary>
    Private dvSalesCalls As DataView
    ''' <summary>
    ''' A format template: {0} is a ShortUser, {1} the start date and {2} the end date, both as
    ''' yyyy-MM-dd. It lists Type 7 log rows whose ItemId joins to a company and whose icon is 14,
    ''' the Sales Calls entry of icons.
    ''' </summary>
    Private companySalesCalls As String = "SELECT LogItems.LogDate, Companies.CompanyName, LogItems.Subject FROM Companies INNER JOIN LogItems ON LogItems.ItemId = Companies.CompanyId WHERE (LogItems.Type = 7) AND (LogItems.Icon = 14) AND (LogItems.ShortUser = '{0}') AND (LogItems.LogDate >= '{1} 00:00') AND (LogItems.LogDate <= '{2} 23:59')"

    ''' <summary>
    ''' chart is only assigned at the end of Load, so the guard covers a close before that point.
    ''' </summary>
    Private Sub ReportForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If chart IsNot Nothing Then chart.CloseCharting()
    End Sub

    ''' <summary>
    ''' The order matters here: CreateTable must run before Charting is constructed, because the
    ''' chart keeps the dtGraph it is given.
    ''' </summary>
    Private Sub ReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        BindingSource1 = New BindingSource()
        CreateTable()
        Datasource = RSObjectModel.Application.Factory.GetDataObject()
        RSObjectModel.Application.ActiveDocument.DataObject = Datasource
        dsData = Datasource.GetDataset()
        Style(RSObjectModel.Application.UIStyle)
        AddHandler RSObjectModel.Application.OnSetStyle, AddressOf OnUIStyleSelected
        Me.selectedDate = Today.Date

#Region "Combos"
        'Combos Setup
        'First the Log Notes ComboBox2
        Dim index As Integer = 0
        ' Each button's Tag holds its index in logTypes for OnLogTypeSelected. logEntries is
        ' filled in the same pass, so name and icon share that index.
        For Each Entry As String In logTypes
            Dim cbg As GalleryButton = New GalleryButton(Entry)
            cbg.Tag = index
            cbg.MinimumSize = New Size(17, 13)
            cbg.Padding = New WidgetEdges(2, 2, 2, 2)
            AddHandler cbg.Activate, AddressOf OnLogTypeSelected
            ComboBox2.Items.Add(cbg)
            logEntries.Add(Entry, icons(index))
            index += 1
        Next Entry
        ' Tag -1 marks the "all" entry; ComboBox2_SelectedItemChanged ticks CheckBox2 when it is
        ' chosen.
        Dim galleryButton3 As GalleryButton = New GalleryButton("All Log Types")
        galleryButton3.Tag = -1
        galleryButton3.MinimumSize = New Size(17, 13)
        galleryButton3.Padding = New WidgetEdges(2, 2, 2, 2)
        AddHandler galleryButton3.Activate, AddressOf OnLogTypeSelected
        ComboBox2.Items.Add(galleryButton3)

        'Now the Consultants ComboBox1
        Dim dvUsers As DataView = New DataView(RSObjectModel.Application.CustomTables.Tables("Users"))
        ' Sorting makes the consultant buttons appear alphabetically by username.
        dvUsers.Sort = "Username ASC"
        For Each Row As DataRowView In dvUsers
            users.Add(Row("UserName").ToString, Row("ShortUser").ToString)
            Dim galleryButton1 As GalleryButton = New GalleryButton(Row("Username").ToString)
            ' Any Tag other than -1 unticks CheckBox1 when the button is chosen, so every real
            ' consultant gets 0.
            galleryButton1.Tag = 0
            galleryButton1.MinimumSize = New Size(17, 13)
            galleryButton1.Padding = New WidgetEdges(2, 2, 2, 2)
            ComboBox1.Items.Add(galleryButton1)
        Next
        dvUsers.Dispose()
        Dim galleryButton2 As GalleryButton = New GalleryButton("All Consultants")
        ' Tag -1 makes ComboBox1_SelectedItemChanged tick CheckBox1.
        galleryButton2.Tag = -1
        galleryButton2.MinimumSize = New Size(17, 13)
        galleryButton2.Padding = New WidgetEdges(2, 2, 2, 2)
        ComboBox1.Items.Add(galleryButton2)

        'Bars per Chart combo
        For i As Integer = 0 To barsInChart.Length - 1
            Dim galleryButton As GalleryButton = New GalleryButton(barsInChart(i).ToString())
            galleryButton.MinimumSize = New Size(17, 13)
            galleryButton.Padding = New WidgetEdges(2, 2, 2, 2)
            ComboBox4.Items.Add(galleryButton)
        Next
        ' Twenty bars per page unless the user picks another value; Button1_Activate reads this
        ' each run.
        ComboBox4.Value = "20"
#End Region
        SplitContainer1.SplitterDistance = 450
        ' The chart works on this dtGraph instance, which is never replaced afterwards. Clearing
        ' or adding rows to it changes what the next Chart call draws.
        chart = New Charting(Me.PictureBox1, Me.dtGraph)
        ' The chart raises LastPage with its final page number, which then caps the Next button.
        AddHandler chart.LastPage, AddressOf OnLastPage
    End Sub

    Private Sub OnLogTypeSelected(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag is read late-bound from the activated button: 0 to 3 for a log type, or -1 for "All
        ' Log Types".
        logTypeIndex = sender.tag
    End Sub

    Private Sub OnUIStyleSelected(ByVal source As Object, ByVal e As RSObjectModel.StringArgs)
        Style(e.Data)
    End Sub

    ''' <summary>
    ''' A style name that starts with "O" gets the blue scheme and InactiveCaptionText panels; any
    ''' other name gets the black scheme and ControlLight. It runs at load and on every OnSetStyle
    ''' event.
    ''' </summary>
    Private Sub Style(ByVal Style As String)
        If Style.StartsWith("O") Then
            SplitContainer1.Panel1.BackColor = SystemColors.InactiveCaptionText
            SplitContainer1.Panel2.BackColor = SystemColors.InactiveCaptionText
            SplitContainer1.BackColor = SystemColors.InactiveCaptionText
            Me.RibbonManager1.Renderer.ColorScheme = Rendering.Office2007ColorScheme.Blue
        Else
            SplitContainer1.Panel1.BackColor = SystemColors.ControlLight
            SplitContainer1.Panel2.BackColor = SystemColors.ControlLight
            SplitContainer1.BackColor = SystemColors.ControlLight
            Me.RibbonManager1.Renderer.ColorScheme = Rendering.Office2007ColorScheme.Black
        End If
    End Sub

    ''' <summary>
    ''' Builds a report from the two "all" checkboxes and one period. Case 1 is one consultant and
    ''' one type, 2 is all consultants and one type, 3 is one consultant and all types, and 4 is
    ''' everything. Each case queries LogItems for the period, adds one dtGraph row per bar, then
    ''' binds the raw rows to the grid and draws the chart.
    ''' </summary>
    Private Sub Button1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Activate
        Dim strTitle As String
        Dim chartIndex As Integer
        Dim strResults As String
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.MonthCalendar1.Visible = False
            ' Old bars are cleared before any early return, so a cancelled run never leaves stale
            ' bars behind.
            dtGraph.Clear()
            If dvSalesCalls IsNot Nothing Then dvSalesCalls.Dispose()
            ' Choosing "All Consultants" also ticks the box through CheckBox1_CheckedChanged,
            ' which clears the combo. This line covers the case where the text is set without the
            ' box.
            If ComboBox1.Value = "All Consultants" And Me.CheckBox1.Checked = False Then Me.CheckBox1.Checked = True
            chartIndex = 0
            ' With a box unticked and its combo empty, nothing is queried. Return still passes
            ' through Finally, so the cursor is restored.
            If Me.CheckBox1.Checked = False And ComboBox1.Value.ToString = "" Then Return
            If Me.CheckBox2.Checked = False And ComboBox2.Value.ToString = "" Then Return
            ' Each of the four checkbox combinations sets exactly one index, so the following test
            ' only ever stops on an unexpected state.
            If Me.CheckBox1.Checked = False And Me.CheckBox2.Checked = False Then chartIndex = 1
            If Me.CheckBox1.Checked = True And Me.CheckBox2.Checked = False Then chartIndex = 2
            If Me.CheckBox1.Checked = False And Me.CheckBox2.Checked = True Then chartIndex = 3
            If Me.CheckBox1.Checked = True And Me.CheckBox2.Checked = True Then chartIndex = 4
            If chartIndex = 0 Then Exit Sub
            'decide which time period is ticked
            strResults = ""
            ' If several period boxes were ticked, Daily wins over Weekly, and Weekly over
            ' Monthly. The CheckedChanged handlers normally keep only one ticked.
            If Me.CheckBox5.Checked Then
                strResults = "daily"
            ElseIf Me.CheckBox3.Checked Then
                strResults = "weekly"
            ElseIf Me.CheckBox4.Checked Then
                strResults = "monthly"
            Else
                MessageBox.Show("Please tick Daily, Weekly or Monthly")
                Exit Sub 'jump used as a stop so query is not set off without period
            End If
            'incorporate date selection
            If strResults = "daily" Then
                ' A daily period starts and ends on the same date; the queries widen it to 00:00
                ' through 23:59.
                Me.startDate = Me.selectedDate
                Me.endDate = Me.startDate
            ElseIf strResults = "monthly" Then
                ' The strings are built year first, as "year-month-1" and "year-month-lastday",
                ' which parse alike under every culture. For a 30-day month the range runs from
                ' day 1 to day 30.
                Me.startDate = Date.Parse(String.Format("{1}-{0}-1", Me.selectedDate.Month.ToString, Me.selectedDate.Year.ToString))
                ' DaysInMonth accounts for leap years, so a leap-year February ends on the 29th.
                Dim daysInMonth As Integer = System.DateTime.DaysInMonth(selectedDate.Year, selectedDate.Month)
                Me.endDate = Date.Parse(String.Format("{2}-{1}-{0}", daysInMonth.ToString, Me.selectedDate.Month.ToString, Me.selectedDate.Year.ToString))
            Else 'assumes that weekly is clicked
                Dim startWeek As Integer
                ' The week runs Monday to Sunday. For a Thursday the offset is -3, which gives
                ' that week's Monday; adding 6 days then gives the Sunday.
                Select Case selectedDate.DayOfWeek
                    Case DayOfWeek.Monday
                        startWeek = 0
                    Case DayOfWeek.Tuesday
                        startWeek = -1
                    Case DayOfWeek.Wednesday
                        startWeek = -2
                    Case DayOfWeek.Thursday
                        startWeek = -3
                    Case DayOfWeek.Friday
                        startWeek = -4
                    Case DayOfWeek.Saturday
                        startWeek = -5
                    Case DayOfWeek.Sunday
                        startWeek = -6
                End Select
                Me.startDate = selectedDate.AddDays(startWeek)
                Me.endDate = startDate.AddDays(6)
            End If

            strTitle = ""
            Select Case chartIndex

                Case 1
                    If ComboBox1.Value.ToString = "" And ComboBox2.Value.ToString = "" Then Exit Sub
                    ' Only the count matters here: one bar whose Value is the number of rows. The
                    ' quotes in ShortUser are doubled for the SQL literal. An unknown combo text
                    ' makes the dictionary lookup throw, and the Catch below reports it.
                    strResults = String.Format("Select * From LogItems Where (Type > 4 AND ShortUser = '{0}' AND Icon= '{1}' AND LogDate>='{2}T00:00:00' AND LogDate<='{3}T23:59:00')",
                                                users(ComboBox1.Value.ToString).Replace("'", "''"), logEntries(ComboBox2.Value.ToString).ToString, startDate.ToString("yyyy-MM-dd"),
                                                endDate.ToString("yyyy-MM-dd"))
                    dtResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strResults)
                    If dtResults.Rows.Count > 0 Then
                        Dim row As DataRow = dtGraph.NewRow
                        ' Label and ShortUser hold the short name, while Username and PrintCol1
                        ' hold the full name shown in status and print.
                        row("ShortUser") = users(ComboBox1.Value.ToString)
                        row("Function") = logEntries(ComboBox2.Value.ToString)
                        row("StartDate") = startDate
                        row("EndDate") = endDate
                        row("Label") = users(ComboBox1.Value.ToString)
                        row("Value") = dtResults.Rows.Count
                        row("Description") = ComboBox2.Value.ToString
                        row("AddToIndex") = False
                        row("BarColourIndex") = logTypeIndex
                        row("Username") = ComboBox1.Value.ToString
                        row("PrintCol1") = ComboBox1.Value.ToString
                        dtGraph.Rows.Add(row)
                        strTitle = "Log Entries - " & ComboBox2.Value.ToString
                    End If
                Case 2
                    If ComboBox2.Value.ToString = "" Then Exit Sub
                    ' A single query covers every consultant; the rows are then counted per user
                    ' in memory. A user with no rows gets no bar.
                    strResults = String.Format("Select * From LogItems Where (Type>4 AND Icon= '{0}' AND LogDate>='{1}T00:00:00' AND LogDate<='{2}T23:59:00')",
                              logEntries(ComboBox2.Value.ToString).ToString, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
                    dtResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strResults)
                    If dtResults.Rows.Count > 0 Then
                        Dim dvSearch As DataView = New DataView(dtResults)
                        For Each user As KeyValuePair(Of String, String) In users
                            ' Reusing one view and changing RowFilter recounts without querying
                            ' again; dvSearch.Count is that user's total.
                            dvSearch.RowFilter = String.Format("ShortUser = '{0}'", user.Value)
                            If dvSearch.Count > 0 Then
                                Dim row As DataRow = dtGraph.NewRow
                                row("ShortUser") = user.Value
                                row("Username") = user.Key
                                row("Function") = logEntries(ComboBox2.Value.ToString)
                                row("StartDate") = startDate
                                row("EndDate") = endDate
                                row("Label") = user.Value
                                row("Value") = dvSearch.Count
                                row("Description") = ComboBox2.Value.ToString
                                row("AddToIndex") = False
                                row("BarColourIndex") = logTypeIndex
                                row("PrintCol1") = user.Key
                                dtGraph.Rows.Add(row)
                            End If
                        Next
                        dvSearch.Dispose()
                        strTitle = "Log Entries - " & ComboBox2.Value.ToString
                    End If

                Case 3
                    If ComboBox1.Value.ToString = "" Then Exit Sub
                    ' This case queries one consultant across all types, then counts each icon in
                    ' turn. A type with no rows is skipped, so the bars can be fewer than four.
                    strResults = String.Format("Select * From LogItems Where (Type>4 AND ShortUser = '{0}' AND LogDate>='{1}T00:00:00' AND LogDate<='{2}T23:59:00')",
                               users(ComboBox1.Value.ToString).Replace("'", "''"), startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
                    dtResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strResults)
                    If dtResults.Rows.Count > 0 Then
                        Dim dvSearch As DataView = New DataView(dtResults)
                        For i As Integer = 0 To icons.Length - 1
                            dvSearch.RowFilter = String.Format("Icon = '{0}'", icons(i))
                            If dvSearch.Count > 0 Then
                                Dim row As DataRow = dtGraph.NewRow
                                ' Function takes the icon from the first matching row, which
                                ' equals icons(i) because of the filter.
                                row("ShortUser") = dvSearch(0)("ShortUser")
                                row("Username") = ComboBox1.Value.ToString
                                row("Function") = dvSearch(0)("Icon")
                                row("StartDate") = startDate
                                row("EndDate") = endDate
                                ' The label is cut to six characters plus "..", so "Phone Calls"
                                ' becomes "Phone .." and "Log Notes" becomes "Log No..".
                                row("Label") = logTypes(i).Substring(0, 6) & ".."
                                row("Value") = dvSearch.Count
                                row("Description") = ""
                                row("AddToIndex") = False
                                row("BarColourIndex") = i  'array of colours must follow order of typenames
                                row("PrintCol1") = logTypes(i)
                                dtGraph.Rows.Add(row)
                            End If
                        Next
                        strTitle = "All Log Entries for " & ComboBox1.Value.ToString
                        dvSearch.Dispose()
                    End If

                Case 4
                    ' Only the period limits this query, and users decides which ShortUsers become
                    ' bars. Rows from a ShortUser missing from users are counted in no bar but
                    ' still appear in the grid.
                    strResults = String.Format("Select * From LogItems Where (Type>4 AND LogDate>='{0}T00:00:00' AND LogDate<='{1}T23:59:00')",
                                startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
                    dtResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(strResults)
                    If dtResults.Rows.Count > 0 Then
                        Dim dvSearch As DataView = New DataView(dtResults)
                        For Each user As KeyValuePair(Of String, String) In users
                            dvSearch.RowFilter = String.Format("ShortUser = '{0}'", user.Value)
                            If dvSearch.Count > 0 Then
                                Dim row As DataRow = dtGraph.NewRow
                                row("ShortUser") = user.Value
                                row("Username") = user.Key
                                ' Every bar of this case gets the same Function and colour index,
                                ' since no single log type applies.
                                row("Function") = 10
                                row("StartDate") = startDate
                                row("EndDate") = endDate
                                row("Label") = user.Value
                                row("Value") = dvSearch.Count
                                row("Description") = ""
                                row("AddToIndex") = False
                                row("BarColourIndex") = 12
                                row("PrintCol1") = user.Key
                                dtGraph.Rows.Add(row)
                            End If
                        Next
                        dvSearch.Dispose()
                        strTitle = "All Log Entries for all Consultants"
                    End If

            End Select
            ' The grid shows the raw query rows through BindingSource1, which the bar click
            ' filters and the double-click reads. Each named column must exist in LogItems; a
            ' missing one throws and is reported as a chart error.
            BindingSource1.DataSource = dtResults
            With DataGridView1
                .DataSource = BindingSource1
                .Columns("LogItemId").Visible = False
                .Columns("ItemId").Visible = False
                .Columns("HasLogData").Visible = False
                .Columns("Type").Visible = False
                .Columns("ShortUser").DisplayIndex = 0
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .Columns("LogDate").Width = 75
                .Columns("ShortUser").Width = 60
                .Columns("Icon").Visible = False
                .Columns("UserId").Visible = False
                .Columns("Tag").Visible = False
                .Columns("Highlight").Visible = False
                .Columns("CompanyId").Visible = False
                .ClearSelection()
            End With
            ' One consultant's Sales Calls list the companies called, the report that Print prints.
            If chartIndex = 1 AndAlso logEntries(ComboBox2.Value.ToString) = 14 Then
                salesCallsUser = ComboBox1.Value.ToString
                ' The dates fill the template in the same yyyy-MM-dd form as the other queries,
                ' and the ShortUser has its quotes doubled.
                dvSalesCalls = New DataView(RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(companySalesCalls, users(salesCallsUser).Replace("'", "''"), startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))))
                DataGridView1.DataSource = dvSalesCalls
            End If
            DataGridView1.Refresh()
            If dtGraph.Rows.Count > 0 Then
                ' 100 serves as a provisional ceiling; drawing the chart raises LastPage, which
                ' replaces it with the real last page.
                pageCount = 100
                chart.BarsCount = CInt(ComboBox4.Value)
                'functions depend on LastPage event handler to ensure that charting module knows which is the last page
                chart.Title = strTitle
                chart.Chart()
                Me.Invalidate()
                Me.Update()
            Else
                ' An empty result clears the chart instead of leaving the previous run's bars.
                chart.Clear()
            End If
        Catch ex As Exception
            ' Any failure is shown with its full text, for example an unknown combo text, a
            ' missing grid column or a failed query. The chart is then cleared.
            MessageBox.Show("Chart error " & ex.ToString)
            chart.Clear()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Receives the final page number from the chart, so Button5 stops there.
    ''' </summary>
    Private Sub OnLastPage(ByVal pg As Integer)
        'Set the global variable
        pageCount = pg
    End Sub

    ''' <summary>
    ''' A new bar count changes how many pages there are, so the view returns to page 1 and the
    ''' ceiling is reset until LastPage reports again.
    ''' </summary>
    Private Sub ComboBox4_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedItemChanged
        chart.BarsCount = CInt(ComboBox4.Value)
        pageCount = 100
        chart.Page = 1
        chart.Chart()
        Me.Invalidate()
        Me.Update()
    End Sub

    Private Sub Button2_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Activate
        ' A DataView is compared by reference here, so the company list is printed only while the
        ' grid still shows the current dvSalesCalls.
        If DataGridView1.DataSource IsNot Nothing AndAlso DataGridView1.DataSource.Equals(dvSalesCalls) Then
            PrintSalesCalls()
        Else
            'Print chart report
            If chart IsNot Nothing Then chart.PrintChart()
        End If

    End Sub


    ''' <summary>
    ''' SelectedItem.Tag is read late-bound. Ticking the box also clears ComboBox1.Value through
    ''' CheckBox1_CheckedChanged, so choosing "All Consultants" ends with a ticked box and an empty
    ''' combo.
    ''' </summary>
    Private Sub ComboBox1_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedItemChanged
        If ComboBox1.SelectedItem.Tag = -1 Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If
    End Sub

    Private Sub ComboBox2_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedItemChanged
        If ComboBox2.SelectedItem.Tag = -1 Then
            CheckBox2.Checked = True
        Else
            CheckBox2.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Ticking the box empties the combo so both never name a target; unticking leaves the combo as
    ''' it is.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ComboBox1.Value = ""
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            ComboBox2.Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Redraws the current chart image without rebuilding the bars.
    ''' </summary>
    Private Sub Button3_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Activate
        chart.RepaintGraphic()
    End Sub

    ''' <summary>
    ''' Previous stops at page 1.
    ''' </summary>
    Private Sub Button4_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Activate
        If chart.Page > 1 Then
            chart.Page -= 1
            chart.Chart()
            Me.Invalidate()
            Me.Update()
        End If
    End Sub

    ''' <summary>
    ''' Next stops once the page equals pageCount. Until LastPage has reported, that ceiling is the
    ''' provisional 100.
    ''' </summary>
    Private Sub Button5_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Activate
        If chart.Page <> pageCount Then
            chart.Page += 1
            chart.Chart()
            Me.Invalidate()
            Me.Update()
        End If
    End Sub

    ''' <summary>
    ''' Prints the current sales call list as a landscape report in a maximised preview. The title
    ''' comes from salesCallsUser, and the footer shows the last run's period. The report is
    ''' disposed after the modal preview closes, and any exception only shows a generic message.
    ''' </summary>
    Private Sub PrintSalesCalls()
        Try
            Dim rptTC As ReportDocument = New ReportDocument


            With rptTC
                .DefaultPageSettings.Landscape = True
                .SubTitleRight = Today.ToShortDateString
                .FooterLeft = "Report Period " & startDate & "  To  " & endDate
                .Font = New Font("Ariel", 10)
                .SubTitleLeft = ""
                .AutoDiscover = False
                .DataSource = dvSalesCalls
                rptTC.Title = "Sales Calls by " & salesCallsUser
                With rptTC
                    .Columns.Add("Date", "LogDate", 0)
                    .Columns.Add("Company", "CompanyName", 150)
                    .Columns.Add("Subject", 350)
                End With

                Dim ppvwPreview As PrintPreviewDialog = New PrintPreviewDialog
                ppvwPreview.Document = rptTC
                ppvwPreview.WindowState = FormWindowState.Maximized
                ppvwPreview.ShowDialog()
                rptTC.Dispose()
            End With
        Catch
            MessageBox.Show("Error in printing")
        End Try
    End Sub

    ''' <summary>
    ''' Defines the columns of one chart bar. Button1_Activate fills all but ScaledValue, PageNo, X1
    ''' and X2, which this form never sets; PictureBox1_MouseDown reads X1 and X2 to find the
    ''' clicked bar.
    ''' </summary>
    Private Sub CreateTable()
        dtGraph = New DataTable()
        Dim column As DataColumn = New DataColumn()
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "ShortUser"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "Username"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "PrintCol1"
        dtGraph.Columns.Add(column)

        column = New DataColumn()
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Function"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.DateTime")
        column.ColumnName = "StartDate"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.DateTime")
        column.ColumnName = "EndDate"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "Label"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "Value"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Single")
        column.ColumnName = "ScaledValue"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Boolean")
        column.ColumnName = "AddToIndex"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.String")
        column.ColumnName = "Description"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "BarColourIndex"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Int32")
        column.ColumnName = "PageNo"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Single")
        column.ColumnName = "X1"
        dtGraph.Columns.Add(column)
        column = New DataColumn()
        column.DataType = Type.GetType("System.Single")
        column.ColumnName = "X2"
        dtGraph.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Checkboxes 3, 4 and 5 act as a radio group: ticking one unticks the other two. Unticking all
    ''' three is still possible, and Button1 then asks for a period.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            Me.CheckBox4.Checked = False
            Me.CheckBox5.Checked = False
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked Then
            Me.CheckBox3.Checked = False
            Me.CheckBox5.Checked = False
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked Then
            Me.CheckBox3.Checked = False
            Me.CheckBox4.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Finds the first bar whose X1 to X2 range holds the click's X. It shows that bar's Username
    ''' in the status bar and filters the grid's LogItems rows to its ShortUser.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim row As DataRow
        'locate the user
        If dtGraph.Rows.Count = 0 Then Exit Sub
        ' Any exception during the search is swallowed, so a click that cannot be matched leaves
        ' the grid unchanged.
        Try
            For Each row In dtGraph.Rows
                If (e.X >= row("X1")) And (e.X <= row("X2")) Then
                    RSObjectModel.Application.ShowStatus(Me, CStr(row("Username")))
                    BindingSource1.Filter = String.Format("ShortUser ='{0}'", row("ShortUser").ToString)
                    Exit Sub
                End If
            Next row
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The chart is redrawn on every paint of the picture box, not only on explicit requests.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        'repaints chart on close of print preview dialog
        chart.RepaintGraphic()
    End Sub

    ''' <summary>
    ''' The chart is redrawn once a resize finishes, so it fits the new size.
    ''' </summary>
    Private Sub ReportForm_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        chart.RepaintGraphic()
    End Sub

    Private Sub Button6_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Activate
        ' Toggles the calendar; each report run hides it again.
        MonthCalendar1.Visible = Not MonthCalendar1.Visible
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        ' e.Start is the first day of the picked range, so dragging across several days uses only
        ' the first.
        Me.selectedDate = e.Start
        RSObjectModel.Application.ShowStatus(Me, "Selected Date " & Me.selectedDate.ToString("dd MM yyyy"))
    End Sub

    ''' <summary>
    ''' Opens the log item behind the current grid row. Type decides where the display name comes
    ''' from: 5 reads a contact's DisplayName, 6 gives "Company / JobTitle" from Vacancies, and 7
    ''' reads a CompanyName; any other type leaves it empty.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.DoubleClick
        Dim logItemId As String
        Dim displayname As String
        Dim companyname As String
        Dim item As Object = Nothing
        Dim dtLog As DataTable

        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        ' The id comes from BindingSource1.Current, the LogItems row under the binding, not from
        ' the selected grid row.
        logItemId = BindingSource1.Current("LogItemId").ToString
        displayname = ""
        companyname = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            Select Case BindingSource1.Current("Type").ToString
                Case 5
                    displayname = RSObjectModel.Application.DataService.DataServer.GetItem("Contacts", BindingSource1.Current("ItemId").ToString, "DisplayName")
                Case 6
                    companyname = RSObjectModel.Application.DataService.DataServer.GetItem("Vacancies", BindingSource1.Current("ItemId").ToString, "Company")
                    displayname = RSObjectModel.Application.DataService.DataServer.GetItem("Vacancies", BindingSource1.Current("ItemId").ToString, "JobTitle")
                    displayname = companyname & " / " & displayname
                Case 7
                    displayname = RSObjectModel.Application.DataService.DataServer.GetItem("Companies", BindingSource1.Current("ItemId").ToString, "CompanyName")
            End Select
            ' The row is read again by id, with quotes doubled, so the dialog gets current data
            ' rather than the grid's copy.
            dtLog = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select * from LogItems Where LogItemId='{0}'", logItemId.Replace("'", "''")))
            If dtLog.Rows.Count = 0 Then
                MsgBox("Can't find log")
                Exit Sub
            End If
            ' The table is named LogItems to match the target table before the merge into the
            ' shared dataset.
            dtLog.TableName = "LogItems"
            dsData.Tables("LogItems").Merge(dtLog)
            dtLog.Dispose()
            ' The item is used late-bound; any exception from the lookup to the dialog shows the
            ' update message, and Finally disposes the item if one was created.
            item = RSObjectModel.Application.Factory.GetLogItem2(logItemId, False, displayname)
            item.showdialog()
        Catch ex As Exception
            MessageBox.Show("You need to update your RS Client program to be able to open a log")
        Finally
            Cursor.Current = Cursors.Default
            If item IsNot Nothing Then item.dispose()
        End Try
    End Sub
End Class
