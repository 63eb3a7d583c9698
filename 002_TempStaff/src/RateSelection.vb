' Shows, in a grid, the rates the current user may see: all public rates plus that user's own
' private rates. The user filters them by client company and by public or private, and picking a
' row builds a RateInstance from it. A shared filterIndex chooses between a company-specific
' clause and a match-all clause in companyFilter, and the toolbar buttons and combo box each join
' that clause with a PublicRate condition. Confirming by button or double-click fills rateInst,
' selectedRateId and selectedRateRole. When a Contract was supplied, it also appends the instance
' to that Contract's Rates and returns OK, while cancel returns Cancel.
Imports RSObjectModel
Imports WindowsApp1.TimesheetData

Public Class RateSelection
    Private Controller As Controller
    Private Booking As Contract = Nothing
    Public rateInst As RateInstance
    Private ds As DataSet
    Private dtRates As DataTable
    Public selectedRateId As String = ""
    Public selectedRateRole As String = ""
    Private clientCompany As String = ""
    Private filterIndex As Integer = 0
    ''' <summary>
    ''' Index 0 is a template that each constructor fills once with the escaped company, e.g. O'Neil
    ''' becomes "CompanyName = 'O''Neil'", and index 1 matches any name; filterIndex picks one and
    ''' starts at 0.
    ''' </summary>
    Private companyFilter() As String = {"CompanyName = '{0}'", "CompanyName like '*'"}
    ''' <summary>
    ''' Keeps the Contract so a chosen rate can be added to it; the UNION's second half also returns
    ''' rates whose ShiftId has no Shifts row, with an empty string in the shift Text column.
    ''' </summary>
    Public Sub New(ByRef bk As Contract)
        InitializeComponent()
        Controller = RSObjectModel.Application.ActiveDocument.DataObject
        Booking = bk
        dtRates = _
            RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Rates.*, Shifts.Text FROM Rates INNER JOIN Shifts ON Rates.ShiftId = Shifts.ShiftId Where PublicRate = 'True' OR (Username = '{0}' AND PublicRate = 'False') Union Select Rates.*,'' as Expr1 From Rates where (PublicRate = 'True' OR (Username = '{0}' AND PublicRate = 'False')) AND NOT EXISTS (SELECT 1 FROM Shifts WHERE Shifts.ShiftId = Rates.ShiftId)", Replace(Controller.CurrentUser, "'", "''")))
        BindingSource1.DataSource = dtRates
        clientCompany = Booking.CompanyName
        ' Formatting overwrites the template, so it must run exactly once per instance; a second
        ' format would find no {0} to replace.
        companyFilter(0) = String.Format(companyFilter(0), Replace(clientCompany, "'", "''"))

    End Sub

    ''' <summary>
    ''' With only a company name, Booking stays Nothing, so selections are not appended anywhere,
    ''' and the inner join alone means rates without a matching shift are not listed.
    ''' </summary>
    Public Sub New(ByVal company As String)
        InitializeComponent()
        Controller = RSObjectModel.Application.ActiveDocument.DataObject
        dtRates = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("SELECT Rates.*, Shifts.Text FROM Rates INNER JOIN Shifts ON Rates.ShiftId = Shifts.ShiftId Where PublicRate = 'True' OR (Username = '{0}' AND PublicRate = 'False')", Replace(Controller.CurrentUser, "'", "''")))
        BindingSource1.DataSource = dtRates
        clientCompany = company
        companyFilter(0) = String.Format(companyFilter(0), Replace(clientCompany, "'", "''"))

    End Sub

    ''' <summary>
    ''' Columns are looked up by name, so these calls depend on the query returning every column
    ''' named here, including the joined Text column.
    ''' </summary>
    Private Sub RateSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cellstyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        cellstyle.Format = "c"

        With Me.DataGridView1
            .DataSource = Me.BindingSource1
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 244, 188)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = False
            .Columns("RateId").Visible = False
            .Columns("CompanyId").Visible = False
            .Columns("PublicRate").Visible = False
            .Columns("Username").Visible = False
            .Columns("UserId").Visible = False
            .Columns("RegDate").Visible = False
            .Columns("Description").Visible = False
            .Columns("ExpiryDate").Visible = False
            .Columns("PayPlan").Visible = False
            .Columns("ShiftId").Visible = False
            .Columns("CompanyName").MinimumWidth = 150
            .Columns("Text").HeaderText = "Shift"
            .Columns("CompanyName").DisplayIndex = 0
            .Columns("Department").DisplayIndex = 1
            .Columns("Role").DisplayIndex = 2
            .Columns("RateName").DisplayIndex = 3
            .Columns("PayRate").DisplayIndex = 4
            .Columns("ChargeRate").DisplayIndex = 5
            .Columns("Text").DisplayIndex = 6
            .Columns("PayRate").DefaultCellStyle = cellstyle
            .Columns("PayRate").Width = 65
            .Columns("ChargeRate").DefaultCellStyle = cellstyle
            .Columns("ChargeRate").Width = 65
            .Columns("RateName").Width = 90
            .Columns("ChargeRate").HeaderText = "Charge"
            .Columns("Text").Width = 90
        End With

        ' Sorting before the initial filter means the first rows shown are already in company
        ' order.
        BindingSource1.Sort = "CompanyName ASC"
        ' Opens on private rates by running the same filter logic a click would, including its
        ' fallback.
        ToolStripButton2.PerformClick()
        AddHandler DataGridView1.RowPostPaint, AddressOf DataGridView1_RowPostPaint

    End Sub

    ''' <summary>
    ''' Shows public rates for the current company choice; if none match, it widens to every public
    ''' rate so the grid is not left empty.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        ToolStripButton1.Checked = True
        ToolStripButton2.Checked = False
        BindingSource1.Filter = companyFilter(filterIndex) + " AND PublicRate = 'True'"

        If BindingSource1.Count = 0 Then
            BindingSource1.Filter = "PublicRate = 'True'"
        End If
    End Sub

    ''' <summary>
    ''' Same as the public button but for private rates; e.g. a client with no private rates shows
    ''' all the user's private rates instead.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        ToolStripButton2.Checked = True
        ToolStripButton1.Checked = False
        BindingSource1.Filter = companyFilter(filterIndex) + " AND PublicRate = 'False'"

        If BindingSource1.Count = 0 Then
            BindingSource1.Filter = "PublicRate = 'False'"
        End If
    End Sub

    ''' <summary>
    ''' The selected grid row's index is used on BindingSource1 because the grid is bound to it, so
    ''' the index refers to the same sorted, filtered row.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If DataGridView1.SelectedRows.Count > 0 Then
            Dim row As DataRowView = BindingSource1(DataGridView1.SelectedRows(0).Index)
            rateInst = New RateInstance
            rateInst.RateId = CStr(row("RateId"))
            ' A blank RateInstanceId marks a new instance, and the fixed start and end dates give
            ' it a wide default validity span.
            rateInst.RateInstanceId = ""
            rateInst.ShiftId = row("ShiftId").ToString
            rateInst.RateName = row("RateName").ToString
            rateInst.Role = row("Role").ToString
            rateInst.PayPlan = CInt(row("PayPlan"))
            rateInst.StartDate = Date.Parse("1 jan 2000")
            rateInst.EndDate = Date.Parse("1 jan 2030")
            ' Null pay or charge rates become 0 rather than failing the decimal conversion.
            If row.Row.IsNull("PayRate") Then
                rateInst.PayRate = 0
            Else
                rateInst.PayRate = CDec(row("PayRate"))
            End If
            If row.Row.IsNull("ChargeRate") Then
                rateInst.ChargeRate = 0
            Else
                rateInst.ChargeRate = CDec(row("ChargeRate"))
            End If
            If Booking IsNot Nothing Then
                Booking.Rates.Add(rateInst)
            End If
            selectedRateId = CStr(row("RateId"))
            selectedRateRole = row("Role").ToString

        End If
        ' OK is returned even when no row is selected; in that case rateInst and the selected
        ' fields are not rebuilt, so callers should check them.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Controller = Nothing
        Booking = Nothing
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Controller = Nothing
        Booking = Nothing
        Me.Close()

    End Sub

    ''' <summary>
    ''' Double-clicking repeats the OK button's row-to-RateInstance steps, with the same defaults,
    ''' and closes the dialog.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim row As DataRowView = BindingSource1(DataGridView1.SelectedRows(0).Index)
            rateInst = New RateInstance
            rateInst.RateId = CStr(row("RateId"))
            rateInst.RateInstanceId = ""
            rateInst.ShiftId = row("ShiftId").ToString
            rateInst.RateName = row("RateName").ToString
            rateInst.Role = row("Role").ToString
            rateInst.PayPlan = CInt(row("PayPlan"))
            If row.Row.IsNull("PayRate") Then
                rateInst.PayRate = 0
            Else
                rateInst.PayRate = CDec(row("PayRate"))
            End If
            If row.Row.IsNull("ChargeRate") Then
                rateInst.ChargeRate = 0
            Else
                rateInst.ChargeRate = CDec(row("ChargeRate"))
            End If
            rateInst.StartDate = Date.Parse("1 jan 2000")
            rateInst.EndDate = Date.Parse("1 jan 2030")
            If Booking IsNot Nothing Then
                Booking.Rates.Add(rateInst)
            End If
            selectedRateId = CStr(row("RateId"))
            selectedRateRole = row("Role").ToString
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Controller = Nothing
        Booking = Nothing
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks rows with no expiry date, or one less than 30 days away, with a 10 by 10 red dot near
    ''' the row's top-left corner; e.g. an expiry 29 days from today gets a dot, 30 days does not.
    ''' </summary>
    Private Sub DataGridView1_RowPostPaint(sender As Object, _
                                           e As DataGridViewRowPostPaintEventArgs)
        If Not BindingSource1.DataMember Is Nothing Then
            ' Guards against indexing an empty filtered list during painting.
            If BindingSource1.Count = 0 Then Exit Sub
            Dim brush As SolidBrush
            If BindingSource1(e.RowIndex)("ExpiryDate") Is DBNull.Value Then
                brush = New SolidBrush(Color.Red)
            Else
                If CDate(BindingSource1(e.RowIndex)("ExpiryDate")) < Date.Today.Date.AddDays(30) Then
                    brush = New SolidBrush(Color.Red)
                Else
                    Exit Sub
                End If
            End If

            e.Graphics.FillEllipse(brush, e.RowBounds.Location.X + 5, e.RowBounds.Y + 4, 10, 10)
            ' Each dot gets its own brush, disposed right after drawing.
            brush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Switches between the company clause and the match-all clause while keeping the current
    ''' public or private choice; unlike the buttons, it applies no fallback when nothing matches.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        filterIndex = ToolStripComboBox1.SelectedIndex

        Dim pubRateFilter As String
        If ToolStripButton1.Checked Then
            pubRateFilter = "PublicRate = 'True'"
        Else
            pubRateFilter = "PublicRate = 'False'"
        End If

        BindingSource1.Filter = companyFilter(filterIndex) + " AND " + pubRateFilter

    End Sub
End Class
