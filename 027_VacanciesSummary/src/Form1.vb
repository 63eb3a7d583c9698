' Shows a summary grid of vacancies for a date range, which can be filtered by consultant prefix
' and by open or closed status. On load the form fills the consultant combo with users who are not
' suspended, styles the grid and creates a Report dated today. It shows the Report's start and end
' dates in two date editors, loads the data, binds the listing through BindingSource1 and applies
' the filter. Changing a date updates the Report's range and clears the listing, and data reloads
' only through BarButtonItem1. Each filter control rebuilds the whole filter string through
' SetFilter, which reads the shared consultant field and the two status check items.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports RSFunctions2
Imports System.ComponentModel

Public Class Form1
    ''' <summary>
    ''' Created in Form1_Load, so any handler that reaches it relies on load having already run.
    ''' </summary>
    Private results As Report

    ''' <summary>
    ''' Consultant name prefix read by SetFilter. An empty value matches every consultant.
    ''' </summary>
    Private consultant As String = ""

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddUsers()
        With DataGridView1
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        End With

        results = New Report

        AddHandler BarCheckItem1.CheckedChanged, AddressOf BarCheckItem1_CheckedChanged
        results.ReportDate = Date.Today
        results.SetDates()
        ' The editors are filled before their EditValueChanged handlers are attached at the end of
        ' this method, so these assignments do not clear the listing.
        BarEditItem2.EditValue = results.StartReport
        BarEditItem3.EditValue = results.EndReport

        ' PerformClick runs BarButtonItem1_ItemClick, which loads and binds the data. That binding
        ' generates the grid columns that SetColumns then looks up by name.
        BarButtonItem1.PerformClick()
        BindingSource1.DataSource = results.ResultsListing
        DataGridView1.DataSource = BindingSource1
        SetColumns()
        BindingSource1.Filter = SetFilter()

        AddHandler BarEditItem2.EditValueChanged, AddressOf BarEditItem2_EditValueChanged
        AddHandler BarEditItem3.EditValueChanged, AddressOf BarEditItem3_EditValueChanged
    End Sub

    Private Sub SetColumns()
        Dim mStyle As New DataGridViewCellStyle
        ' Assigning mStyle replaces the whole default style of the RegDate column, not just its
        ' format.
        mStyle.Format = "dd MMM yyyy"

        ' If a column name is missing, the exception is shown and the remaining settings in the
        ' block are skipped. The sort below still runs.
        Try
            With DataGridView1
                .Columns("JobNumber").Visible = False
                .Columns("Fee(%)").Width = 70
                .Columns("FirstInterviews").Width = 70
                .Columns("CVsSent").Width = 80
                .Columns("RegDate").DefaultCellStyle = mStyle
                .Columns("RegDate").Width = 85
                .Columns("RegDate").HeaderText = "Job Date"
                .Columns("CVsSent").HeaderText = "CVs Sent"
                .Columns("Salary").DefaultCellStyle.Format = "c"
                .Columns("SalaryRangeLow").DefaultCellStyle.Format = "c"
                .Columns("SalaryRangeHigh").DefaultCellStyle.Format = "c"
                .Columns("FeeAmount").DefaultCellStyle.Format = "c"
                .Columns("InvoiceTotal").DefaultCellStyle.Format = "c"
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        BindingSource1.Sort = "Consultant ASC"

    End Sub

    Private Sub BarEditItem2_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        results.StartReport = CDate(BarEditItem2.EditValue)
        ' The grid stays empty until BarButtonItem1 reloads the data with the new range.
        results.ResultsListing.Clear()
    End Sub

    Private Sub BarEditItem3_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        results.EndReport = CDate(BarEditItem3.EditValue)
        results.ResultsListing.Clear()

        BindingSource1.DataSource = results.ResultsListing
        BindingSource1.Filter = SetFilter()
        DataGridView1.DataSource = BindingSource1
    End Sub


    ''' <summary>
    ''' Builds a BindingSource filter expression. For example, a consultant of " O'Neil " with only
    ''' BarCheckItem2 checked gives "Consultant Like 'O''Neil*' AND Status='Open'". Trimming and
    ''' doubling the quote keep the name a valid string literal.
    ''' </summary>
    Private Function SetFilter() As String

        Dim myFilter As String
        Dim myConsultantFilter As String

        BindingSource1.RemoveFilter()

        If String.IsNullOrEmpty(consultant) Then
            myConsultantFilter = "Consultant Like '*'"
        Else
            myConsultantFilter = String.Format("Consultant Like '{0}*'", consultant.Trim.Replace("'", "''"))
        End If

        ' When both status boxes are checked, or neither is, no status clause is added, so both
        ' statuses show.
        If BarCheckItem2.Checked = BarCheckItem3.Checked Then
            myFilter = myConsultantFilter
        ElseIf BarCheckItem2.Checked Then
            myFilter = myConsultantFilter & " AND Status='Open'"
        ElseIf BarCheckItem3.Checked Then
            myFilter = myConsultantFilter & " AND Status='Closed'"
        Else
            myFilter = myConsultantFilter
        End If

        Return myFilter

    End Function


    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        ' Only users whose IsManager setting converts to True can copy. Other users get no action
        ' and no message.
        If CBool(RSObjectModel.Application.Settings.IsManager) Then
            ' Because of the ClipboardCopyMode set in Form1_Load, the copied content includes the
            ' header text. Nothing is returned when no cells are selected.
            Dim d As DataObject = DataGridView1.GetClipboardContent()

            If d IsNot Nothing Then
                Clipboard.SetDataObject(d)
                MessageBox.Show("Copied to Clipboard - please paste into Excel")
            End If
        End If
    End Sub

    Private Sub AddUsers()

        Try
            ' The rows are sorted by Username so the combo lists the names alphabetically.
            Dim dvUser As New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Users"))
            dvUser.Sort = "Username ASC"

            For Each user As DataRowView In dvUser
                ' A DBNull in Suspended makes CBool throw. The Catch then shows the error, and no
                ' further users are added.
                If CBool(user("Suspended")) = False Then
                    CType(BarEditItem1.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(user("Username").ToString.Trim)
                End If
            Next

            dvUser.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub OnPeriodSelected()

        ' When the start date is later than the end date, a message is shown and the editors are
        ' left unchanged.
        If results.StartReport > results.EndReport Then
            MessageBox.Show("The Start date is later than the End date")
            Exit Sub
        End If

        BarEditItem2.EditValue = results.ReportStart
        BarEditItem3.EditValue = results.ReportEnd

    End Sub

    Private Sub BarEditItem1_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem1.EditValueChanged
        ' A non-empty choice unchecks BarCheckItem1. Its handler only acts when the item becomes
        ' checked, so this does not loop back here.
        If Not String.IsNullOrEmpty(CStr(BarEditItem1.EditValue)) Then BarCheckItem1.Checked = False
        consultant = CStr(BarEditItem1.EditValue)
        BindingSource1.Filter = SetFilter()
    End Sub

    Private Sub BarCheckItem1_CheckedChanged(ByVal sender As Object, ByVal e As ItemClickEventArgs)
        ' Only checking clears the consultant, while unchecking changes nothing. Setting EditValue
        ' also fires BarEditItem1_EditValueChanged, which stores the empty value and reapplies the
        ' filter again.
        If BarCheckItem1.Checked Then
            consultant = ""
            BarEditItem1.EditValue = String.Empty
            BindingSource1.Filter = SetFilter()
        End If
    End Sub


    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Dim myRow As Integer

        Try

            If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

            ' The grid row index is used to index BindingSource1. This works because the grid is
            ' bound to it and shows its filtered and sorted order.
            myRow = DataGridView1.SelectedRows.Item(0).Index
            RSObjectModel.Application.Factory.ShowVacancy(BindingSource1.Item(myRow)("JobNumber").ToString, BindingSource1.Item(myRow)("Company").ToString)
        Catch ex As Exception
            ' Any failure while opening the vacancy is ignored without a message.
            Exit Sub
        End Try
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' Fills ResultsListing for the Report's current dates. The rebind and the filter then
        ' refresh the grid.
        results.GetVacancyData()
        BindingSource1.DataSource = results.ResultsListing
        BindingSource1.Filter = SetFilter()
        DataGridView1.DataSource = BindingSource1
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Cancel stops the grid's default error handling, and the exception text is shown instead.
        e.Cancel = True
        MessageBox.Show(e.Exception.ToString)
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Dim def As New Definitions
        def.ShowDialog()
        def.Dispose()
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BarCheckItem2.CheckedChanged, BarCheckItem3.CheckedChanged
        BindingSource1.Filter = SetFilter()
    End Sub


    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

        ' Header cells, where RowIndex is -1, and column 17 are left untouched.
        If e.RowIndex <> -1 AndAlso e.ColumnIndex <> 17 Then
            If String.IsNullOrWhiteSpace(e.Value.ToString) = False Then
                ' Raw values whose text is "0" or "£0.00" are shown blank, so zero counts and
                ' amounts leave the cell empty.
                If String.Equals(e.Value.ToString, "0") Then
                    e.Value = ""
                ElseIf String.Equals(e.Value.ToString, "£0.00") Then
                    e.Value = ""
                End If
            End If
        End If
    End Sub

End Class
