''' <summary>
''' A report shown inside Form1.Panel1: one read-only grid with Select All and To Clipboard, as in
''' PerfSummary and Trials.
''' </summary>
Public Class ReportGrid
    Inherits Form
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Dock = DockStyle.Fill, .ReadOnly = True,
        .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = True,
        .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells,
        .BackgroundColor = SystemColors.Window}

    Public Sub New()
        Controls.Add(DataGridView1)
    End Sub

    ''' <summary>
    ''' Sets the period and team on the shared model, which its Get calls read.
    ''' </summary>
    Protected Shared Sub SetPeriod(st As Date, en As Date, tm As String, DataModel1 As TSDataModel)
        DataModel1.StartDate = st
        DataModel1.EndDate = en
        DataModel1.Team = tm
    End Sub

    ''' <summary>
    ''' Binds the rows and shows only the named columns, in that order.
    ''' </summary>
    Protected Sub Bind(rows As DataTable, ParamArray cols() As String)
        DataGridView1.DataSource = rows
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.Visible = cols.Contains(col.Name)
            If col.Visible Then col.DisplayIndex = Array.IndexOf(cols, col.Name)
        Next
    End Sub

    Public Sub SelectAll()
        DataGridView1.SelectAll()
    End Sub

    Public Sub CopyToClipboard()
        Dim content As DataObject = DataGridView1.GetClipboardContent()
        If content Is Nothing Then Return
        Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
        MessageBox.Show("Selected data copied to Clipboard - paste into Excel")
    End Sub
End Class

''' <summary>
''' Bookings overlapping the period (GetData 0), with the model's totals row last.
''' </summary>
Public Class Bookings
    Inherits ReportGrid

    Public Sub Run(st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)
        SetPeriod(st, en, tm, DataModel1)
        DataModel1.GetData(0, 0)
        Bind(PerfSummary.ToDataTable(DataModel1.BookingsList), "Team", "Consultant", "Operative", "Role", "Company", "Sector", "StartDate", "EndDate",
             "Shift", "ChargeRate", "PayRate", "Margin", "TrueMargin", "Days", "TotalDays")
    End Sub
End Class

''' <summary>
''' Bookings added in the period (GetData 1: registered or extended in it), with the candidate's owner.
''' </summary>
Public Class NewBookings
    Inherits ReportGrid

    Public Sub Run(st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)
        SetPeriod(st, en, tm, DataModel1)
        DataModel1.GetData(1, 0)
        Bind(PerfSummary.ToDataTable(DataModel1.BookingsList), "Team", "Consultant", "CandidateOwner", "Operative", "Role", "Company", "RegDate",
             "StartDate", "EndDate", "Shift", "ChargeRate", "PayRate", "Margin", "Days")
    End Sub
End Class

''' <summary>
''' Invoiced placements starting in the period (GetPlacements).
''' </summary>
Public Class Placements
    Inherits ReportGrid

    Public Sub Run(st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)
        SetPeriod(st, en, tm, DataModel1)
        Dim dt As DataTable = DataModel1.GetPlacements()
        If dt IsNot Nothing Then Bind(dt, "Username", "CandidateProvider", "Invoiced", "InvoiceTotal")
    End Sub
End Class
