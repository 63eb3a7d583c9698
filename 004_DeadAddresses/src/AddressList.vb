' A form that reads a spreadsheet of e-mail addresses and uses it to change matching contacts in
' the database, in one of two ways. Shown loads the contact list once into dtContacts, and Button3
' loads the sheet into dsInput; both must happen before Button4 or Button2 run. Button4 prefixes
' matching addresses with "!" and adds journal rows to dsData through CreateLog. Button2 sets
' Descriptor 99 on exact matches and writes Journal rows directly. Button1 saves the pending
' dsData rows and closes the form.
Imports RSDataSave2.DataManager2
Imports ExcelDataReader
Imports System.Windows
Imports System.IO


Public Class AddressList
    Dim dsInput As DataSet
    Dim dtInput As DataTable
    ''' <summary>
    ''' In-memory copy of the eligible contacts, filled once when the form is shown and never
    ''' reloaded after the database updates.
    ''' </summary>
    Dim dtContacts As DataTable
    ''' <summary>
    ''' Holds log rows until Button1 saves them; only rows added after the AcceptChanges in Load
    ''' count as changes.
    ''' </summary>
    Dim dsData As DataSet
    Dim tables As New ArrayList()
    Dim params As New Hashtable()
    ''' <summary>
    ''' Running total of contacts changed, reset at the start of each Button4 or Button2 run and
    ''' shown in the status bar.
    ''' </summary>
    Dim count As Integer = 0

    Private Sub AddressList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tables.Add("LogItems")
        tables.Add("LogDataIndex")
        tables.Add("LogData")

        dsData = RSObjectModel.Application.DataService.DataServer.GetEmptyDataSet
        ' Marks the empty data set as unchanged, so HasChanges in Button1 reports only the rows
        ' CreateLog adds later.
        dsData.AcceptChanges()

        params.Add("Table", "Contacts")
        params.Add("Column", "Email")
        params.Add("KeyColumn", "ContactId")
        params.Add("Id", "")
        params.Add("Value", "")

        With DataGridView1
            .BackgroundColor = Color.WhiteSmoke
            .DefaultCellStyle.BackColor = Color.White
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .GridColor = Color.FromArgb(208, 194, 159)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ReadOnly = True
            .AllowUserToAddRows = False
        End With

    End Sub

    Private Sub AddressList_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Cursor.Current = Cursors.WaitCursor
        ' Only contacts with Descriptor below 3 whose address does not already start with "!" are
        ' loaded, so addresses marked earlier are not matched again.
        dtContacts = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId, Descriptor, DisplayName, LastName, Email From Contacts Where Descriptor <3 AND Email Not Like '!%'")
        Cursor.Current = Cursors.Default
        ToolStripStatusLabel1.Text = "Ready"
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Clearing here also drops any log rows that have not been saved yet.
        dsData.Clear()   'Make sure the active list is cleared
        'Get the spreadsheet from the specified location
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog1.Filter = "Excel Files|*.xls;*.xlsx;*.csv"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Title = "Select a spreadsheet file in xls or xlsx format"
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then Return

        Dim newcolumn As DataColumn
        ' On failure GetExcelData2 has already shown the exception, and dsInput keeps whatever the
        ' last successful load put there.
        If Not GetExcelData2(OpenFileDialog1.FileName, Path.GetExtension(OpenFileDialog1.FileName)) Then
            OpenFileDialog1.Dispose()
            MsgBox("No data")
            Exit Sub
        End If

        newcolumn = New DataColumn
        newcolumn.ColumnName = "Done"
        newcolumn.AllowDBNull = True
        newcolumn.DataType = GetType(Boolean)
        ' The flag column is added after the sheet columns, so a sheet with only an address column
        ' ends up with two columns. CreateLog relies on this count.
        dsInput.Tables(0).Columns.Add(newcolumn)

        For Each row As DataRow In dsInput.Tables(0).Rows
            row("Done") = False
        Next
        TextBox1.Text = OpenFileDialog1.FileName
        OpenFileDialog1.Dispose()
        ToolStripStatusLabel1.Text = "Data Input"

        BindingSource1.DataSource = dsInput.Tables(0)
        DataGridView1.DataSource = BindingSource1

    End Sub

    Private Function GetExcelData2(filename As String, fileType As String) As Boolean


        ' ExcelDataReader works with the binary Excel file, so it needs a FileStream
        ' to get started. This is how we avoid dependencies on ACE or Interop:
        Try
            Cursor.Current = Cursors.WaitCursor

            Using stream = File.Open(filename, FileMode.Open, FileAccess.Read)

                ' The extension test ignores case, so ".CSV" also gets the CSV reader; every other
                ' extension goes to the factory that detects the Excel format.
                Using reader As IExcelDataReader = If(fileType.ToLower = ".csv", ExcelReaderFactory.CreateCsvReader(stream), ExcelReaderFactory.CreateReader(stream))
                    ' The first row supplies the column names and values are not typed from the
                    ' sheet. Callers use only the first sheet, with the address in column 0.
                    dsInput = reader.AsDataSet(New ExcelDataSetConfiguration() With {
                          .UseColumnDataType = False,
                          .ConfigureDataTable = Function(tablereader) New ExcelDataTableConfiguration() With {
                            .UseHeaderRow = True
                          }
                        })
                End Using
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim drInput As DataRow
        Dim drValues() As DataRow
        Dim iReturned As Integer
        Dim EntityId As String

        Try
            If dsInput Is Nothing OrElse dsInput.Tables.Count = 0 Then
                MessageBox.Show("There is no data available")
                Exit Sub
            ElseIf dsInput.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("There is no data available")
                Exit Sub
            End If

            count = 0
            With ProgressBar1
                .Visible = True
                .Minimum = 0
                ' Every row takes one step, skipped rows included, so the bar reaches its maximum
                ' exactly at the end of the loop.
                .Maximum = dsInput.Tables(0).Rows.Count
                .Value = 0
                .Step = 1
            End With

            Cursor.Current = Cursors.WaitCursor
            For Each drInput In dsInput.Tables(0).Rows
                ProgressBar1.PerformStep()
                If String.IsNullOrEmpty(drInput(0).ToString.Trim) Then
                    Continue For
                End If

                drValues = dtContacts.Select($"Email LIKE '{drInput(0).ToString.Trim.Replace("'", "''")}*'")

                ' One to three matches are all marked. No match, or more than three, leaves the
                ' row untouched and its Done flag stays False.
                Select Case drValues.Length
                    Case Is = 0 'can only be on record
                        Continue For
                    Case Is > 3
                        Continue For
                    Case Else
                        For iReturned = 0 To drValues.Length - 1
                            If drValues(iReturned)("Email").ToString.StartsWith("?") Or drValues(iReturned)("Email").ToString.StartsWith("!") Then
                                Continue For
                            End If
                            EntityId = drValues(iReturned)(0)
                            Dim newText As String = "!" & drValues(iReturned)("Email").ToString.Trim.Replace("'", "") 'Add the Reason. There is only one type 
                            RSObjectModel.Application.DataService.Datasave.SQLNonQuery($"Update Contacts Set Email='{newText}' Where ContactId='{EntityId}'")

                            ' Each marked contact gets its own log item. With two matches, count
                            ' rises by 2 and two LogItems rows are queued.
                            CreateLog(drValues(iReturned)(0), drInput)
                            drInput("Done") = True
                            count += 1
                        Next
                End Select

            Next
            ToolStripStatusLabel1.Text = "Completed: " & count.ToString & " Contacts updated"
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds one LogItems row whose subject names the address in column 0 of the sheet row. When
    ''' the sheet has a note in column 1, it also adds a LogData row holding that note and links it
    ''' to the item.
    ''' </summary>
    Private Sub CreateLog(ContactId As String, ByRef dr As DataRow)

        '     *****Journal
        Dim drLog As DataRow
        drLog = dsData.Tables("LogItems").NewRow
        drLog(0) = RSObjectModel.Application.Factory.GetStringKey
        drLog("ItemId") = ContactId
        drLog("LogDate") = DateTime.Now
        drLog("Subject") = "The E-Mail address " + dr(0) + " is not available."
        drLog("Type") = 0
        drLog("ShortUser") = "Admin"
        drLog("Icon") = 1
        drLog("UserId") = ""
        drLog("Highlight") = 1
        drLog("CompanyId") = ""
        drLog("HasLogData") = False
        drLog.EndEdit()
        dsData.Tables("LogItems").Rows.Add(drLog)

        ' With no column 1 in the sheet (Done follows the address) or no text in it, the item has no LogData and HasLogData stays False.
        If dr.Table.Columns.Count < 3 OrElse String.IsNullOrEmpty(dr(1).ToString) Then
            drLog("HasLogData") = False
            drLog.EndEdit()
            Exit Sub
        Else
            drLog("HasLogData") = True
            'create the LogData 
            Dim drLogData As DataRow
            drLogData = dsData.Tables("LogData").NewRow
            drLogData(0) = RSObjectModel.Application.Factory.GetStringKey
            drLogData(1) = dr(1).ToString
            drLogData(2) = 0
            dsData.Tables("LogData").Rows.Add(drLogData)

            'First check whether the table LogItems contains LogDataId. If not it must be created in the LogDataIndex table
            If dsData.Tables("LogItems").Columns.Contains("LogDataId") Then
                drLog("LogDataId") = drLogData(0).ToString
                drLog.EndEdit()
            Else
                Dim drLogIndex As DataRow
                drLogIndex = dsData.Tables("LogDataIndex").NewRow
                drLogIndex(0) = RSObjectModel.Application.Factory.GetStringKey
                drLogIndex("LogItemId") = drLog(0)
                drLogIndex("LogDataId") = drLogData(0)
                dsData.Tables("LogDataIndex").Rows.Add(drLogIndex)
            End If
            drLog("HasLogData") = True

            drLog.EndEdit()

        End If


    End Sub


    ''' <summary>
    ''' Only the changed rows of dsData are sent. The form closes even when saving fails, after the
    ''' exception has been shown, and any unsaved rows are lost.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If dsData.HasChanges Then
                RSObjectModel.Application.DataService.Datasave.SaveData(dsData.GetChanges())
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim drInput As DataRow
        Dim drValues() As DataRow
        Dim iReturned As Integer
        Dim timeStamp As Object
        Dim EntityId As String

        Try
            count = 0
            If dsInput Is Nothing OrElse dsInput.Tables.Count = 0 Then
                MessageBox.Show("There is no data available")
                Exit Sub
            ElseIf dsInput.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("There is no data available")
                Exit Sub
            End If
            For Each drInput In dsInput.Tables(0).Rows
                If String.IsNullOrEmpty(drInput(0).ToString.Trim) Then
                    Continue For
                End If

                ' This is an exact match, unlike the prefix match in Button4. Every matching
                ' contact is processed, however many there are.
                drValues = dtContacts.Select($"Email = '{drInput(0).ToString.Trim.Replace("'", "''")}'")
                Select Case drValues.Length
                    Case Is <> 0 'They are processed. Mark the Descriptor=99

                        iReturned = drValues.Length
                        ' A single date-only timestamp is used for every Journal row written
                        ' during this run.
                        timeStamp = DateTime.Today.ToString("yyyy-MM-dd")
                        For iReturned = 0 To drValues.Length - 1
                            EntityId = drValues(iReturned)("ContactId")
                            ' Each Journal row records event 17, the contact's last name and
                            ' display name, and its Descriptor before the change as the value.
                            Dim sql As String = $"Insert Into Journal (EventId, EventDate,Event, Username, Text, Value, EntityId, Name) 
                                                Values('{RSObjectModel.Application.Factory.GetStringKey}', '{timeStamp}',17,'Admin','{drValues(iReturned)("LastName").ToString.Replace("'", "''")}', {CInt(drValues(iReturned)("Descriptor"))},'{EntityId}', '{drValues(iReturned)("DisplayName").ToString.Replace("'", "''")}')"
                            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(sql)
                            ' Setting Descriptor to 99 takes the contact out of the Descriptor
                            ' below 3 filter the next time the form loads its contacts.
                            Dim sqlcontact As String = $"Update Contacts Set Descriptor=99 Where ContactId='{EntityId}'"
                            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(sqlcontact)
                            count += 1
                        Next
                    Case Else
                        Continue For
                End Select
            Next
            ToolStripStatusLabel1.Text = "Completed: " & count.ToString & " Contacts deleted"

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
