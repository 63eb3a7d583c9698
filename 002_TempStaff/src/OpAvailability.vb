' Shows temp staff availability for one week in a read-only grid bound through BindingSource1 to
' OpControl's DataTable, sorted by LastName. Each day column header shows the day name and
' day-of-month, counted back from the active controller's WeekEnding. The headers are set on load
' and again on every list change. Day cells are custom painted in a colour chosen by their status
' text. Double-clicking hands the row's contact to the controller, and the search box filters rows
' by last-name prefix.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports AutomationObjectModel
Public Class OpAvailability
    ''' <summary>
    ''' Supplies the table the grid shows and is told through OnClose when the form closes.
    ''' </summary>
    Private OpControl As New OpAvailControl
    ''' <summary>
    ''' Its WeekEnding drives every day header and the week label, and it receives double-clicked
    ''' contacts.
    ''' </summary>
    Private activeController As Controller
    ''' <summary>
    ''' Index of the Mon column, set at load; painting leaves cells to the left of it to the grid's
    ''' default drawing.
    ''' </summary>
    Private colNumber As Integer

    Public Sub New()
        ' Assigned before InitializeComponent because the Load and ListChanged handlers both read
        ' WeekEnding from it.
        activeController = RSObjectModel.Application.ActiveDocument.DataObject
        InitializeComponent()
    End Sub
    Private Sub OpAvailability_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting DataSource here raises ListChanged before the grid is bound, which is why that
        ' handler checks for the Mon column.
        BindingSource1.DataSource = OpControl.DataTable
        BindingSource1.Sort = "LastName ASC"

        With DataGridView1
            .DataSource = BindingSource1
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .Columns("ContactId").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Sector").Visible = False
            .Columns("Location").Visible = True
            .Columns("ContractId").Visible = False
            .Columns("DisplayName").HeaderText = "Temp"
            .Columns("JobTitle").HeaderText = "Role"
            .Columns("ContactStatus").HeaderText = "Status"
            .Columns("ContactStatus").Width = 60
            ' WeekEnding is treated as Sunday, so Mon is six days earlier; "dd" keeps only the
            ' day-of-month, so a week ending on day 5 of a month after a 30-day month reads Mon/29
            ' through Sun/05.
            .Columns("Mon").HeaderText = "Mon/" & activeController.WeekEnding.AddDays(-6).ToString("dd")
            .Columns("Tue").HeaderText = "Tue/" & activeController.WeekEnding.AddDays(-5).ToString("dd")
            .Columns("Wed").HeaderText = "Wed/" & activeController.WeekEnding.AddDays(-4).ToString("dd")
            .Columns("Thu").HeaderText = "Thu/" & activeController.WeekEnding.AddDays(-3).ToString("dd")
            .Columns("Fri").HeaderText = "Fri/" & activeController.WeekEnding.AddDays(-2).ToString("dd")
            .Columns("Sat").HeaderText = "Sat/" & activeController.WeekEnding.AddDays(-1).ToString("dd")
            .Columns("Sun").HeaderText = "Sun/" & activeController.WeekEnding.ToString("dd")
            .Columns("Mon").Width = 75
            .Columns("Tue").Width = 75
            .Columns("Wed").Width = 75
            .Columns("Thu").Width = 75
            .Columns("Fri").Width = 75
            .Columns("Sat").Width = 75
            .Columns("Sun").Width = 75
            ' Painting treats every column at or after this index as a day column, so the day
            ' columns must stay after all others.
            colNumber = .Columns("Mon").Index
        End With
    End Sub
    ''' <summary>
    ''' The result of CloseRequested is discarded here.
    ''' </summary>
    Public Sub CloseForm()
        CloseRequested()
    End Sub
    ''' <summary>
    ''' Notifies OpControl and always returns True, so the close is never refused.
    ''' </summary>
    Public Function CloseRequested() As Boolean
        OpControl.OnClose()
        Return True
    End Function
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

        ' Empty or null cells, and header cells (RowIndex -1), fall through to the grid's own
        ' painting.
        If Not e.Value Is Nothing AndAlso Not e.Value.ToString = "" Then
            If e.ColumnIndex < colNumber Or e.RowIndex < 0 Then Exit Sub


            Dim myGridLineBrush As New SolidBrush(DataGridView1.GridColor)
            Dim myGridLinePen As New Pen(myGridLineBrush)
            Dim myFontBrush As Brush
            Dim myFillColour As Color
            Dim myForeColor As Color

            ' Picks a fill colour and text brush by status; any text not listed gets a Lavender
            ' fill with DimGray text.
            Select Case e.Value
                Case "Booked"
                    myFillColour = Color.FromArgb(255, 244, 188)
                    myForeColor = Color.Red
                    myFontBrush = Brushes.Red
                Case "Holiday", "Public Holiday"
                    myFillColour = Color.FromArgb(255, 204, 204)
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Sick"
                    myFillColour = Color.LightBlue
                    myForeColor = Color.White
                    myFontBrush = Brushes.White
                Case "Available"
                    myFillColour = Color.GreenYellow
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Available-AM"
                    myFillColour = Color.GreenYellow
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Available-PM"
                    myFillColour = Color.GreenYellow
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Available-NT"
                    myFillColour = Color.GreenYellow
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Unknown", "Elsewhere"
                    myFillColour = Color.Honeydew
                    myForeColor = Color.White
                    myFontBrush = Brushes.DimGray
                Case "Unavailable"
                    myFillColour = Color.OrangeRed
                    myForeColor = Color.White
                    myFontBrush = Brushes.White
                Case "********"
                    myFillColour = Color.WhiteSmoke
                    myForeColor = Color.White
                    myFontBrush = Brushes.White
                Case Else
                    myFillColour = Color.Lavender
                    myForeColor = Color.Red
                    myFontBrush = Brushes.DimGray
            End Select

            ' With e.Handled set below the grid draws nothing for this cell, so the fill,
            ' gridlines, border and text are all drawn here.
            Dim myBackColorBrush As New SolidBrush(myFillColour)
            e.Graphics.FillRectangle(myBackColorBrush, e.CellBounds)

            ' Create a rectangle using our new sizes
            Dim borderRect As New Rectangle((e.CellBounds.X + 1),
                                            (e.CellBounds.Y + 1),
                                              e.CellBounds.Width - 4,
                                              e.CellBounds.Height - 4)

            ' Right and bottom gridlines sit at Right-1 and Bottom-1 to stay inside the cell; a
            ' 75x22 cell gets an inset border box starting one pixel in, 71 wide and 18 high.
            e.Graphics.DrawLine(myGridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
            e.Graphics.DrawLine(myGridLinePen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)

            ' Draw the new Border
            e.Graphics.DrawRectangle(Pens.DimGray, borderRect)

            If e.Value IsNot Nothing Then
                ' Text starts two pixels in from the cell corner, inside the border.
                e.Graphics.DrawString(e.Value, e.CellStyle.Font, myFontBrush, e.CellBounds.X + 2, e.CellBounds.Y + 2, StringFormat.GenericDefault)
            End If
            ' Only the brush and pen made in this call are disposed; the shared Brushes and Pens
            ' objects are left alone.
            myBackColorBrush.Dispose()
            myGridLinePen.Dispose()
            myGridLineBrush.Dispose()
            e.Handled = True

        End If

    End Sub
    ''' <summary>
    ''' Double-clicking with no selected cell does nothing.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedCells.Count = 0 Then Exit Sub
        ' The BindingSource index follows the current sort and filter, so the grid row index finds
        ' the same record.
        With CType(BindingSource1(DataGridView1.SelectedCells(0).RowIndex), DataRowView)
            activeController.OperativeDblClick(.Item("ContactId").ToString, .Item("DisplayName").ToString)
        End With
    End Sub

    ''' <summary>
    ''' Runs on every list change, including sort, filter and reload, so the label and headers
    ''' always match the current WeekEnding.
    ''' </summary>
    Private Sub BindingSource1_ListChanged(sender As Object, e As ListChangedEventArgs) Handles BindingSource1.ListChanged
        ' The label spans Monday to Sunday, with the year shown only on the end date.
        ToolStripTextBox1.Text = activeController.WeekEnding.AddDays(-6).ToString("dd MMM") & " - " & activeController.WeekEnding.ToString("dd MMM yyyy")

        ' Skipped when the list changes before the grid has generated its columns, as happens when
        ' the data source is first set at load.
        If DataGridView1.Columns.Contains("Mon") Then
            With DataGridView1
                .Columns("Mon").HeaderText = "Mon/" & activeController.WeekEnding.AddDays(-6).ToString("dd")
                .Columns("Tue").HeaderText = "Tue/" & activeController.WeekEnding.AddDays(-5).ToString("dd")
                .Columns("Wed").HeaderText = "Wed/" & activeController.WeekEnding.AddDays(-4).ToString("dd")
                .Columns("Thu").HeaderText = "Thu/" & activeController.WeekEnding.AddDays(-3).ToString("dd")
                .Columns("Fri").HeaderText = "Fri/" & activeController.WeekEnding.AddDays(-2).ToString("dd")
                .Columns("Sat").HeaderText = "Sat/" & activeController.WeekEnding.AddDays(-1).ToString("dd")
                .Columns("Sun").HeaderText = "Sun/" & activeController.WeekEnding.ToString("dd")
            End With
        End If

    End Sub

    ''' <summary>
    ''' The filter is re-applied on every key release. Empty text shows all rows, while other text
    ''' is trimmed and matched as a LastName prefix. Single quotes are doubled so that an apostrophe
    ''' cannot end the filter string, and text of only spaces becomes Like '*'.
    ''' </summary>
    Private Sub ToolStripTextBox2_KeyUp(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox2.KeyUp
        If ToolStripTextBox2.TextLength = 0 Then
            BindingSource1.RemoveFilter()
        Else
            BindingSource1.Filter = String.Format("LastName Like '{0}*'", ToolStripTextBox2.Text.Trim.Replace("'", "''"))
        End If
    End Sub

    ''' <summary>
    ''' Clicking into the search box discards the previous search and shows every row again.
    ''' </summary>
    Private Sub ToolStripTextBox2_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripTextBox2.MouseDown
        ToolStripTextBox2.Clear()
        BindingSource1.RemoveFilter()
    End Sub
End Class
