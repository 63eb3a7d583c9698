' Clears mobile numbers from contacts whose SMS messages are not marked complete in a delivery
' report spreadsheet, and logs each removal. On load, contacts with a mobile number are read and
' their numbers normalised to the 44 form. Picking a file turns its rows into one SMSObj per
' failing destination in SMSList. Run matches those to contacts and clears each match with SQL,
' adding log rows to dsData. The log rows reach the database only when Button1 saves them, so a
' file must be loaded before Run, and Button1 must be used after it.
Imports ExcelDataReader
Imports System.IO
Imports RSObjectModel

Public Class Form1
    Private dtInput As DataTable
    Private dtContacts As DataTable
    Private dsData As DataSet
    Private dsInput As DataSet
    Private SMSList As New List(Of SMSObj)
    Private params As New Hashtable
    Private count As Integer = 0
    Private timedOutLimit As Integer = 5


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.BackColor = Color.FromArgb(240, 244, 252)
        ' AcceptChanges leaves the new dataset with no pending changes, so HasChanges in
        ' Button1_Click later reflects only the log rows added by CreateLog.
        dsData = Application.DataService.DataServer.GetEmptyDataSet
        dsData.AcceptChanges()

        GetContacts()
    End Sub

    Private Sub GetContacts()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sql As String = "Select ContactId, MobileTel From Contacts where MobileTel is not null and mobileTel <>''"
            dtContacts = Application.DataService.DataServer.SQLQuery(sql)
            For Each row As DataRow In dtContacts.Rows
                ' Spaces are stripped before the prefix checks. For example, "07123 456789"
                ' becomes "07123456789", fails the "44" and "7" tests, and reaches the "07"
                ' branch, giving "447123456789".
                row("MobileTel") = row("MobileTel").Replace(" ", String.Empty)
                row.EndEdit()
                If Not row("MobileTel").ToString.StartsWith("44") Then
                    If row("MobileTel").ToString.StartsWith("7") Then
                        row("MobileTel") = "44" & row("MobileTel").ToString
                        row.EndEdit()
                    ElseIf row("MobileTel").ToString.StartsWith("07") Then
                        row("MobileTel") = "44" & row("MobileTel").ToString.Substring(1)
                        row.EndEdit()

                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            If OpenFileDialog1 Is Nothing Then OpenFileDialog1 = New OpenFileDialog
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            OpenFileDialog1.Filter = "Excel Files|*.xls;*.xlsx"
            OpenFileDialog1.RestoreDirectory = True
            OpenFileDialog1.Title = "Select an Excel Spreadsheet File"
            OpenFileDialog1.Multiselect = False
            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                OpenFileDialog1.Dispose()
                Return
            End If
            TextBox1.Text = OpenFileDialog1.FileName

            If Not GetExcelData2(OpenFileDialog1.FileName) Then
                OpenFileDialog1.Dispose()
                Return
            End If
            OpenFileDialog1.Dispose()
            ' SMSList is not cleared here, so each file loaded adds its entries to any already
            ' present.
            For Each row As DataRow In dsInput.Tables(0).Rows
                If (Not String.Equals(row("Status").ToString.ToLower, "complete")) Then
                    ' A repeated destination only raises Count. The entry keeps the Status of the
                    ' first failing row seen for that number.
                    Dim obj As SMSObj = SMSList.Find(Function(p) p.MobileTel = row("destination").ToString)

                    If obj IsNot Nothing Then
                        obj.Count += 1
                    Else
                        SMSList.Add(New SMSObj(row("destination").ToString, row("Status").ToString))
                    End If
                End If
            Next
            BindingSource1.DataSource = SMSList
            DataGridView1.DataSource = BindingSource1

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Function GetExcelData2(filename As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Using stream = File.Open(filename, FileMode.Open, FileAccess.Read)
                Using excelReader = ExcelReaderFactory.CreateReader(stream)
                    ' UseHeaderRow makes the first sheet row the column names, which is why the
                    ' loop reads row("Status") and row("destination") by name. UseColumnDataType
                    ' False leaves the values untyped.
                    dsInput = excelReader.AsDataSet(New ExcelDataSetConfiguration() With {
                        .UseColumnDataType = False,
                        .ConfigureDataTable = Function(tablereader) New ExcelDataTableConfiguration() With {
                            .UseHeaderRow = True
                         }
                  })
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, not only a locked file, shows this message. The method then returns
            ' False, and the caller stops before reading dsInput.
            MessageBox.Show("Cannot open file. It may be open in Excel - please close it and try again")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' count is reset so the final message reports only this run's removals.
        timedOutLimit = Convert.ToInt32(NumericUpDown1.Value)
        count = 0
        For Each item As SMSObj In SMSList
            ' FindMobileTel returns Nothing when no contact matches, and the next loop skips those
            ' entries.
            item.ContactId = FindMobileTel(item.MobileTel)

        Next

        For Each item As SMSObj In SMSList
            If Not String.IsNullOrEmpty(item.ContactId) Then

                ' A "timed out" number is cleared only once it has failed at least timedOutLimit
                ' times. With a limit of 5, three timeouts are skipped and five are cleared. Any
                ' other non-complete status is cleared on its first occurrence.
                If Not (String.Equals(item.Status.ToLower, "timed out") And item.Count < timedOutLimit) Then
                    UpdateContactRecord(item)
                End If
            End If
        Next

        ' Numbers cleared now no longer match, so a later Run does not overwrite their ImportKey with ''.
        GetContacts()
        MessageBox.Show("Complete. " & count.ToString & " mobile tels removed")
    End Sub

    Private Sub UpdateContactRecord(item As SMSObj)
        ' SQL evaluates the right-hand side against the row's values before the update, so
        ' ImportKey receives the old mobile number before MobileTel is blanked. Single quotes in
        ' the id are doubled to keep the literal intact.
        Dim sql As String = String.Format("Update Contacts Set ImportKey=MobileTel,  MobileTel='', MobileTelTemplate='' Where ContactId='{0}'", item.ContactId.Replace("'", "''"))

        Try
            Cursor.Current = Cursors.WaitCursor
            Application.DataService.Datasave.SQLNonQuery(sql)
            ' The log row and the count are only added when the update did not throw.
            CreateLog(item.ContactId, item.Status)
            count += 1

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub CreateLog(ContactId As String, status As String)
        ' The row goes into the in-memory LogItems table only; it is written to the database by
        ' Button1_Click.
        Dim row As DataRow = dsData.Tables("LogItems").NewRow()
        row(0) = Application.Factory.GetStringKey
        row("ItemId") = ContactId
        row("LogDate") = Date.Now
        row("Subject") = String.Format("The mobile number has been removed - reason: {0}", status)
        row("Type") = 0
        row("ShortUser") = "Admin"
        row("Icon") = 1
        row("UserId") = ""
        row("Highlight") = 1
        row("CompanyId") = ""
        row("HasLogData") = False
        row.EndEdit()
        dsData.Tables("LogItems").Rows.Add(row)

    End Sub

    Private Function FindMobileTel(number As String) As String
        For Each row As DataRow In dtContacts.Rows
            ' Matching is an exact string comparison with the normalised contact numbers, so a
            ' report destination must already be in the 44 form. The first contact with that
            ' number wins.
            If String.Equals(row("MobileTel").ToString, number.Trim()) Then
                Return row("ContactId").ToString
            End If
        Next

        Return Nothing
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If dsData.HasChanges Then
                ' GetChanges passes only the added log rows to SaveData.
                Application.DataService.Datasave.SaveData(dsData.GetChanges())

            End If
            If dsData IsNot Nothing Then
                dsData.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' The form closes whether or not the save succeeded.
        Me.Close()
    End Sub

End Class

''' <summary>
''' Holds one entry per distinct failing destination. Count starts at 1 for the row that created it,
''' and ContactId is filled in during Run.
''' </summary>
Public Class SMSObj
    Public Sub New(num As String, st As String)
        MobileTel = num
        Status = st
        Count = 1
    End Sub
    Public Property MobileTel As String
    Public Property Status As String
    Public Property ContactId As String
    Public Property Count As Integer
End Class
