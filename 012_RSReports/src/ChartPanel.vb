' Draws a paged bar chart onto PictureBox1 from its own DataTable and reacts to ObjectModel events
' only when they concern this panel's chart number. The table is exposed through ChartData, and
' nothing in this class adds rows to it. Chart runs DataScan to number the pages and find the
' current page's minimum and maximum, then ScaleData to turn each Value into a pixel height, and
' then draws the frame, bars, legend, labels and user list. Graphics is created lazily by
' ShowChart or OnShowChart and must exist before Chart, Clear or CloseCharting run. Bar X
' positions are written back to the table so that a mouse click can be matched to a bar for a
' tooltip.
Imports RSObjectModel

Public Class ChartPanel
    Private Graphics As System.Drawing.Graphics
    Private chartNo As Integer
    'Data Table to store values
    Private dtGraph As DataTable  'Graph Data Source
    ''' <summary>
    ''' LowValue seeds the running minimum and HighValue seeds the running maximum in DataScan, so
    ''' any real value replaces them; if a page has no rows they stay at 100000 and -1.
    ''' </summary>
    Private Const LowValue = 100000  'Highest value in database
    Private Const HighValue = -1    'Lowest Value in database
    Private iHighValue As Integer = HighValue
    Private iLowValue As Integer = LowValue
    Private rScaleFactor As Single 'Converts Values into Screen Coordinates
    Private alFunctions As New ArrayList()
    Private sTitle As String = ""
    Private rLow As Single
    Private rHigh As Single
    Private dateStart As DateTime
    Private dateEnd As DateTime

    Private iWidth As Integer
    Private iHeight As Integer
    Private iOriginX As Integer = 30 'padding in from edge
    Private iOriginY As Integer = 30
    Private iBarWidth As Integer 'Width and gap between bars
    Private iBarGap As Integer
    Private iChartWidth As Integer 'Actual Chart Width and height
    'paging variables
    Private pageNumber As Integer = 1  'Current Page Number
    ''' <summary>
    ''' Changing this through BarsCount also resets the page to 1, because the page numbering
    ''' changes with it.
    ''' </summary>
    Private barsPerPage As Integer = 15 'how many bars per page
    ''' <summary>
    ''' Set by each DataScan; OnScrollRight stops at it and Chart raises LastPage when the current
    ''' page equals it.
    ''' </summary>
    Private highestPageNo As Integer = 1 'Total No of pages
    'tooltip variables
    Private bChart As Boolean = False
    'drawing tools
    Private grBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LawnGreen)
    Private grBrushWhite As New System.Drawing.SolidBrush(System.Drawing.Color.White)
    Private pPen As New System.Drawing.Pen(System.Drawing.Color.GhostWhite, 1)
    'chart data fonts
    Private grfont7 As New System.Drawing.Font("Verdana", 7)
    Private grFont8 As New System.Drawing.Font("Verdana", 8)
    Private grFont8ul As New System.Drawing.Font("Verdana", 8, FontStyle.Underline)
    Private grFont13 As New System.Drawing.Font("Verdana", 13, System.Drawing.FontStyle.Regular)
    'index where to add next item in legend
    Private nextFreeInList As Integer = 0
    'dataview for data source
    Private dvGraph As DataView
    'gradient fill effect
    Private fillBrush As System.Drawing.Drawing2D.LinearGradientBrush
    Dim ObjectModel1 As ObjectModel
    Dim dsData As DataSet
    ''' <summary>
    ''' Raised by Chart when the page just drawn is the highest page.
    ''' </summary>
    Public Event LastPage(ByVal pg As Integer)

    'Bar fill colours
    Dim BarColours() As Color = {Color.Salmon, Color.LightBlue, Color.AliceBlue, Color.MediumAquamarine, _
                        Color.Yellow, Color.Cornsilk, Color.LightSkyBlue, Color.LightCoral, Color.LightGray, _
                        Color.LightCoral, Color.PaleVioletRed, Color.LightGray, Color.Tomato, Color.MediumAquamarine, _
                        Color.LightGoldenrodYellow, Color.Cornsilk, Color.DarkSalmon}


    ''' <summary>
    ''' Each panel keeps its own table and view, named by chart number, and subscribes to the shared
    ''' model's events. The handlers compare ActiveChart or the passed number with chartNo, so only
    ''' the matching panel responds.
    ''' </summary>
    Sub New(ByRef objmod As ObjectModel, ByVal chartNumber As Integer)
        InitializeComponent()
        ObjectModel1 = objmod
        chartNo = chartNumber

        dsData = ObjectModel1.Dataset
        ' The table must exist before the view is built over it on the next line.
        CreateTables()
        dvGraph = New DataView(dtGraph)

        AddHandler ObjectModel1.ShowCalendar, AddressOf OnShowCalendar
        AddHandler ObjectModel1.ShowChart, AddressOf OnShowChart
        AddHandler ObjectModel1.ChartSelect, AddressOf OnChartSelect
        AddHandler ObjectModel1.ClearChartsEvent, AddressOf OnClearCharts
        AddHandler ObjectModel1.ScrollLeft, AddressOf OnScrollLeft
        AddHandler ObjectModel1.ScrollRight, AddressOf OnScrollRight

    End Sub
    Private Sub ChartPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'set background color to something suitable and add handler for size change
        PictureBox1.BackColor = System.Drawing.Color.DimGray
        AddHandler PictureBox1.SizeChanged, AddressOf PictureBox1_SizeChanged
    End Sub
    ''' <summary>
    ''' Defines the chart's schema. Function decides the role of a row: rows above 0 are paged and
    ''' scaled, rows equal to 1 are drawn as bars, and rows equal to 0 are listed as users. PageNo,
    ''' ScaledValue, X1 and X2 are filled in during charting.
    ''' </summary>
    Private Sub CreateTables()
        Dim dtColumn As DataColumn

        dtGraph = New DataTable("ChartData" & chartNo.ToString)
        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Int32")
        dtColumn.ColumnName = "BarIndex"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.String")
        dtColumn.ColumnName = "ShortUser"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.String")
        dtColumn.ColumnName = "Username"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Int32")
        dtColumn.ColumnName = "Function"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.String")
        dtColumn.ColumnName = "BarLabel"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Int32")
        dtColumn.ColumnName = "Value"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Single")
        dtColumn.ColumnName = "ScaledValue"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Boolean")
        dtColumn.ColumnName = "AddToIndex"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.String")
        dtColumn.ColumnName = "Text"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Int32")
        dtColumn.ColumnName = "BarColourIndex"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Int32")
        dtColumn.ColumnName = "PageNo"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Single")
        dtColumn.ColumnName = "X1"
        dtGraph.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        dtColumn.DataType = System.Type.GetType("System.Single")
        dtColumn.ColumnName = "X2"
        dtGraph.Columns.Add(dtColumn)

    End Sub

    ''' <summary>
    ''' Both scroll handlers redraw even when the page does not change. This lets the first or last
    ''' page be redrawn in place.
    ''' </summary>
    Private Sub OnScrollLeft()
        If pageNumber > 1 Then
            pageNumber -= 1
        End If
        Chart()
    End Sub

    Private Sub OnScrollRight()
        If highestPageNo > pageNumber Then
            pageNumber += 1
        End If
        Chart()
    End Sub

    ''' <summary>
    ''' Only the active chart is wiped, and its rows are removed as well as its drawing.
    ''' </summary>
    Private Sub OnClearCharts()
        If ObjectModel1.ActiveChart = chartNo Then
            If Not Graphics Is Nothing Then
                Graphics.Clear(Color.DimGray)
            End If
            If Not dtGraph Is Nothing Then
                dtGraph.Clear()
            End If
        End If

    End Sub
    Private Sub OnChartSelect(ByVal num As Integer)
        If num = chartNo Then
            ObjectModel1.ActiveChartObject = Me
        End If
    End Sub
    ''' <summary>
    ''' The first call captures the picture box size into iWidth and iHeight, which every layout
    ''' calculation in Chart uses. Later calls reuse the same Graphics and only clear it.
    ''' </summary>
    Private Sub OnShowChart()
        If ObjectModel1.ActiveChart = chartNo Then
            If Graphics Is Nothing Then
                Graphics = PictureBox1.CreateGraphics()
                iWidth = PictureBox1.Width
                iHeight = PictureBox1.Height
            Else
                Graphics.Clear(Color.DimGray)
            End If
            Chart()
        End If
    End Sub

    Private Sub OnShowCalendar()
        If ObjectModel1.ActiveChart = chartNo Then
            MonthCalendar1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Disposing and nulling Graphics makes OnShowChart rebuild it with the new width and height.
    ''' It is rebuilt only when this panel is the active chart. The panel then asks the model to
    ''' select and display this chart.
    ''' </summary>
    Private Sub PictureBox1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeChanged
        If Not Graphics Is Nothing Then
            'size has changed so reset graphics variable
            Graphics.Dispose()
            Graphics = Nothing
            'reset each picture box size and redraw
            OnShowChart()
            ObjectModel1.SelectChart(chartNo)
            ObjectModel1.DisplayChart()
        End If

    End Sub

    Public ReadOnly Property ChartData() As DataTable
        Get
            Return dtGraph
        End Get
    End Property
    Public Property BarsCount() As Integer
        Get
            Return barsPerPage
        End Get
        Set(ByVal value As Integer)
            barsPerPage = value
            pageNumber = 1
        End Set
    End Property
    Public Property Page() As Integer
        Get
            Return pageNumber
        End Get
        Set(ByVal value As Integer)
            pageNumber = value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return sTitle
        End Get
        Set(ByVal value As String)
            sTitle = value
        End Set
    End Property
    Public Property StartDate() As DateTime
        Get
            Return dateStart
        End Get
        Set(ByVal value As DateTime)
            dateStart = value
        End Set
    End Property
    Public Property EndDate() As DateTime
        Get
            Return dateEnd
        End Get
        Set(ByVal value As DateTime)
            dateEnd = value
        End Set
    End Property

    Public Sub ShowChart()
        If Graphics Is Nothing Then
            Graphics = PictureBox1.CreateGraphics()
            iWidth = PictureBox1.Width
            iHeight = PictureBox1.Height
        Else
            Graphics.Clear(Color.DimGray)
        End If
        Chart()
    End Sub

    ''' <summary>
    ''' Numbers pages over every row with Function above 0, in view order. For example, with
    ''' barsPerPage 15 and 32 rows, rows 1 to 15 get page 1, rows 16 to 30 get page 2 and rows 31
    ''' and 32 get page 3, so highestPageNo is 3. It then finds the minimum and maximum Value on the
    ''' current page only.
    ''' </summary>
    Private Sub DataScan()

        Dim drow As DataRowView
        Dim count As Integer
        Dim pageno As Integer
        dvGraph.RowFilter = "Function > 0"

        pageno = 0
        count = 0
        For Each drow In dvGraph
            'each page ensure page no is set
            If count = 0 Then
                pageno += 1
            End If
            'set page no
            drow("PageNo") = pageno
            count += 1
            If count = barsPerPage Then
                count = 0
            End If
            ' Commits the edit so the later filtered passes see the new PageNo.
            drow.EndEdit()

        Next drow
        highestPageNo = pageno
        dvGraph.RowFilter = String.Format("Function > 0 AND PageNo={0}", pageNumber)

        'using dvgraph for results set current page high and low
        iLowValue = LowValue
        iHighValue = HighValue
        For Each drow In dvGraph
            If drow("Value") < iLowValue Then
                iLowValue = drow("Value")
            End If
            If drow("Value") > iHighValue Then
                iHighValue = drow("Value")
            End If
        Next drow
    End Sub

    ''' <summary>
    ''' Exits early, before clearing, when the table has no rows at all. Otherwise it scans, scales
    ''' and then draws only if pageNumber does not exceed highestPageNo. The RowFilter is changed
    ''' several times and is reset to empty at the end.
    ''' </summary>
    Public Sub Chart()

        ' Tests the view with its RowFilter cleared. Graphics must already exist, from
        ' ShowChart or OnShowChart.
        dvGraph.RowFilter = ""
        If dvGraph.Count = 0 Then Exit Sub
        Graphics.Clear(Color.DimGray)
        Dim drow As DataRowView
        DataScan()
        ScaleData()
        If pageNumber <= highestPageNo Then
            If pageNumber = highestPageNo Then
                RaiseEvent LastPage(pageNumber)
            End If
            Using framePen As New System.Drawing.Pen(Color.White)
                ' The frame spans x 70 to iWidth-30 and y 30 to iHeight-30. Bars stand on its
                ' bottom edge.
                Graphics.DrawRectangle(framePen, 70, 30, iWidth - 100, iHeight - 60)
            End Using
            ' Leaves room on the right for the legend, which starts at iWidth-210.
            iChartWidth = iWidth - 330

            Try
                dvGraph.RowFilter = String.Format("Function > 0 AND PageNo = {0}", pageNumber)
                If dvGraph.Count = 0 Then
                    Exit Sub
                End If
                Dim calcWidth As Integer
                ' Each bar takes its width plus half a width of gap. For example, with iWidth 860,
                ' iChartWidth is 530, and 8 bars give 530/12, about 44, which is capped at 40. The
                ' gap is then 20.
                calcWidth = iChartWidth / CSng(dvGraph.Count + (dvGraph.Count / 2))
                If calcWidth > 40 Then calcWidth = 40
                iBarWidth = calcWidth
                iBarGap = iBarWidth / 2
            Catch ex As Exception
                MessageBox.Show("Calc bars width " & ex.ToString)
            End Try
            If Not Title = "" Then
                Graphics.DrawString(Title, grFont13, grBrush, 72, 8)
            End If
            Dim count As Integer = 0
            Try
                ' Only Function = 1 rows become bars, although the scaling and paging above used
                ' every row with Function above 0.
                dvGraph.RowFilter = String.Format("Function = 1 AND PageNo = {0}", pageNumber)
                nextFreeInList = 0
                Dim listBarColours As New ArrayList()
                For Each drow In dvGraph
                    ' Rows scaled to 0 are skipped without advancing count, so they leave no empty
                    ' slot and get no X1 or X2.
                    If drow("ScaledValue") <> 0 Then
                        ' With a bar width of 40 and a gap of 20, the bar at count 2 starts at
                        ' 70+40+120 = 230.
                        Dim x1 As Single = 70 + iBarWidth + ((iBarWidth + iBarGap) * count)
                        Using barPen As New System.Drawing.Pen(Color.DimGray), barBrush As New System.Drawing.SolidBrush(BarColours(drow("BarColourIndex")))
                            Graphics.DrawRectangle(barPen, x1, 30 + (iHeight - 60) - drow("ScaledValue"), iBarWidth, drow("ScaledValue") - 1)

                            Graphics.FillRectangle(barBrush, x1, 30 + (iHeight - 60) - drow("ScaledValue"), iBarWidth, drow("ScaledValue") - 1)
                        End Using
                        ' The stored span from X1 to X2 is what PictureBox1_MouseDown hit-tests
                        ' against.
                        drow("X1") = x1
                        drow("X2") = x1 + iBarWidth
                        drow.EndEdit()
                        'dont want to show duplicate entries. use arraylist to keep track
                        If drow("AddToIndex") And Not listBarColours.Contains(drow("BarColourIndex")) Then
                            Using legendPen As New System.Drawing.Pen(Color.DimGray), legendBrush As New System.Drawing.SolidBrush(BarColours(drow("BarColourIndex")))
                                ' Legend entries stack 20 pixels apart from y 40. listBarColours
                                ' allows one entry per colour, and only for rows flagged
                                ' AddToIndex.
                                Graphics.DrawRectangle(legendPen, iWidth - 210, 40 + (nextFreeInList * 20), 12, 12)
                                Graphics.FillRectangle(legendBrush, iWidth - 210, 40 + (nextFreeInList * 20), 12, 12)
                            End Using
                            Graphics.DrawString(drow("Text").ToString, grFont8, grBrush, iWidth - 195, 40 + (nextFreeInList * 20))
                            nextFreeInList += 1
                            listBarColours.Add(drow("BarColourIndex"))
                        End If
                        ' Bar labels are drawn only when bars are wider than 20 pixels, so narrow
                        ' bars do not overlap their text.
                        If iBarWidth > 20 Then
                            Graphics.DrawString(drow("BarLabel"), grFont8, grBrush, x1, iHeight - 25)
                        End If
                        ' The value is printed 15 pixels above the top of its bar.
                        Graphics.DrawString(drow("Value"), grFont8, grBrushWhite, x1, 15 + ((iHeight - 60) - drow("ScaledValue")))
                        count += 1
                    End If
                Next drow
                Graphics.DrawString(rLow.ToString, grFont8, grBrushWhite, 50, iHeight - 42)

                'now users
                count = 0
                ' The user list is not filtered by page, so it shows every Function = 0 row, one
                ' every 15 pixels from y 55.
                dvGraph.RowFilter = "Function = 0"
                If dvGraph.Count <> 0 Then
                    Graphics.DrawString("Users", grFont8ul, grBrush, 15, 35)
                    For Each drow In dvGraph
                        Graphics.DrawString(drow("ShortUser"), grFont8, grBrushWhite, 15, 55 + (count * 15))
                        count += 1
                    Next drow

                End If
                dvGraph.RowFilter = ""

                Graphics.DrawString(StartDate.ToString("dd MMM yy") & "  To  " & EndDate.ToString("dd MMM yy"), grFont8, grBrush, 80, 33)
                bChart = True
            Catch ex As Exception
                MessageBox.Show("Graphing " & ex.ToString)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sets the baseline rLow from the page minimum: below 25 gives 0, below 100 gives 10, and
    ''' anything else gives a third of the minimum. Heights then run linearly from rLow to the page
    ''' maximum across iHeight-100 pixels. For example, with values 300 to 900 and iHeight 500, rLow
    ''' is 100, and a value of 500 scales to (500-100)/800*400 = 200.
    ''' </summary>
    Private Sub ScaleData()
        'work out a value for chart multiplier

        Dim drow As DataRowView


        'lower point
        If iLowValue < 25 Then
            rLow = 0
        ElseIf iLowValue < 100 Then
            rLow = 10
        Else
            rLow = iLowValue / 3

        End If

        rHigh = iHighValue
        drow = Nothing
        'get range and calculate scale factor for screen size chart

        dvGraph.RowFilter = String.Format("Function > 0 AND PageNo={0}", pageNumber)
        Try
            ' When the maximum equals the baseline, this sets rLow to 1, which keeps the division
            ' below from using a zero range in that case.
            If rHigh = rLow Then rLow -= (rLow - 1)
            For Each drow In dvGraph
                ' A zero Value stays at height 0, and Chart then skips that row entirely.
                If drow("Value") = 0 Then
                    drow("ScaledValue") = 0
                Else
                    'assign screen value to ScaledValue field in Datatable
                    drow("ScaledValue") = (CSng(drow("Value")) - rLow) / (rHigh - rLow) * (iHeight - 100)
                End If
                drow.EndEdit()
            Next drow
        Catch
            MessageBox.Show("Error " & drow("Value").ToString & " " & rScaleFactor.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a message in place of the chart and marks that no chart is shown. Graphics must
    ''' already exist.
    ''' </summary>
    Public Sub Clear()
        Graphics.Clear(System.Drawing.Color.DimGray)
        Graphics.DrawString("There are no items to show", grFont13, grBrush, 72, 8)
        bChart = False
    End Sub
    Public Sub CloseCharting()
        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Only the start of the selected range is passed to the model.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        ObjectModel1.DateSelected(e.Start)
        MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Clicking selects and displays this chart first. The tooltip is then set to the Username of
    ''' any bar on the current page whose X1 to X2 span contains the click's X coordinate.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ObjectModel1.SelectChart(chartNo)
        ObjectModel1.DisplayChart()

        If dtGraph.Rows.Count = 0 Then Exit Sub
        Try

            If dtGraph.Rows(0).Item("ScaledValue") Is Nothing Then Exit Sub
            Dim row As DataRow

            For Each row In dtGraph.Rows
                If row("Value") > 0 AndAlso row("PageNo").Equals(pageNumber) Then
                    If row("X1") Is Nothing Then Exit Sub
                    If e.X >= row("X1") And e.X <= row("X2") Then
                        If row("Username") <> "" Then
                            ToolTip1.SetToolTip(PictureBox1, row("Username").ToString)
                        End If
                    End If
                End If
            Next row
        Catch ex As Exception
            Application.ShowStatus(Me, "Error in Chart")
        End Try

    End Sub
End Class
