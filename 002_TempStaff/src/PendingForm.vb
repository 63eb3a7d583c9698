' Shows pending contracts in a grid and lets the user edit, add to, delete and filter them.
' PendingControl loads and saves the data and raises events that this form answers: DataSetReady
' binds the grid through BindingSource1, UpdateDisplay refreshes it and DisablePending locks it.
' Double-click edits the selected row in a PendingDetails dialog and saves it. Dropping contact
' data adds a contact to the selected row. The toolbar button deletes a row after writing a
' journal entry, and the text box filters by company name prefix. CloseRequested must run at
' shutdown to detach the events, save and close the control.
Option Explicit On

Imports System.ComponentModel
Imports RSObjectModel

Public Class PendingForm

    Private PendingControl1 As New PendingControl
    ''' <summary>
    ''' Set after the first DataSetReady, so later ones refresh the existing binding instead of
    ''' rebinding.
    ''' </summary>
    Private alreadySetup As Boolean = False
    Private Sub PendingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With DataGridView1
            .AllowDrop = True

            .BackgroundColor = Color.FromArgb(237, 237, 237)

            .ReadOnly = False

            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = False

            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        End With
        ' Handlers are attached before GetData so that events raised while loading reach this
        ' form.
        AddHandler PendingControl1.DisablePending, AddressOf OnDisablePending
        AddHandler PendingControl1.UpdateDisplay, AddressOf OnUpdateDisplay
        AddHandler PendingControl1.DataSetReady, AddressOf OnDataSetReady
        PendingControl1.GetData()        ' read the information

    End Sub
    Private Sub OnDisablePending()
        DataGridView1.Enabled = False
        ' The null-conditional skips the clear when no DataSet has been loaded yet.
        PendingControl1.DataSet?.Clear()
    End Sub

    Private Sub OnDataSetReady()
        'we only setup the binding source once
        If alreadySetup Then
            ' False means the schema is unchanged; only row values are re-read, so the column
            ' setup is kept.
            BindingSource1.ResetBindings(False)
            RSObjectModel.Application.ShowStatus(Me, "Pending contracts refreshed at " & Date.Now.ToString("HH:mm"))
            Return
        End If
        BindingSource1.DataSource = PendingControl1.DataSet
        BindingSource1.DataMember = "PendingContracts"
        DataGridView1.DataSource = BindingSource1
        ' Runs after binding because the grid only generates the named columns once DataSource is
        ' set.
        SetColumns()
        alreadySetup = True
    End Sub

    Private Sub OnUpdateDisplay()
        BindingSource1.ResetCurrentItem()
        DataGridView1.Refresh()
        SetColumns()

    End Sub

    Private Sub SetColumns()
        Try
            With Me.DataGridView1
                ' If any named column is absent, the first failed lookup jumps to the catch, and
                ' the settings after it are not applied.
                .Columns.Item("CompanyName").HeaderText = "Company"
                .Columns.Item("PositionsCount").HeaderText = "Temps Count"
                .Columns.Item("Position").HeaderText = "Role"
                .Columns.Item("PendingId").Visible = False
                .Columns.Item("CompanyId").Visible = False
                .Columns.Item("ContactId").Visible = False

                .Columns.Item("Notes").Visible = True
                .Columns.Item("Notes").Width = 130

                .Columns.Item("Shift").Width = 100
                .Columns.Item("RequestedBy").Width = 90
                .Columns.Item("PositionsCount").Width = 50
                .Columns.Item("StartDate").Width = 90
                .Columns.Item("EndDate").Width = 90

                .Columns.Item("StartDate").DefaultCellStyle.Format = "ddd d MMM"
                .Columns.Item("EndDate").DefaultCellStyle.Format = "ddd d MMM"
                ' Display positions only; the columns' indexes in the table stay as they are.
                .Columns.Item("CompanyName").DisplayIndex = 3
                .Columns.Item("Shift").DisplayIndex = 7
            End With

        Catch ex As Exception
            MessageBox.Show("Columns error - please update your database")
        End Try

    End Sub
    Public Sub CloseForm()
        ' The result is ignored because CloseRequested always returns True.
        CloseRequested()
    End Sub
    Public Function CloseRequested() As Boolean
        ' Handlers are removed first, so no events raised during save or shutdown reach this form.
        RemoveHandler PendingControl1.DisablePending, AddressOf OnDisablePending
        RemoveHandler PendingControl1.UpdateDisplay, AddressOf OnUpdateDisplay
        RemoveHandler PendingControl1.DataSetReady, AddressOf OnDataSetReady
        PendingControl1.SaveChanges()
        PendingControl1.CloseDown()
        PendingControl1 = Nothing
        Return True    'always allow close
    End Function

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim PendingDetailsForm As New PendingDetails
        ' Moves Current to the selected row, so each read and write below uses that row.
        BindingSource1.Position = DataGridView1.SelectedRows(0).Index
        ' set the control properties 
        If BindingSource1.Current()("StartDate") IsNot DBNull.Value Then PendingDetailsForm.StartDate = CDate(BindingSource1.Current()("StartDate"))
        If BindingSource1.Current()("EndDate") IsNot DBNull.Value Then PendingDetailsForm.EndDate = CDate(BindingSource1.Current()("EndDate"))
        PendingDetailsForm.Shift = BindingSource1.Current()("Shift").ToString
        PendingDetailsForm.TempsCounts = CInt(BindingSource1.Current()("PositionsCount"))
        PendingDetailsForm.Notes = BindingSource1.Current()("Notes").ToString
        PendingDetailsForm.JobRole = BindingSource1.Current()("Position").ToString
        PendingDetailsForm.Company = BindingSource1.Current()("CompanyName").ToString
        PendingDetailsForm.RequestedBy = BindingSource1.Current()("RequestedBy").ToString
        ' Company is shown but not copied back, so only the other fields change on OK.
        If PendingDetailsForm.ShowDialog() = DialogResult.OK Then
            BindingSource1.Current()("StartDate") = PendingDetailsForm.StartDate
            BindingSource1.Current()("EndDate") = PendingDetailsForm.EndDate
            BindingSource1.Current()("Notes") = PendingDetailsForm.Notes
            BindingSource1.Current()("Position") = PendingDetailsForm.JobRole
            BindingSource1.Current()("Shift") = PendingDetailsForm.Shift
            BindingSource1.Current()("PositionsCount") = PendingDetailsForm.TempsCounts
            BindingSource1.Current()("RequestedBy") = PendingDetailsForm.RequestedBy
            ' EndEdit commits the field changes to the underlying row before SaveChanges runs.
            BindingSource1.EndEdit()
            PendingControl1.SaveChanges()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        PendingDetailsForm.Dispose()
    End Sub


    Private Sub DataGridView1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub DataGridView1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
        Dim dataObj As DataObject = e.Data
        If dataObj.GetDataPresent(DataFormats.CommaSeparatedValue, False) Then
            ' The dropped text is read as comma-separated fields. For example, "0,ABC" gives type
            ' 0 and contact id "ABC".
            Dim InfoArray As String() = dataObj.GetData(DataFormats.CommaSeparatedValue, False).Split(",")
            If CInt(InfoArray(0)) = 0 Then    'type 0 is a contact
                Dim PendingId As String = ""
                ' If no row is selected, ContactAdded gets an empty pending id.
                If DataGridView1.SelectedRows.Count > 0 Then
                    ' Column 0 of the selected row holds the pending id.
                    PendingId = BindingSource1(DataGridView1.SelectedRows(0).Index)(0).ToString
                End If
                PendingControl1.ContactAdded(InfoArray(1), PendingId)
                ' Selects the last row in the binding source, where a row appended by ContactAdded
                ' appears.
                DataGridView1.Rows(BindingSource1.Count - 1).Selected = True
            End If
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        If MessageBox.Show("Are you sure you want to delete this Pending booking ?", "Delete Pending Booking", MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub
        ' The row index is captured once, so the journal values and the delete both refer to the
        ' same row.
        Dim PendingRow As Integer = DataGridView1.SelectedRows(0).Index
        ' insert a record to the system journal
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery( _
           String.Format("Insert Into Journal (EventId, EventDate, Event, Username, Text, Value,EntityId, Name) Values('{0}', '{1}',34, '{2}','{3}','{4}','{5}','{6}')", _
                      RSObjectModel.Application.Factory.GetStringKey, DateTime.Now.ToString("dd MMM yyyy"), _
                      Replace(RSObjectModel.Application.LoginName, "'", "''"), _
                      BindingSource1.Item(PendingRow)("CompanyName").ToString.Replace("'", "''"), _
                         BindingSource1.Item(PendingRow)("PositionsCount").ToString.Replace("'", "''"), _
                         BindingSource1.Item(PendingRow)("ContactId").ToString.Replace("'", "''"), _
                         BindingSource1.Item(PendingRow)("Position").ToString.Replace("'", "''")))
        ' Column 0 is passed as the record key to delete.
        PendingControl1.DeleteRecord(CStr(BindingSource1.Item(PendingRow)(0)))
    End Sub

    Private Sub ToolStripTextBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox1.KeyUp
        ' An empty box removes the filter. Otherwise the box text becomes a prefix match.
        If ToolStripTextBox1.TextLength = 0 Then
            BindingSource1.RemoveFilter()
            Return
        End If
        ' For example, "O'Br" becomes CompanyName Like 'O''Br*'. Text made only of spaces trims to
        ' Like '*', which matches every company.
        BindingSource1.Filter = String.Format("CompanyName Like '{0}*'", ToolStripTextBox1.Text.Trim.Replace("'", "''"))
    End Sub

    Private Sub ToolStripTextBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripTextBox1.MouseDown
        ' Clicking the box clears the text and the filter, which shows all rows again.
        ToolStripTextBox1.Clear()
        BindingSource1.RemoveFilter()
    End Sub
End Class
