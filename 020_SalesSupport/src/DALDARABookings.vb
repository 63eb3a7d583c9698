''' <summary>
''' Report window beside DALDARAComms and TargetList: the DALDARA Contingent vacancies booked
''' (registered) in the period. The left grid counts them per consultant, the right grid lists them
''' for the consultant clicked.
''' </summary>
Public Class DALDARABookings
    Inherits Form
    ''' <summary>
    ''' WithEvents so its Click can filter the details; it holds one row per consultant with that
    ''' consultant's count.
    ''' </summary>
    Private WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' Header text is always copied with the cells, so ToClipboard output carries the column names.
    ''' </summary>
    Private DataGridView2 As New DataGridView With {.Name = "DataGridView2", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
        .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText}
    ''' <summary>
    ''' Keeps the whole query result; only its Filter changes when a consultant is clicked.
    ''' </summary>
    Private BindingSource2 As New BindingSource

    Public Sub New()
        Dim split As New SplitContainer With {.Size = New Size(800, 450), .Dock = DockStyle.Fill, .SplitterDistance = 200}
        split.Panel1.Controls.Add(DataGridView1)
        split.Panel2.Controls.Add(DataGridView2)
        Controls.Add(split)
        Text = "DALDARABookings"
    End Sub

    ''' <summary>
    ''' The details source is cleared first, so a failed query leaves them empty while the counts
    ''' grid keeps its old table. The end bound is midnight after endDate, so 1 to 31 March covers
    ''' RegDate from 1 March 00:00 up to, not including, 1 April 00:00.
    ''' </summary>
    Public Sub Run(startDate As Date, endDate As Date)
        BindingSource2.DataSource = Nothing
        Dim dt As DataTable
        Try
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("SELECT Username, RegDate as Date, Company, JobTitle as Position, DisplayName as Contact
                FROM Vacancies WHERE PermanentJob=@p0 AND RegDate>=@p1 AND RegDate<@p2 ORDER BY RegDate",
                "DALDARA Contingent", startDate.Date, endDate.Date.AddDays(1))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return
        End Try
        Dim counts As New Dictionary(Of String, Integer)
        For Each dr As DataRow In dt.Rows
            Dim user = dr("Username").ToString
            ' A user's first row stores 0 + 1 and each later row adds one, so three rows give 3.
            counts(user) = If(counts.ContainsKey(user), counts(user), 0) + 1
        Next
        DataGridView1.DataSource = TargetList.ToDataTable(counts.Select(Function(kv) New CampaignCounts With {.Owner = kv.Key, .Count = kv.Value}).ToList)
        BindingSource2.DataSource = dt
        ' As in the sibling reports, the details show once a consultant is clicked.
        BindingSource2.Filter = "Username='xxx'"
        DataGridView2.DataSource = BindingSource2
    End Sub

    ''' <summary>
    ''' With no row selected nothing changes; otherwise quotes in the first cell are doubled for the
    ''' filter, so a'b becomes 'a''b'.
    ''' </summary>
    Private Sub DataGridView1_Click(sender As Object, e As EventArgs) Handles DataGridView1.Click
        If DataGridView1.SelectedRows.Count = 0 Then Return
        Dim s As String = DataGridView1.SelectedRows(0).Cells(0).Value.ToString
        BindingSource2.Filter = String.Format("Username='{0}'", Replace(s, "'", "''"))
    End Sub

    Public Sub SelectAll()
        DataGridView2.SelectAll()
    End Sub

    ''' <summary>
    ''' GetClipboardContent gives Nothing when no cell is selected, leaving the clipboard as it was;
    ''' the selection is cleared either way.
    ''' </summary>
    Public Sub ToClipboard()
        Dim content As DataObject = DataGridView2.GetClipboardContent()
        If content IsNot Nothing Then Clipboard.SetDataObject(content)
        DataGridView2.ClearSelection()
    End Sub
End Class
