' Shows a placement summary grid for the controller's selected week, bound through BindingSource1
' to the table held by an OpSummaryControl. On load it sorts by start date, hides rows that ended
' before the week start, styles the grid and subscribes to the controller's RefreshLists event,
' which reapplies the filter for the new week. Double-clicking a cell passes that row's operative
' id and display name to the controller. CloseRequested detaches the refresh handler and calls the
' summary control's OnClose.
Imports RSAvailability
Imports System.ComponentModel

Public Class OpSummary

    Private Controller As Controller
    Private SummaryControl As New OpSummaryControl
    ''' <summary>
    ''' Marker end date displayed as Open Ended; parsing 01/01/2000 gives the same date whichever of
    ''' day or month comes first.
    ''' </summary>
    Private openDate As Date = Date.Parse("01/01/2000")

    Private Sub OpSummary_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Controller = RSObjectModel.Application.ActiveDocument.DataObject

        ' The grid shows a view over SummaryControl's table, so the sort and filter set here leave
        ' that table's rows unchanged.
        BindingSource1.DataSource = SummaryControl.DataTable
        BindingSource1.Sort = "startdate ASC"
        ' Keeps rows with no end date or the marker end date, or ending after midnight on the week start. A
        ' placement ending on the week start day at midnight is excluded.
        BindingSource1.Filter = String.Format("enddate IS NULL OR enddate = '2000-01-01T00:00:00' OR enddate > '{0}T00:00:00'", Controller.WeekEnding.AddDays(-6).Date.ToString("yyyy-MM-dd"))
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
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 244, 188)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)

            Dim dsp As New DataGridViewCellStyle
            ' Currency format of the current culture, used for the pay and charge rate columns.
            dsp.Format = "c"
            Dim dtformat As New DataGridViewCellStyle
            dtformat.Format = "dd MMM yyyy"

            With DataGridView1
                ' These names must match the columns of SummaryControl's table; looking up a name
                ' that isn't there fails while the form loads.
                .Columns("OperativeId").Visible = False
                .Columns("payrate").DefaultCellStyle = dsp
                .Columns("chargerate").DefaultCellStyle = dsp
                .Columns("CompanyName").MinimumWidth = 120
                .Columns("DisplayName").MinimumWidth = 120
                .Columns("CompanyName").HeaderText = "Company"
                .Columns("DisplayName").HeaderText = "Temp"
                .Columns("Description").HeaderText = "Job"
                .Columns("ratename").HeaderText = "Rate"
                .Columns("payrate").HeaderText = "Pay Rate"
                .Columns("chargerate").HeaderText = "Charge Rate"
                .Columns("startdate").HeaderText = "Start Date"
                .Columns("startdate").DefaultCellStyle = dtformat
                .Columns("enddate").DefaultCellStyle = dtformat
                .Columns("enddate").HeaderText = "End Date"
                ToolStripTextBox1.Text = Me.Controller.WeekEnding.AddDays(-6).ToString("dd MMM yyyy") & " to " & Me.Controller.WeekEnding.ToString("dd MMM yyyy")
            End With
        End With

        ' ListChanged keeps the week label current whenever the bound list changes, for example
        ' after a refresh.
        AddHandler BindingSource1.ListChanged, AddressOf Me.BindingSource1_ListChanged
        AddHandler DataGridView1.CellFormatting, AddressOf Me.DataGridView1_CellFormatting
        AddHandler Me.Controller.RefreshLists, AddressOf Me.OnRefresh
    End Sub

    Private Sub OnRefresh()
        ' The week start is fixed into the filter text, so the filter must be rebuilt when the
        ' week changes; setting it makes the binding source re-evaluate its rows.
        Me.BindingSource1.Filter = String.Format("enddate IS NULL OR enddate = '2000-01-01T00:00:00' OR enddate > '{0}T00:00:00'", Controller.WeekEnding.AddDays(-6).Date.ToString("yyyy-MM-dd"))
    End Sub

    Private Sub BindingSource1_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        ToolStripTextBox1.Text = Me.Controller.WeekEnding.AddDays(-6).ToString("dd MMM yyyy") & " to " & Me.Controller.WeekEnding.ToString("dd MMM yyyy")
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedCells.Count = 0 Then Return
        ' The row index refers to the sorted, filtered view, which is the order the grid displays,
        ' so the clicked row is the one read.
        Dim dr As DataRowView = CType(BindingSource1(DataGridView1.SelectedCells(0).RowIndex), DataRowView)
        Me.Controller.OperativeDblClick(dr("OperativeId").ToString, dr("DisplayName").ToString)
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.ColumnIndex = DataGridView1.Columns("enddate").Index Then
            ' Both a null end date and the marker date display as Open Ended, matching how the
            ' filter keeps open placements.
            If e.Value Is DBNull.Value Then
                e.Value = "Open Ended"
            Else
                If CDate(e.Value) = openDate Then
                    e.Value = "Open Ended"
                End If
            End If
        End If
    End Sub

    Public Sub CloseForm()
        Me.CloseRequested()
    End Sub

    ''' <summary>
    ''' Always returns True after detaching the controller handler and closing the summary control.
    ''' </summary>
    Public Function CloseRequested() As Boolean
        RemoveHandler Me.Controller.RefreshLists, AddressOf Me.OnRefresh
        Me.SummaryControl.OnClose()
        Return True
    End Function

End Class
