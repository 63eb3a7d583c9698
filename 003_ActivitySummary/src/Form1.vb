Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports Microsoft.VisualBasic.CompilerServices

Public Class Form1
    Private startDate As Date
    Private endDate As Date
    Private selectedTeam As String = String.Empty
    Private Report1 As New Report
    Private Details1 As Details
    Private leadSelection As Integer = 0

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LastWeek()
        SetGrid()
        SetGrid2()
        Details1 = New Details(Report1.ColumnsListObject)
        Report1.AllConsultants = False

        If RSObjectModel.Application.CustomTables.Tables("Teams").Rows.Count = 0 Then
            BarEditItem3.Enabled = False
        Else
            If IsConsultant() Then
                BarEditItem3.Enabled = False
            Else
                BarEditItem3.EditValue = "All Consultants"
                Dim dv As DataView
                Dim drv As DataRowView
                dv = New DataView(RSObjectModel.Application.CustomTables.Tables("Teams"))
                dv.Sort = "TeamName ASC"
                CType(BarEditItem3.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Consultants")
                For Each drv In dv
                    CType(BarEditItem3.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("TeamName").ToString)
                Next
                dv.Dispose()
                AddHandler BarEditItem3.EditValueChanged, AddressOf BarEditItem3_EditValueChanged
            End If
        End If

        AddHandler BarCheckItem1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler BarCheckItem2.CheckedChanged, AddressOf CheckBox2_CheckedChanged
    End Sub

    Private Sub BarEditItem3_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem3.EditValueChanged
        If String.IsNullOrEmpty(BarEditItem3.EditValue) Then
            Return
        Else
            If BarEditItem3.EditValue = "All Consultants" Then
                selectedTeam = String.Empty
                Report1.AllConsultants = True
            Else
                selectedTeam = BarEditItem3.EditValue
            End If
        End If
    End Sub

    Private Function IsConsultant() As Boolean
        If RSObjectModel.Application.Settings.IsManager Then Return False
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Teams.TeamName From Users Inner Join Teams On Users.TeamId = Teams.TeamId Where Users.UserName='{0}'", Replace(RSObjectModel.Application.LoginName, "'", "''")))
        If dt.Rows.Count = 0 Then Return False
        selectedTeam = dt.Rows(0)(0).ToString
        Return True
    End Function

    Private Sub BarEditItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarEditItem1.ItemClick
        Dim d As New DateSelector
        d.ShowDialog()
        BarEditItem1.EditValue = d.dateSelected.ToString("dd MMM yyyy")
        startDate = d.dateSelected
        d.Dispose()

    End Sub

    Private Sub BarEditItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarEditItem2.ItemClick
        Dim d As New DateSelector
        d.ShowDialog()
        BarEditItem2.EditValue = d.dateSelected.ToString("dd MMM yyyy")
        endDate = d.dateSelected
        d.Dispose()

    End Sub

    Public Sub LastWeek()
        Dim dist As Integer
        Try
            Select Case Date.Today.DayOfWeek
                Case DayOfWeek.Monday
                    dist = 0
                Case DayOfWeek.Tuesday
                    dist = -1
                Case DayOfWeek.Wednesday
                    dist = -2
                Case DayOfWeek.Thursday
                    dist = -3
                Case DayOfWeek.Friday
                    dist = -4
                Case DayOfWeek.Saturday
                    dist = -5
                Case DayOfWeek.Sunday
                    dist = -6
            End Select
            startDate = Date.Today.AddDays(dist)
            startDate = startDate.AddDays(-7)
            endDate = startDate.AddDays(6)
            BarEditItem1.EditValue = startDate.ToString("dd MMM yyyy")
            BarEditItem2.EditValue = endDate.ToString("dd MMM yyyy")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub


    Private Sub SetGrid()
        With DataGridView1
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightYellow
            .AllowDrop = True
            .BackgroundColor = System.Drawing.SystemColors.Window
            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = System.Drawing.Color.White
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
            .ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Segoe UI", 9, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.Gainsboro
            .MultiSelect = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

        End With
    End Sub

    Private Sub SetGrid2()
        With DataGridView2
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(229, 240, 250)
            .AllowDrop = True
            .BackgroundColor = System.Drawing.SystemColors.Window
            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = System.Drawing.Color.White
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
            .ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.White
            .MultiSelect = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        End With
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Report1.SelectedTeam = selectedTeam
        Report1.Run(startDate, endDate)
        BindingSource1.DataSource = Report1.Results
        DataGridView1.DataSource = BindingSource1
        Me.SetColumns()
        If Not RSObjectModel.Application.Settings.IsManager Then
            BindingSource1.Filter = String.Format("Consultant='{0}'", Replace(RSObjectModel.Application.LoginName, "'", "''"))
        Else
            BindingSource1.RemoveFilter()

        End If

    End Sub

    Private Sub SetColumns()
        For Each c As ReportColumn In Report1.ColumnsListObject
            If c.IsVisible Then
                DataGridView1.Columns(c.MenuItem).Visible = c.IsVisible
            End If
        Next
        Dim configs() As DataRow = RSObjectModel.Application.CustomTables.Tables("Settings").Select("Id=236")
        If configs.Length = 0 Then
            Return
        End If
        For Each config As DataRow In configs
            With DataGridView1.Columns
                If .Contains(config("StrValue1").ToString) Then .Item(config("StrValue1").ToString).Visible = False
            End With

        Next
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        'collect selected info
        If DataGridView1.Rows.Count = 0 OrElse DataGridView1.SelectedCells.Count = 0 Then Return
        Dim indexCurrentColumn As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        Dim val As String = BindingSource1(DataGridView1.SelectedCells(0).RowIndex)(0)
        Dim lab As String = DataGridView1.Columns(indexCurrentColumn).HeaderText
        If indexCurrentColumn = 0 Then Return
        If String.Equals("Totals", val) Then Return
        Select Case lab.ToLower
            Case "cvsreceived"
            Case "speccvs"
            Case "specdetails"
            Case "meetings"
            Case "interviews"
            Case "starters"
            Case "roles"
            Case "emailssent"
            Case Else
        End Select

        Details1.ShowDetails(lab, val, startDate, endDate, leadSelection)
        BindingSource2.DataSource = Details1.DetailedResults
        DataGridView2.DataSource = BindingSource2

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)
        RemoveHandler BarCheckItem2.CheckedChanged, AddressOf CheckBox2_CheckedChanged
        If BarCheckItem1.Checked Then
            leadSelection = 0
        Else
            leadSelection = 1
        End If
        AddHandler BarCheckItem2.CheckedChanged, AddressOf CheckBox2_CheckedChanged
        If IsLeadSelected() Then
            BarButtonItem1.PerformClick()
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs)
        RemoveHandler BarCheckItem1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        If BarCheckItem2.Checked Then
            leadSelection = 1
        Else
            leadSelection = 0
        End If
        AddHandler BarCheckItem1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        If IsLeadSelected() Then
            BarButtonItem1.PerformClick()
        End If
    End Sub

    Private Function IsLeadSelected() As Boolean
        If DataGridView1.Rows.Count = 0 OrElse DataGridView1.SelectedCells.Count = 0 Then
            Return False
        Else
            Dim indexCurrentColumn As Integer = DataGridView1.SelectedCells(0).ColumnIndex
            If String.Equals(DataGridView1.Columns(indexCurrentColumn).HeaderText, "Lead") Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        With DataGridView1
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            .SelectAll()
            Dim content As DataObject = DataGridView1.GetClipboardContent()
            If content IsNot Nothing Then Clipboard.SetDataObject(content)
            .ClearSelection()
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
        End With
        MessageBox.Show("Listing copied to Clipboard - paste into Excel")

    End Sub
End Class
