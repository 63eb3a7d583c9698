' Shows one week of account rows in a read-only grid and hands exports and closing to the
' AccountsControl instance it owns. On load, the grid is styled, two handlers are attached to that
' controller's events, and only then is GetData called, so events raised during loading still
' reach the form. The DataTableSetup event binds the controller's table through BindingSource1,
' sorts it by company and formats the columns. The DataInput event writes the week range into the
' toolbar box.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Public Class Accounts

    Private AccControl As New AccountsControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub Accounts_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Me.DataGridView1

            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True

            ' Copying selected rows to the clipboard always includes the column header text.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

        End With

        AddHandler AccControl.DataTableSetup, AddressOf OnDataTableSetup
        AddHandler AccControl.DataInput, AddressOf OnDataInput

        AccControl.GetData()

    End Sub

    Private Sub OnDataTableSetup()

        ' Binding goes through BindingSource1, so the Sort below can be set without changing the
        ' underlying table's order.
        Me.BindingSource1.DataSource = AccControl.DataTable
        Me.DataGridView1.DataSource = Me.BindingSource1
        ' The table must already hold a CompanyName column, or setting this sort fails.
        Me.BindingSource1.Sort = "CompanyName ASC"

        SetGrid()

    End Sub

    Private Sub OnDataInput()

        ' The range covers seven days, counting the week-end day itself, because it starts six
        ' days before WeekEnd.
        Me.ToolStripTextBox1.Text = AccControl.WeekEnd.AddDays(-6).ToString("dd MMM yyyy") & " to " & AccControl.WeekEnd.ToString("dd MMM yyyy")

    End Sub


    ''' <summary>
    ''' Columns are looked up by name, so every name here must exist in the bound table, or the
    ''' lookup returns Nothing and the assignment throws.
    ''' </summary>
    Private Sub SetGrid()

        Dim cs As New DataGridViewCellStyle
        ' "c" formats the value as currency in the current culture, and "F2" gives two decimals,
        ' so 7.5 hours shows as 7.50.
        cs.Format = "c"

        Dim cs2 As New DataGridViewCellStyle
        cs2.Format = "F2"

        With Me.DataGridView1

            ' Columns
            .Columns("ContractId").Visible = False
            .Columns("Worked").DefaultCellStyle = cs2
            .Columns("Worked").Width = 80

            .Columns("PayRate").DefaultCellStyle = cs
            .Columns("PayRate").Width = 80

            .Columns("ChargeRate").DefaultCellStyle = cs
            .Columns("ChargeRate").Width = 80

            .Columns("TotalPay").DefaultCellStyle = cs
            .Columns("TotalCharge").DefaultCellStyle = cs

            .Columns("PAYE").Width = 60

            .Columns("PayRollNo").Width = 80

            .Columns("SiteReference").HeaderText = "SiteRef"
            .Columns("Description").HeaderText = "Job"

            ' DisplayIndex changes only the on-screen column order, not the order of the bound
            ' table's columns.
            .Columns("CompanyName").DisplayIndex = 0
            .Columns("Client").DisplayIndex = 1
            .Columns("Operative").DisplayIndex = 2
            .Columns("Description").DisplayIndex = 3


        End With

    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        AccControl.CreateSpreadSheet()

    End Sub

    Public Sub CloseForm()

        CloseRequested()

    End Sub

    ''' <summary>
    ''' The controller is always closed, and True is always returned, so the caller may go on and
    ''' close the form.
    ''' </summary>
    Public Function CloseRequested() As Boolean

        AccControl.Close()

        Return True

    End Function

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        AccControl.CreateSageFile()

    End Sub
End Class
