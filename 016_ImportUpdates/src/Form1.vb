Imports System.Text
Imports System.IO
Imports System.Data.OleDb
Imports RSDataSave2
Imports RSFunctions2
Imports System.Data.SqlClient


Public Class Form1
    ''' <summary>
    ''' Holds the spreadsheet rows. It is replaced on each successful load, and the find, update and
    ''' paint handlers all read it, so they assume a file has already been loaded.
    ''' </summary>
    Dim dsInput As DataSet
    ''' <summary>
    ''' Column names of the contacts table, filled once at load. The update uses this list so that
    ''' it writes only spreadsheet columns that also exist in the table.
    ''' </summary>
    Dim contactsCols As New List(Of String)
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'get contacts columns
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("select COLUMN_NAME from INFORMATION_SCHEMA.COLUMNS where table_name ='contacts'")
        ' Each result row carries one column name in its first field.
        For Each dr As DataRow In dt.Rows
            contactsCols.Add(dr.Item(0).ToString)
        Next
        ' ContactId is dropped so the update never writes the key column, even though a ContactId
        ' column is later added to the spreadsheet table. The match is by exact name.
        contactsCols.Remove("ContactId")
        
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        'browse for Excel file with import data
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog1.Filter = "Excel Spreadsheet*.xls|*.xls"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Title = "Select an Excel XLS Spreadsheet File"
        OpenFileDialog1.Multiselect = False
        ' Cancelling leaves the current data and grid as they were.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            OpenFileDialog1.Dispose()
            Exit Sub
        End If
        TextBox1.Text = OpenFileDialog1.FileName
        'Save the input data in a dataset - it should be in the first worksheet
        If GetExcelData(OpenFileDialog1.FileName) = False Then
            OpenFileDialog1.Dispose()
            MessageBox.Show("Error reading spreadsheet")
            Exit Sub
        End If

        ' The table is renamed so the grid's DataMember can find it by name.
        dsInput.Tables(0).TableName = "Contacts"
        DataGridView1.DataSource = dsInput
        DataGridView1.DataMember = "Contacts"
        dsInput.Tables(0).Columns.Add("Found", GetType(System.Boolean), False)
        ' ContactId starts empty in every row. The find, update and paint code all read it through
        ' ToString, so an empty or null value means the row is unmatched.
        dsInput.Tables(0).Columns.Add("ContactId", GetType(System.String), "")
        OpenFileDialog1.Dispose()
        MessageBox.Show("Contact data input - select data items for lookup and click Find to proceed")
    End Sub


    ''' <summary>
    ''' Returns True only when the named sheet was read into a new dsInput. On any failure it shows
    ''' a message where needed and returns False; a failure in the second block leaves dsInput as a
    ''' new empty set.
    ''' </summary>
    Private Function GetExcelData(filename As String) As Boolean
        'open Excel file and return first work sheet into dataset
        Dim strsheetname As String
        Dim daExcel As OleDbDataAdapter
        Dim cnExcel As OleDbConnection = Nothing

        Try

            ' A missing file returns False without a message here, and the caller shows the
            ' general error.
            If File.Exists(filename) = False Then Return False

            'get work sheet name
            strsheetname = InputBox("Enter Sheet Name. It will be Sheet1 unless you have changed it", "", "Sheet1")
            ' InputBox returns an empty string when cancelled, so cancelling ends the load.
            If String.IsNullOrEmpty(strsheetname) Then Return False

            ' The Jet provider reads the older .xls format. IMEX=1 makes it read mixed-type
            ' columns as text, and the first sheet row supplies the column names that the lookup
            ' later checks for.
            cnExcel = New OleDbConnection(String.Format("provider=Microsoft.Jet.OLEDB.4.0; data source={0}; Extended Properties=""Excel 8.0;IMEX=1;""", filename))

            ' The sheet name plus $ addresses the whole worksheet, so Sheet1 becomes [Sheet1$].
            Dim selectcmd As String = String.Format("select * from [{0}$]", strsheetname)
            daExcel = New OleDbDataAdapter(selectcmd, cnExcel)

        Catch ex As Exception
            MessageBox.Show("Error opening spreadsheet - Check the WorkSheet name")
            If cnExcel IsNot Nothing Then cnExcel.Close()
            Return False
        End Try

        Try
            ' The grid is unbound before the old dataset is disposed, so it never paints from
            ' disposed tables.
            DataGridView1.DataSource = Nothing
            If dsInput IsNot Nothing Then dsInput.Dispose()
            dsInput = New DataSet
            Cursor.Current = Cursors.WaitCursor
            ' A wrong sheet name is only detected here, when the query runs. This is why both
            ' error messages mention the sheet name.
            daExcel.Fill(dsInput)
            cnExcel.Close()
            Return True

        Catch ex As Exception
            cnExcel.Close()
            MessageBox.Show("Error reading spreadsheet - Check the WorkSheet name " & ex.ToString)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Column names used in the last lookup. The update skips these columns, so Find has to run
    ''' before Update.
    ''' </summary>
    Dim itemList As List(Of String)
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        'find contacts in database based on items selected on the form
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Clearing every ContactId first means rows that do not match this time lose any
            ' earlier match and their green dot.
            For Each dr As DataRow In dsInput.Tables(0).Rows
                dr.Item("ContactId") = ""
                dr.EndEdit()
            Next
            ' GetLookupItems has already shown the reason before returning Nothing.
            itemList = GetLookupItems()
            If itemList Is Nothing Then Exit Sub
            If itemList.Count = 0 Then Exit Sub
            Dim sb As New StringBuilder
            Dim i As Integer = 0

            ' Builds a template with numbered placeholders. For example, LastName and Email give
            ' "LastName = '{0}' AND Email = '{1}' AND ", which is filled in for each row below.
            For Each strItem In itemList
                sb.Append(String.Format("{0} = '{1}' AND ", strItem, "{" & i.ToString & "}"))
                i = i + 1
            Next strItem
            'remove the last AND
            i = sb.ToString.LastIndexOf("AND ")
            sb.Remove(i, 4)

            Dim whereString As String = sb.ToString
            Dim dt As DataTable = Nothing
            For Each dr As DataRow In dsInput.Tables(0).Rows
                ' The number of values passed matches the placeholder count, which is at most four
                ' because there are four check boxes. Quotes in each value are doubled so it stays
                ' inside its literal; for example, O'Brien becomes O''Brien.
                Select Case itemList.Count
                    Case 1
                        dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId From Contacts Where " & String.Format(whereString, dr(itemList(0)).ToString.Replace("'", "''")))
                    Case 2
                        dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId From Contacts Where " & String.Format(whereString, dr(itemList(0)).ToString.Replace("'", "''"), dr(itemList(1)).ToString.Replace("'", "''")))
                    Case 3
                        dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId From Contacts Where " & String.Format(whereString, dr(itemList(0)).ToString.Replace("'", "''"), dr(itemList(1)).ToString.Replace("'", "''"), dr(itemList(2)).ToString.Replace("'", "''")))
                    Case 4
                        dt = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId From Contacts Where " & String.Format(whereString, dr(itemList(0)).ToString.Replace("'", "''"), dr(itemList(1)).ToString.Replace("'", "''"), dr(itemList(2)).ToString.Replace("'", "''"), dr(itemList(3)).ToString.Replace("'", "''")))
                End Select
                ' With no match, ContactId stays empty. If several contacts match, the first row
                ' returned supplies the id.
                If dt Is Nothing Then
                    Continue For
                End If
                If dt.Rows.Count = 0 Then
                    Continue For
                End If
                dr.Item("ContactId") = dt.Rows(0)(0).ToString
                dr.EndEdit()
            Next
            ' The refresh repaints every row, so RowPostPaint draws dots for rows that now carry
            ' an id.
            DataGridView1.Refresh() 'a green spot indicates an update is ready
            MessageBox.Show("Contacts with green dots were found in the database." & Environment.NewLine & "Click Update to update found contacts with data from spreadsheet.")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        
    End Sub

    ''' <summary>
    ''' Check boxes 1 to 4 map to FirstName, LastName, Company and Email. FirstName without LastName
    ''' and Company on its own are rejected, while LastName alone, Email alone or Company with Email
    ''' are accepted. Each chosen column must appear in the spreadsheet header.
    ''' </summary>
    Private Function GetLookupItems() As List(Of String)
        'list the items selected for the contact lookup - also check for errors
        Dim lookupItems As List(Of String)
        If CheckBox1.Checked = False And CheckBox2.Checked = False And CheckBox3.Checked = False And CheckBox4.Checked = False Then
            MessageBox.Show("Please check the data items for contact lookup")
            Return Nothing
        End If
        If CheckBox1.Checked = True And CheckBox2.Checked = False Then
            MessageBox.Show("You cannot use First Name without Last Name")
            Return Nothing
        End If
        If CheckBox1.Checked = False And CheckBox2.Checked = False And CheckBox3.Checked = True And CheckBox4.Checked = False Then
            MessageBox.Show("You cannot find contacts using just the Company name")
            Return Nothing
        End If
        If CheckBox1.Checked = True Then
            If Not dsInput.Tables(0).Columns.Contains("FirstName") Then
                MessageBox.Show("FirstName is not in the input data")
                Return Nothing
            End If
        End If
        If CheckBox2.Checked = True Then
            If Not dsInput.Tables(0).Columns.Contains("LastName") Then
                MessageBox.Show("LastName is not in the input data")
                Return Nothing
            End If
        End If
        If CheckBox3.Checked = True Then
            If Not dsInput.Tables(0).Columns.Contains("Company") Then
                MessageBox.Show("Company is not in the input data")
                Return Nothing
            End If
        End If
        If CheckBox4.Checked = True Then
            If Not dsInput.Tables(0).Columns.Contains("Email") Then
                MessageBox.Show("Email is not in the input data")
                Return Nothing
            End If
        End If
        ' The list is always built in the order FirstName, LastName, Company, Email, and the
        ' placeholder indexes in the find handler follow this order.
        lookupItems = New List(Of String)
        If CheckBox1.Checked = True Then
            lookupItems.Add("FirstName")
        End If
        If CheckBox2.Checked = True Then
            lookupItems.Add("LastName")
        End If
        If CheckBox3.Checked = True Then
            lookupItems.Add("Company")
        End If
        If CheckBox4.Checked = True Then
            lookupItems.Add("Email")
        End If
        Return lookupItems
    End Function
    ''' <summary>
    ''' For each matched row, builds and sends one UPDATE statement from that row's non-empty values
    ''' whose columns also exist in contacts, leaving out the columns used for the lookup.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        'Update the contacts that were found in the database - Use all input items that are the same as in contacts table
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sb As New StringBuilder
            For Each dr As DataRow In dsInput.Tables(0).Rows
                If String.IsNullOrEmpty(dr("ContactId").ToString) Then Continue For
                ' The builder is reused, so it is cleared for each row.
                sb.Length = 0
                sb.Append("Update Contacts Set ")
                For Each dc As DataColumn In dsInput.Tables(0).Columns
                    ' Lookup columns already equal the stored values, because they were used to
                    ' find the contact.
                    If itemList.Contains(dc.ColumnName) Then Continue For
                    ' Blank cells are skipped, so an empty spreadsheet value never overwrites
                    ' existing contact data.
                    If String.IsNullOrEmpty(dr(dc.ColumnName).ToString) Then Continue For
                    'skip if not in contacts table
                    If Not contactsCols.Contains(dc.ColumnName) Then Continue For
                    ' For example, a Phone cell of 555 adds "Phone= '555',".
                    sb.Append(dc.ColumnName & "= '" & dr(dc.ColumnName).ToString.Replace("'", "''") & "',")
                Next
                'remove last comma
                Dim i As Integer = sb.ToString.LastIndexOf(",")
                ' No comma means no column qualified, so no statement is sent for this row.
                If i < 0 Then Continue For
                sb.Remove(i, 1)
                ' The id comes from the lookup result, not from the spreadsheet, because the find
                ' handler overwrote it.
                sb.Append(" Where ContactId = '" & dr("ContactId").ToString & "'")
                RSObjectModel.Application.DataService.Datasave.SQLNonQuery(sb.ToString)
            Next
            MessageBox.Show("Update complete")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        ' Rows bound to the dataset yield a DataRowView. The grid's new-row placeholder does not,
        ' so TryCast gives Nothing and no dot is drawn.
        Dim drv As DataRowView = TryCast(DataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If drv IsNot Nothing AndAlso Not String.IsNullOrEmpty(drv.Item("ContactId").ToString) Then
            Using indicatorBrush As New SolidBrush(Color.LawnGreen)
                ' Draws a 10 by 10 pixel dot, 20 pixels in from the row's left edge and 4 pixels
                ' down, after the row has painted.
                e.Graphics.FillEllipse(indicatorBrush, e.RowBounds.Location.X + 20, e.RowBounds.Y + 4, 10, 10)
            End Using
        End If
    End Sub
End Class
