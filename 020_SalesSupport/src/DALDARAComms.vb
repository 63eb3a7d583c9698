' Shows contact log entries for a date range in two read-only grids: a summary of unique contacts
' per consultant and a detail list of log rows. Run fetches the rows through GetData and passes
' them to UniqueContacts for the summary grid. It then binds the full table to the detail grid
' through BindingSource1. Clicking a summary row filters the detail grid to that consultant, and
' SelectAll followed by ToClipboard copies the detail rows with their headers.
Imports System.ComponentModel
Imports System.Reflection
Imports RSFunctions2
Imports RSProps2
Public Class DALDARAComms
  Private dvUsers As DataView
  ''' <summary>
  ''' Both grids get the same look and are read-only with full-row selection. Only DataGridView1
  ''' sizes its columns to their content before switching to fill mode.
  ''' </summary>
  Private Sub DALDARAComms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    With DataGridView1
      .EnableHeadersVisualStyles = False
      .ColumnHeadersDefaultCellStyle.BackColor = Color.White
      .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
      .RowHeadersDefaultCellStyle.BackColor = Color.White
      .AllowUserToAddRows = False
      .AllowUserToDeleteRows = False
      .SelectionMode = DataGridViewSelectionMode.FullRowSelect
      .AutoResizeColumns()
      .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
      ' Initialise grid (set properties, font and style)
      .RowsDefaultCellStyle.BackColor = Color.White
      .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
      .GridColor = Color.Gainsboro
      .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
      .ReadOnly = True
    End With

    With DataGridView2
      .EnableHeadersVisualStyles = False
      .ColumnHeadersDefaultCellStyle.BackColor = Color.White
      .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
      .RowHeadersDefaultCellStyle.BackColor = Color.White
      .AllowUserToAddRows = False
      .AllowUserToDeleteRows = False
      .SelectionMode = DataGridViewSelectionMode.FullRowSelect
      .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
      ' Initialise grid (set properties, font and style)
      .RowsDefaultCellStyle.BackColor = Color.White
      .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
      .GridColor = Color.Gainsboro
      .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
      .ReadOnly = True
    End With
  End Sub

  Public Sub Run(startDate As Date, endDate As Date)
    ' Unbinding first leaves the detail grid empty if the query below fails.
    BindingSource1.DataSource = Nothing
    DataGridView1.Refresh()
    Dim dt As DataTable
    dt = GetData(startDate, endDate)
    If dt IsNot Nothing Then
      Dim distinctContacts As Dictionary(Of String, Integer)
      distinctContacts = UniqueContacts(dt)
      ' ToList turns the dictionary into KeyValuePair items, whose Key and Value properties become
      ' the column names that are renamed below.
      BindingSource2.DataSource = distinctContacts.ToList
      With DataGridView2
        .DataSource = BindingSource2
        .Columns("Key").HeaderText = "Consultant"
        .Columns("Value").HeaderText = "Unique Contacts"
        .Show()
      End With
      BindingSource1.DataSource = dt
      With DataGridView1
        .DataSource = BindingSource1
        .Show()
        .Columns("Subject").Width = 400
      End With
      ' Starts the detail grid filtered to username xxx; clicking a consultant in DataGridView2
      ' replaces this filter.
      BindingSource1.Filter = "Username='xxx'"
    End If
  End Sub

  ''' <summary>
  ''' Counts rows per Username, wraps each total in a CampaignCounts and binds them to DataGridView2
  ''' through ToDataTable; rows for A, A, B give A=2 and B=1.
  ''' </summary>
  Private Sub UsersList(ByRef dt As DataTable)
    Dim d As New Dictionary(Of String, Integer)
    Dim titles As New List(Of CampaignCounts)
    For Each row As DataRow In dt.Rows()
      If d.ContainsKey(row("Username").ToString) Then
        d(row("Username").ToString) += 1
      Else
        d.Add(row("Username").ToString, 1)
      End If
    Next
    Dim cc As CampaignCounts
    For Each c As KeyValuePair(Of String, Integer) In d
      cc = New CampaignCounts
      cc.Owner = c.Key
      cc.Count = c.Value
      titles.Add(cc)
    Next
    BindingSource2.DataSource = ToDataTable(Of CampaignCounts)(titles)
    With DataGridView2
      .DataSource = BindingSource2
      .Show()
    End With
  End Sub
  Private Function GetData(startDate As Date, endDate As Date) As DataTable
    Dim sql As String
    ' Both dates fill the placeholders as yyyy-MM-dd, so the range starts at midnight of startDate
    ' and stops before 23:59:59 on endDate; only LogItems with Type 5 and Icon 15 are returned.
    sql = "Select Users.Username, LogDate, Contacts.DisplayName as Name, Subject 
                                      From LogItems INNER JOIN 
                                      Contacts ON LogItems.ItemId = Contacts.ContactId INNER JOIN
                                      Users ON LogItems.UserId = Users.UserId
                                      Where LogItems.Type=5 AND Icon=15 
                                      AND LogDate>='{0}T00:00:00' AND LogDate < '{1}T23:59:59'
                                      Order By LogDate, Contacts.Username"
    Try
      Cursor.Current = Cursors.WaitCursor
      Return RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
    Catch ex As Exception
      ' Any failure is shown as a message and the function falls through to return Nothing, while
      ' Finally restores the cursor either way.
      MessageBox.Show(ex.ToString)
    Finally
      Cursor.Current = Cursors.Default
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' Counts how many different contact names occur for each consultant, checking each row against
  ''' the list of pairs already seen; rows (A,X), (A,X), (A,Y), (B,X) give A=2 and B=1.
  ''' </summary>
  Private Function UniqueContacts(ByVal dt As DataTable) As Dictionary(Of String, Integer)
    Dim counts As New Dictionary(Of String, Integer)
    Dim cons As New List(Of UserContacts)
    Try
      For Each row As DataRow In dt.Rows()
        If cons.Find(Function(p) p.Username = row("Username").ToString And p.Name = row("Name").ToString) Is Nothing Then
          cons.Add(New UserContacts(row("Username").ToString, row("Name").ToString))
          If Not counts.ContainsKey(row("Username").ToString) Then
            counts.Add(row("Username").ToString, 1)
          Else
            counts(row("Username").ToString) += 1
          End If
        End If
      Next
      Return counts
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
    Return Nothing
  End Function

  Public Sub SelectAll()
    DataGridView1.SelectAll()
  End Sub

  Public Sub ToClipboard()
    ' GetClipboardContent yields Nothing when no cells are selected, and the clipboard is then
    ' left unchanged.
    Dim content As DataObject = DataGridView1.GetClipboardContent()
    If content IsNot Nothing Then Clipboard.SetDataObject(content)
    DataGridView1.ClearSelection()
  End Sub

  Public Sub CloseDown()

  End Sub
  Private Sub DataGridView2_Click(sender As Object, e As EventArgs) Handles DataGridView2.Click
    If DataGridView2.SelectedRows.Count = 0 Then
      Return
    End If
    Dim index As Integer = DataGridView2.SelectedRows(0).Index
    Dim s As String = DataGridView2.Rows(index).Cells(0).Value
    ' Doubling single quotes keeps the name a valid filter literal, so a'b becomes 'a''b'.
    BindingSource1.Filter = String.Format("Username='{0}'", Replace(s, "'", "''"))
  End Sub

  ''' <summary>
  ''' Builds one column per property of T, typed as that property, and one row per item, read
  ''' through the property descriptors; an empty list gives a table with columns but no rows.
  ''' </summary>
  Public Shared Function ToDataTable(Of T)( _
   ByVal data As IList(Of T)) As DataTable

    Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
    Dim table As New DataTable()

    For i As Integer = 0 To props.Count - 1
      Dim prop As PropertyDescriptor = props(i)
      table.Columns.Add(prop.Name, prop.PropertyType)
    Next

    Dim values As Object() = New Object(props.Count - 1) {}
    For Each item As T In data

      For i As Integer = 0 To values.Length - 1
        values(i) = props(i).GetValue(item)
      Next
      table.Rows.Add(values)
    Next

    Return table

  End Function

End Class
