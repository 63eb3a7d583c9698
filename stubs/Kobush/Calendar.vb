' Stand-in for Kobush.Windows.Forms (a month calendar on a DataGridView): Calendar, DayCell,
' Appointment and NiceColors, with only the members the parts call. The calendar shows six weeks
' from the Monday on or before the 1st of CurrentDate's month; each cell draws its date and the
' appointments that fall on it.
Namespace Kobush.Windows.Forms

    ''' <summary>A month view: 6 rows of 7 DayCells, Monday first.</summary>
    Public Class Calendar
        Inherits DataGridView

        Private _currentDate As Date = Date.Today
        Public ReadOnly Property CalendarEvents As New List(Of Appointment)

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            Me.ReadOnly = True
            RowHeadersVisible = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            For Each day In {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}
                Columns.Add(New DataGridViewColumn(New DayCell) With {.Name = day, .HeaderText = day, .SortMode = DataGridViewColumnSortMode.NotSortable})
            Next
            Rows.Add(6)
            CurrentDate = _currentDate
        End Sub

        ''' <summary>The month shown: setting it dates the 42 cells.</summary>
        Public Property CurrentDate As Date
            Get
                Return _currentDate
            End Get
            Set(value As Date)
                _currentDate = value
                Dim first = New Date(value.Year, value.Month, 1)
                first = first.AddDays(-((CInt(first.DayOfWeek) + 6) Mod 7))
                For i = 0 To 41
                    CType(Rows(i \ 7).Cells(i Mod 7), DayCell).StartTime = first.AddDays(i)
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>The top-left day: the month view shows all six weeks and never scrolls.</summary>
        Public Shadows ReadOnly Property FirstDisplayedCell As DataGridViewCell
            Get
                Return Rows(0).Cells(0)
            End Get
        End Property

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            Dim h = Math.Max(20, (ClientSize.Height - ColumnHeadersHeight) \ 6)
            For Each r As DataGridViewRow In Rows
                r.Height = h
            Next
        End Sub

        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim day = CType(Rows(e.RowIndex).Cells(e.ColumnIndex), DayCell).StartTime
            e.PaintBackground(e.CellBounds, (e.State And DataGridViewElementStates.Selected) <> 0)
            Dim brush = If(day.Month = _currentDate.Month, Brushes.Black, Brushes.Gray)
            e.Graphics.DrawString(day.Day.ToString, Font, brush, e.CellBounds.X + 2, e.CellBounds.Y + 2)
            Dim y = e.CellBounds.Y + Font.Height + 4
            For Each a In CalendarEvents.Where(Function(x) x.StartTime.Date <= day AndAlso x.EndTime.Date >= day)
                Dim r As New Rectangle(e.CellBounds.X + 2, y, e.CellBounds.Width - 5, Font.Height)
                Using b As New SolidBrush(a.BackColor)
                    e.Graphics.FillRectangle(b, r)
                End Using
                e.Graphics.DrawString(a.Text, Font, Brushes.Black, r)
                y += Font.Height + 1
            Next
            e.Handled = True
        End Sub
    End Class

    ''' <summary>One day of the calendar.</summary>
    Public Class DayCell
        Inherits DataGridViewTextBoxCell
        Public Property StartTime As Date

        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), DayCell)
            c.StartTime = StartTime
            Return c
        End Function
    End Class

    ''' <summary>An entry drawn on the days from StartTime to EndTime.</summary>
    Public Class Appointment
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Id As String
        Public Property Text As String
        Public Property BackColor As Color = Color.White
    End Class

    ''' <summary>The calendar's palette of soft colours.</summary>
    Public NotInheritable Class NiceColors
        Public Shared ReadOnly Property Color0 As Color = Color.FromArgb(255, 255, 255)
        Public Shared ReadOnly Property Color1 As Color = Color.FromArgb(173, 216, 230)
        Public Shared ReadOnly Property Color2 As Color = Color.FromArgb(152, 251, 152)
        Public Shared ReadOnly Property Color3 As Color = Color.FromArgb(230, 230, 250)
        Public Shared ReadOnly Property Color4 As Color = Color.FromArgb(255, 160, 122)
        Public Shared ReadOnly Property Color5 As Color = Color.FromArgb(255, 182, 193)
        Public Shared ReadOnly Property Color6 As Color = Color.FromArgb(238, 232, 170)
        Public Shared ReadOnly Property Color8 As Color = Color.FromArgb(221, 160, 221)
        Public Shared ReadOnly Property Color9 As Color = Color.FromArgb(211, 211, 211)
    End Class

End Namespace
