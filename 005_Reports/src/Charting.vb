Imports System.Drawing.Printing

''' <summary>
''' Draws the rows of ReportForm's chart table as paged bars on its picture box, in the scheme of
''' 012's ChartPanel: rows with Function > 0 are numbered into pages of BarsCount bars, scaled to the
''' page's values and drawn with Label under and Value over each bar. X1 and X2 keep where each bar of
''' the page is drawn (-1 for rows off the page) for the form's hit test. The chart is drawn into the
''' picture box's Image, so it stays when the box repaints.
''' </summary>
Public Class Charting
    Private ReadOnly picture As PictureBox
    Private ReadOnly dtGraph As DataTable
    Private ReadOnly dvGraph As DataView
    Private barsPerPage As Integer = 15
    Private pageNumber As Integer = 1
    Private highestPageNo As Integer
    Private sTitle As String = ""
    Private rLow, rHigh As Single
    Private bChart As Boolean
    Private image As Bitmap
    Public Event LastPage(ByVal pg As Integer)

    Private grBrush As New SolidBrush(Color.LawnGreen)
    Private grBrushWhite As New SolidBrush(Color.White)
    Private grFont8 As New Font("Verdana", 8)
    Private grFont13 As New Font("Verdana", 13)
    Private BarColours() As Color = {Color.Salmon, Color.LightBlue, Color.AliceBlue, Color.MediumAquamarine,
                        Color.Yellow, Color.Cornsilk, Color.LightSkyBlue, Color.LightCoral, Color.LightGray,
                        Color.LightCoral, Color.PaleVioletRed, Color.LightGray, Color.Tomato, Color.MediumAquamarine,
                        Color.LightGoldenrodYellow, Color.Cornsilk, Color.DarkSalmon}

    Public Sub New(ByVal box As PictureBox, ByVal table As DataTable)
        picture = box
        dtGraph = table
        dvGraph = New DataView(table)
    End Sub

    ''' <summary>Bars on a page; setting it goes back to page 1.</summary>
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

    ''' <summary>Draws the current page of the table's bars; an empty table leaves the picture as it is.</summary>
    Public Sub Chart()
        If dtGraph.Rows.Count = 0 Then Exit Sub
        bChart = True
        DataScan()
        ScaleData()
        Dim g = NewImage()
        If g Is Nothing Then Exit Sub
        Using g
            If pageNumber <= highestPageNo Then
                If pageNumber = highestPageNo Then RaiseEvent LastPage(pageNumber)
                Draw(g, picture.ClientSize.Width, picture.ClientSize.Height)
            End If
        End Using
        picture.Image = image
    End Sub

    ''' <summary>Numbers the rows into pages and marks every row off the page as not drawn.</summary>
    Private Sub DataScan()
        dvGraph.RowFilter = "Function > 0"
        Dim count As Integer = 0
        Dim pageno As Integer = 0
        For Each drow As DataRowView In dvGraph
            If count = 0 Then pageno += 1
            drow("PageNo") = pageno
            drow("X1") = -1
            drow("X2") = -1
            drow.EndEdit()
            count += 1
            If count = barsPerPage Then count = 0
        Next
        highestPageNo = pageno
    End Sub

    ''' <summary>Scales the page's values to the picture height, from a low point under the lowest value.</summary>
    Private Sub ScaleData()
        dvGraph.RowFilter = String.Format("Function > 0 AND PageNo={0}", pageNumber)
        If dvGraph.Count = 0 Then Exit Sub
        Dim low As Integer = Integer.MaxValue
        Dim high As Integer = -1
        For Each drow As DataRowView In dvGraph
            low = Math.Min(low, CInt(drow("Value")))
            high = Math.Max(high, CInt(drow("Value")))
        Next
        If low < 25 Then
            rLow = 0
        ElseIf low < 100 Then
            rLow = 10
        Else
            rLow = low / 3
        End If
        rHigh = high
        If rHigh = rLow Then rLow = rHigh - 1
        For Each drow As DataRowView In dvGraph
            If drow("Value") = 0 Then
                drow("ScaledValue") = 0
            Else
                drow("ScaledValue") = (CSng(drow("Value")) - rLow) / (rHigh - rLow) * (picture.ClientSize.Height - 100)
            End If
            drow.EndEdit()
        Next
    End Sub

    Private Sub Draw(ByVal g As Graphics, ByVal iWidth As Integer, ByVal iHeight As Integer)
        g.DrawRectangle(Pens.White, 70, 30, iWidth - 100, iHeight - 60)
        dvGraph.RowFilter = String.Format("Function > 0 AND PageNo={0}", pageNumber)
        If dvGraph.Count = 0 Then Exit Sub
        ' Each bar takes its width plus a half-width gap, at most 40 wide.
        Dim iBarWidth As Integer = Math.Min(CInt((iWidth - 330) / CSng(dvGraph.Count + dvGraph.Count / 2)), 40)
        Dim iBarGap As Integer = iBarWidth / 2
        If sTitle <> "" Then g.DrawString(sTitle, grFont13, grBrush, 72, 8)
        Dim count As Integer = 0
        Dim inLegend As New List(Of Integer)
        For Each drow As DataRowView In dvGraph
            If drow("ScaledValue") = 0 Then Continue For
            Dim x1 As Single = 70 + iBarWidth + ((iBarWidth + iBarGap) * count)
            Dim top As Single = 30 + (iHeight - 60) - drow("ScaledValue")
            g.FillRectangle(New SolidBrush(BarColours(drow("BarColourIndex"))), x1, top, iBarWidth, drow("ScaledValue") - 1)
            drow("X1") = x1
            drow("X2") = x1 + iBarWidth
            drow.EndEdit()
            If drow("AddToIndex") AndAlso Not inLegend.Contains(drow("BarColourIndex")) Then
                g.FillRectangle(New SolidBrush(BarColours(drow("BarColourIndex"))), iWidth - 210, 40 + (inLegend.Count * 20), 12, 12)
                g.DrawString(drow("Description").ToString, grFont8, grBrush, iWidth - 195, 40 + (inLegend.Count * 20))
                inLegend.Add(drow("BarColourIndex"))
            End If
            If iBarWidth > 20 Then g.DrawString(drow("Label").ToString, grFont8, grBrush, x1, iHeight - 25)
            g.DrawString(drow("Value").ToString, grFont8, grBrushWhite, x1, top - 15)
            count += 1
        Next
        g.DrawString(rLow.ToString, grFont8, grBrushWhite, 50, iHeight - 42)
        Dim first = dvGraph(0)
        g.DrawString(CDate(first("StartDate")).ToString("dd MMM yy") & "  To  " & CDate(first("EndDate")).ToString("dd MMM yy"), grFont8, grBrush, 80, 33)
        dvGraph.RowFilter = ""
    End Sub

    ''' <summary>A fresh image the size of the picture box, cleared; Nothing while the box has no area.</summary>
    Private Function NewImage() As Graphics
        Dim size = picture.ClientSize
        If size.Width < 1 OrElse size.Height < 1 Then Return Nothing
        Dim old = image
        image = New Bitmap(size.Width, size.Height)
        If old IsNot Nothing Then
            picture.Image = Nothing
            old.Dispose()
        End If
        Dim g = Graphics.FromImage(image)
        g.Clear(Color.DimGray)
        Return g
    End Function

    ''' <summary>Shows that there is nothing to chart.</summary>
    Public Sub Clear()
        bChart = False
        Dim g = NewImage()
        If g Is Nothing Then Exit Sub
        Using g
            g.DrawString("There are no items to show", grFont13, grBrush, 72, 8)
        End Using
        picture.Image = image
    End Sub

    ''' <summary>Draws the chart again when the picture box has changed size since it was drawn.</summary>
    Public Sub RepaintGraphic()
        If image IsNot Nothing AndAlso image.Size = picture.ClientSize Then Exit Sub
        If bChart Then
            Chart()
        ElseIf image IsNot Nothing Then
            Clear()
        End If
    End Sub

    ''' <summary>Shows the chart and the value of every bar (all pages) in a print preview.</summary>
    Public Sub PrintChart()
        If image Is Nothing Then Exit Sub
        Using doc As New PrintDocument
            doc.DefaultPageSettings.Landscape = True
            AddHandler doc.PrintPage, AddressOf PrintPage
            Using preview As New PrintPreviewDialog
                preview.Document = doc
                preview.ShowDialog()
            End Using
        End Using
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim area = e.MarginBounds
        ' Mono's preview draws the landscape page on a portrait sheet (README): the chart keeps within that sheet.
        Dim sheet = e.Graphics.VisibleClipBounds
        If sheet.Width > 0 AndAlso sheet.Width < area.Right Then area.Width = CInt(sheet.Width) - 2 * area.Left
        Dim height As Integer = area.Width * image.Height / image.Width
        e.Graphics.DrawImage(image, area.Left, area.Top, area.Width, height)
        Dim y As Single = area.Top + height + 10
        For Each row As DataRow In dtGraph.Rows
            e.Graphics.DrawString(row("PrintCol1").ToString & "  " & row("Description").ToString & "  " & row("Value").ToString, grFont8, Brushes.Black, area.Left, y)
            y += grFont8.GetHeight(e.Graphics)
        Next
    End Sub

    Public Sub CloseCharting()
        picture.Image = Nothing
        If image IsNot Nothing Then image.Dispose()
    End Sub
End Class
