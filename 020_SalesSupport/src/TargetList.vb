' Loads one type of journal event over a date range into a detail grid, counts those rows per
' username into a summary grid, and lets a click on a summary row narrow the detail grid to that
' user. Run does the loading: it clears the detail binding, fetches rows with GetData, builds the
' summary with UsersList, then binds the detail table under a fixed filter until the user clicks.
' SelectAll and ToClipboard act only on the detail grid.
Imports System.ComponentModel
Imports System.Reflection

Public Class TargetList
    ''' <summary>
    ''' Both grids get the same read-only, full-row, alternating-colour styling; only the summary
    ''' grid is auto-resized before fill sizing takes over.
    ''' </summary>
    Private Sub TargetList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me.DataGridView1
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoResizeColumns()
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        End With
        With Me.DataGridView2
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With
    End Sub
    Public Sub Run(startDate As DateTime, endDate As DateTime)
        BindingSource2.DataSource = Nothing
        DataGridView2.Refresh()
        ' When the query throws, GetData returns Nothing, so the detail grid stays cleared and the
        ' summary grid keeps its earlier contents.
        Dim dt As DataTable = GetData(startDate, endDate)
        If dt IsNot Nothing Then
            UsersList(dt)
            BindingSource2.DataSource = dt
            With Me.DataGridView2
                .DataSource = Me.BindingSource2
                .Show()
            End With
            ' The detail grid starts filtered to the literal username xxx; a click on the summary
            ' grid replaces this filter.
            Me.BindingSource2.Filter = "Username='xxx'"
        End If
    End Sub
    Private Function GetData(startDate As Date, endDate As Date) As DataTable
        ' The upper bound is strictly below 23:59:59 on endDate, so events in that day's last
        ' second fall outside the range.
        Dim sql As String = "SELECT Journal.Username, Journal.EventDate as Date, Vacancies.Company, 
                                    Vacancies.JobTitle as Position,  Contacts.DisplayName as Candidate 
                                    FROM Journal INNER JOIN Contacts ON Journal.Text = Contacts.ContactId INNER JOIN 
                                    Vacancies ON Journal.Name = Vacancies.JobNumber 
                                    Where EventDate>='{0}T00:00:00' AND EventDate<'{1}T23:59:59' AND Journal.Event=53
                                    Order by Journal.EventDate DESC"
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The Finally block restores the cursor on both the success and the error path.
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql,
                                                                           startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
        Catch ex As Exception
            MessageBox.Show("Get Target List Data " + ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        ' Reached only after the catch block has shown the error.
        Return Nothing
    End Function
    ''' <summary>
    ''' Tallies rows by the Username text, so rows A, B, A give A=2 and B=1, and each distinct name
    ''' becomes one summary row.
    ''' </summary>
    Private Sub UsersList(ByRef dt As DataTable)
        Dim countDict As New Dictionary(Of String, Integer)
        Dim lst As New List(Of CampaignCounts)
        Dim campaignCount As CampaignCounts
        For Each dr As DataRow In dt.Rows
            If countDict.ContainsKey(dr.Item("Username").ToString) Then
                countDict(dr.Item("Username").ToString) += 1
            Else
                countDict.Add(dr.Item("Username").ToString, 1)
            End If
        Next
        For Each kv As KeyValuePair(Of String, Integer) In countDict
            campaignCount = New CampaignCounts
            campaignCount.Owner = kv.Key
            campaignCount.Count = kv.Value
            lst.Add(campaignCount)
        Next
        BindingSource1.DataSource = ToDataTable(lst)
        With DataGridView1
            .DataSource = BindingSource1
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Takes the first cell of the selected summary row as the user name for the detail filter.
    ''' </summary>
    Private Sub DataGridView1_Click(sender As Object, e As EventArgs) Handles DataGridView1.Click
        If Me.DataGridView1.SelectedRows.Count <> 0 Then
            Dim rowIndex As Integer = Me.DataGridView1.SelectedRows.Item(0).Index
            Dim usr As String = CStr(Me.DataGridView1.Rows(rowIndex).Cells(0).Value)
            ' Apostrophes are doubled so a name such as O'Neil becomes 'O''Neil' and stays valid
            ' in the filter expression.
            Me.BindingSource2.Filter = String.Format("Username='{0}'", Replace(usr, "'", "''"))
        End If
    End Sub
    Public Sub SelectAll()
        DataGridView2.SelectAll()
    End Sub

    Public Sub ToClipboard()
        ' GetClipboardContent returns Nothing when no cells are selected, and the copy includes
        ' header text because of the ClipboardCopyMode set on load.
        Dim content As DataObject = DataGridView2.GetClipboardContent()
        If content IsNot Nothing Then Clipboard.SetDataObject(content)
        DataGridView2.ClearSelection()
    End Sub
    ''' <summary>
    ''' Builds one column per public property of T, named and typed after it, then one row per item;
    ''' an empty list yields the columns with no rows.
    ''' </summary>
    Public Shared Function ToDataTable(Of T)(data As IList(Of T)) As DataTable
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        Dim table As New DataTable()
        For i As Integer = 0 To properties.Count - 1
            Dim [property] As PropertyDescriptor = properties(i)
            table.Columns.Add([property].Name, [property].PropertyType)
        Next
        Dim values As Object() = New Object(properties.Count - 1) {}

        For Each item As T In data
            For i As Integer = 0 To values.Length - 1
                values(i) = properties(i).GetValue(item)
            Next
            ' Rows.Add copies the array's values into a new row, so one buffer is reused for every
            ' item.
            table.Rows.Add(values)
        Next
        Return table
    End Function
End Class
