''' <summary>
''' One bar chart of the GP charts tab: a bar per ChartData row of Function 1, scaled to the highest
''' value and labelled with its BarLabel and value, a legend of the Text of each colour, the title,
''' the period of the active chart and the banner ("Forecast"). Chart 0 owns the period: shown for
''' a new start it sets PeriodEnd to the end of that month and asks TSGPControl for the data;
''' clicking the left or right edge moves it a month back or forward.
''' </summary>
Public Class BarCharts
    Inherits Control

    Private ReadOnly controller As TSGPControl
    Private ReadOnly chartNo As Integer
    Private ReadOnly data As New DataTable
    Private loadedFrom As Date = Date.MinValue
    Private ReadOnly colours() As Color = {Color.Salmon, Color.LightBlue, Color.MediumAquamarine, Color.Yellow, Color.LightSkyBlue,
                                           Color.LightCoral, Color.Tomato, Color.LightGray, Color.PaleVioletRed, Color.Cornsilk}
    Public Property Title As String = ""
    Public Property CurrencySymbol As String = ""
    Public Property Banner As String = ""
    Public Property StartDate As Date
    Public Property EndDate As Date

    Public Sub New(ctrl As TSGPControl, chartNo As Integer)
        controller = ctrl
        Me.chartNo = chartNo
        DoubleBuffered = True
        BackColor = Color.DimGray
        ForeColor = Color.LawnGreen
        data.Columns.Add("BarIndex", GetType(Integer))
        data.Columns.Add("Function", GetType(Integer))
        data.Columns.Add("Value", GetType(Decimal))
        data.Columns.Add("Text", GetType(String))
        data.Columns.Add("BarColourIndex", GetType(Integer))
        data.Columns.Add("AddToIndex", GetType(Boolean))
        data.Columns.Add("BarLabel", GetType(String))
        data.Columns.Add("Username", GetType(String))
        AddHandler controller.ShowChart, AddressOf OnShowChart
        AddHandler controller.ClearChartsEvent, AddressOf OnClear
        AddHandler controller.ScrollLeft, Sub() MoveMonth(-1)
        AddHandler controller.ScrollRight, Sub() MoveMonth(1)
    End Sub

    Public Function ChartData() As DataTable
        Return data
    End Function

    Public Sub SetSize(size As SizeF)
        Me.Size = System.Drawing.Size.Round(size)
    End Sub

    Private Sub OnShowChart()
        If chartNo = 0 AndAlso controller.PeriodStarting.Date <> loadedFrom Then
            loadedFrom = controller.PeriodStarting.Date
            controller.PeriodEnd = New Date(loadedFrom.Year, loadedFrom.Month, 1).AddMonths(1).AddDays(-1)
            ' GetGPData clears the charts, fills them and shows them again.
            controller.CreateData()
            Return
        End If
        Invalidate()
    End Sub

    Private Sub OnClear()
        data.Clear()
        Invalidate()
    End Sub

    Private Sub MoveMonth(months As Integer)
        If chartNo <> 0 Then Return
        controller.PeriodStarting = New Date(controller.PeriodStarting.Year, controller.PeriodStarting.Month, 1).AddMonths(months)
        controller.DisplayChart()
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.X < 25 Then controller.ScrollLeftClicked()
        If e.X > Width - 25 Then controller.ScrollRightClicked()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        Using big As New Font(Font.FontFamily, 13), fore As New SolidBrush(ForeColor)
            g.DrawString(Title & If(Banner = "", "", "  (" & Banner & ")"), big, fore, 30, 4)
            Dim period = If(controller.ActiveChartObject, Me)
            g.DrawString(period.StartDate.ToString("dd MMM yy") & "  To  " & period.EndDate.ToString("dd MMM yy"), Font, fore, 30, 30)
            g.DrawString("<", big, fore, 4, Height \ 2)
            g.DrawString(">", big, fore, Width - 22, Height \ 2)
            Dim bars = data.Select("Function = 1")
            If bars.Length = 0 Then
                g.DrawString("There are no items to show", big, fore, 30, 60)
                Return
            End If
            Dim top = bars.Max(Function(r) CDec(r("Value")))
            Dim w = Math.Max(4, Math.Min(40, (Width - 260) * 2 \ (bars.Length * 3)))
            For i = 0 To bars.Length - 1
                Dim h = If(top <= 0, 0, CInt(CDec(bars(i)("Value")) / top * (Height - 120)))
                Dim x = 40 + i * (w + w \ 2)
                Using b As New SolidBrush(colours(CInt(bars(i)("BarColourIndex")) Mod colours.Length))
                    g.FillRectangle(b, x, Height - 40 - h, w, h)
                    If CBool(bars(i)("AddToIndex")) Then
                        g.FillRectangle(b, Width - 200, 50 + i * 18, 12, 12)
                        g.DrawString(bars(i)("Text").ToString, Font, fore, Width - 184, 50 + i * 18)
                    End If
                End Using
                g.DrawString(CurrencySymbol & CDec(bars(i)("Value")).ToString("#,0.##"), Font, Brushes.White, x, Height - 56 - h)
                g.DrawString(bars(i)("BarLabel").ToString, Font, fore, x, Height - 36)
            Next
        End Using
    End Sub
End Class
