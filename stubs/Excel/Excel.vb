' Stand-in for the Excel program and its Microsoft.Office.Interop.Excel types (COM, not on this
' machine). CreateObject("Excel.Application") finds Application by its ProgId. A workbook keeps its
' cells; once the application is made visible (the program shown to the user), each sheet is written,
' and rewritten on every change, as CSV to My Documents\<sheet name>.csv.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Private mVisible As Boolean

        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property DisplayAlerts As Boolean = True

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                If value Then
                    For Each book In Workbooks.Books
                        For Each sheet In book.Sheets.List
                            sheet.Save()
                        Next
                    Next
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application
        Friend ReadOnly Books As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>A new workbook of one sheet, "Sheet1" (the template argument is not used).</summary>
        Public Function Add(Optional template As Object = Nothing) As Workbook
            Dim book As New Workbook(app)
            Books.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheets As Sheets

        Friend Sub New(app As Application)
            Sheets = New Sheets
            Sheets.List.Add(New Worksheet(app) With {.Name = "Sheet1"})
        End Sub
    End Class

    ''' <summary>The sheets of a workbook, by 1-based number or by name (any case).</summary>
    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)

        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                If TypeOf index Is String Then Return List.First(Function(s) String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Return List(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly app As Application
        Friend ReadOnly Values As New Dictionary(Of Point, Object)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public Property Name As String

        ''' <summary>All cells: Cells(row, column) is one cell, and assigning to it sets its value.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Integer.MaxValue, Integer.MaxValue)
            End Get
        End Property

        ''' <summary>All columns: Columns(n) is column n.</summary>
        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, Integer.MaxValue, Integer.MaxValue, True)
            End Get
        End Property

        ''' <summary>The rectangle between two corners, each a cell Range or an address such as "b2".</summary>
        Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Dim a = Corner(cell1)
            Dim b = If(cell2 Is Nothing OrElse TypeOf cell2 Is System.Reflection.Missing, a, Corner(cell2))
            Return New Range(Me, Math.Min(a.Y, b.Y), Math.Min(a.X, b.X), Math.Max(a.Y, b.Y), Math.Max(a.X, b.X))
        End Function

        ''' <summary>A cell as a point (X column, Y row).</summary>
        Private Function Corner(cell As Object) As Point
            If TypeOf cell Is Range Then
                Dim r = CType(cell, Range)
                Return New Point(r.Column, r.Row)
            End If
            Dim address = CStr(cell).ToUpperInvariant
            Dim letters = New String(address.TakeWhile(Function(c) Char.IsLetter(c)).ToArray)
            Dim column = 0
            For Each c In letters
                column = column * 26 + (AscW(c) - AscW("A"c) + 1)
            Next
            Return New Point(column, CInt(address.Substring(letters.Length)))
        End Function

        Friend Sub SetValue(row As Integer, column As Integer, value As Object)
            Values(New Point(column, row)) = value
            If app.Visible Then Save()
        End Sub

        ''' <summary>Writes the sheet as CSV, rows 1 to the last used row and columns 1 to the last used column.</summary>
        Friend Sub Save()
            Dim lastRow = If(Values.Count = 0, 0, Values.Keys.Max(Function(p) p.Y))
            Dim lastColumn = If(Values.Count = 0, 0, Values.Keys.Max(Function(p) p.X))
            Dim lines As New List(Of String)
            For row = 1 To lastRow
                Dim fields As New List(Of String)
                For column = 1 To lastColumn
                    Dim value As Object = Nothing
                    Values.TryGetValue(New Point(column, row), value)
                    Dim text = Convert.ToString(value)
                    If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then text = """" & text.Replace("""", """""") & """"
                    fields.Add(text)
                Next
                lines.Add(String.Join(",", fields))
            Next
            IO.File.WriteAllLines(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Name & ".csv"), lines)
        End Sub
    End Class

    ''' <summary>A rectangle of cells (rows Row..LastRow, columns Column..LastColumn) with its formatting.</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly byColumn As Boolean
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Private ReadOnly lastRow As Integer
        Private ReadOnly lastColumn As Integer

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer, lastRow As Integer, lastColumn As Integer, Optional byColumn As Boolean = False)
            Me.sheet = sheet
            Me.Row = row
            Me.Column = column
            Me.lastRow = lastRow
            Me.lastColumn = lastColumn
            Me.byColumn = byColumn
        End Sub

        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Interior As New Interior
        Public Property ColumnWidth As Object
        Public Property NumberFormat As Object

        ''' <summary>Item(row, column) is a cell of this range (Item(n) of a Columns range is column n); setting it sets the cell's value.</summary>
        Default Public Property Item(rowIndex As Object, Optional columnIndex As Object = Nothing) As Object
            Get
                If byColumn AndAlso columnIndex Is Nothing Then
                    Dim c = Column + CInt(rowIndex) - 1
                    Return New Range(sheet, 1, c, Integer.MaxValue, c)
                End If
                Dim r = Row + CInt(rowIndex) - 1, c2 = Column + CInt(columnIndex) - 1
                Return New Range(sheet, r, c2, r, c2)
            End Get
            Set(value As Object)
                sheet.SetValue(Row + CInt(rowIndex) - 1, Column + CInt(columnIndex) - 1, value)
            End Set
        End Property

        ''' <summary>The whole columns of the range.</summary>
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, Column, Integer.MaxValue, lastColumn)
            End Get
        End Property
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property Color As Object
    End Class

    Public Class Interior
        Public Property Color As Object
    End Class

End Namespace
