' Stand-in for the vbReport print library: ReportDocument is a PrintDocument that prints its
' DataSource's rows as a table, under a title and subtitles and above a footer, in the columns given.
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing

Namespace vbReport

    Public Class ReportColumn
        Public Property Header As String
        Public Property Field As String
        ''' <summary>The width in hundredths of an inch; 0 shares what the other columns leave.</summary>
        Public Property Width As Integer
    End Class

    Public Class ReportColumnCollection
        Inherits Collection(Of ReportColumn)

        Public Overloads Sub Add(header As String, field As String, width As Integer)
            Add(New ReportColumn With {.Header = header, .Field = field, .Width = width})
        End Sub

        ''' <summary>A column that shows the field of the same name.</summary>
        Public Overloads Sub Add(header As String, width As Integer)
            Add(header, header, width)
        End Sub
    End Class

    Public Class ReportDocument
        Inherits PrintDocument
        Private row As Integer

        Public Property Title As String = ""
        Public Property SubTitleLeft As String = ""
        Public Property SubTitleRight As String = ""
        Public Property FooterLeft As String = ""
        Public Property Font As New Font("Arial", 10)
        ''' <summary>True makes a column of every field of the DataSource when no columns are given.</summary>
        Public Property AutoDiscover As Boolean = True
        ''' <summary>A DataView or DataTable.</summary>
        Public Property DataSource As Object
        Public ReadOnly Property Columns As New ReportColumnCollection

        Private Function Rows() As DataView
            If TypeOf DataSource Is DataView Then Return CType(DataSource, DataView)
            If TypeOf DataSource Is DataTable Then Return CType(DataSource, DataTable).DefaultView
            Return Nothing
        End Function

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            row = 0
            Dim view = Rows()
            If AutoDiscover AndAlso Columns.Count = 0 AndAlso view IsNot Nothing Then
                For Each c As DataColumn In view.Table.Columns
                    Columns.Add(c.ColumnName, 0)
                Next
            End If
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim g = e.Graphics
            Dim area = e.MarginBounds
            ' Mono's preview draws a landscape page on a portrait sheet (README): the report keeps within that sheet.
            Dim sheet = g.VisibleClipBounds
            If sheet.Width > 0 AndAlso sheet.Width < area.Right Then area.Width = CInt(sheet.Width) - 2 * area.Left
            Dim y As Single = area.Top
            Using bold As New Font(Font.FontFamily, Font.Size + 4, FontStyle.Bold)
                g.DrawString(Title, bold, Brushes.Black, area.Left, y)
                y += bold.GetHeight(g) + 4
            End Using
            g.DrawString(SubTitleLeft, Font, Brushes.Black, area.Left, y)
            Dim right = g.MeasureString(SubTitleRight, Font).Width
            g.DrawString(SubTitleRight, Font, Brushes.Black, area.Right - right, y)
            Dim lineHeight = Font.GetHeight(g) + 2
            y += lineHeight * 2

            ' Fixed widths as given; the columns of width 0 share the rest.
            Dim fixedWidth = Columns.Sum(Function(c) c.Width)
            Dim sharing = Columns.Where(Function(c) c.Width = 0).Count
            Dim rest = If(sharing = 0, 0, Math.Max(area.Width - fixedWidth, 0) / sharing)
            Dim x As Single = area.Left
            For Each c In Columns
                g.DrawString(c.Header, Font, Brushes.Black, x, y)
                x += If(c.Width = 0, rest, c.Width)
            Next
            y += lineHeight
            g.DrawLine(Pens.Black, area.Left, y, area.Right, y)

            Dim view = Rows()
            Dim footerTop = area.Bottom - lineHeight
            While view IsNot Nothing AndAlso row < view.Count AndAlso y + lineHeight < footerTop
                x = area.Left
                For Each c In Columns
                    Dim width = If(c.Width = 0, rest, c.Width)
                    g.DrawString(view(row)(c.Field).ToString, Font, Brushes.Black, New RectangleF(x, y, width, lineHeight))
                    x += width
                Next
                y += lineHeight
                row += 1
            End While
            g.DrawString(FooterLeft, Font, Brushes.Black, area.Left, footerTop)
            e.HasMorePages = view IsNot Nothing AndAlso row < view.Count
        End Sub
    End Class

End Namespace
