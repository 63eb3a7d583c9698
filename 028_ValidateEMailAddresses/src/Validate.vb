''' <summary>
''' Scans every contact's email address, marks bad ones and reports the results on a form. The load
''' handler prepares an empty data set, the shared parameter table, both grids and an event log
''' source. Button1 queries all contacts and writes a "?" prefix onto invalid addresses through the
''' data service, or a cleaned value when cleanup is enabled and then passes the regex check. It
''' lists each newly flagged contact in DataGridView1 and queues a log row for it in dsData. Button2
''' saves the queued log rows and closes the form, so log rows are lost if the form is closed
''' another way.
''' </summary>
Public Class Validate
    Private dtContacts As DataTable
    Private dsData As DataSet
    Private dtInvalidContacts As DataTable
    ''' <summary>
    ''' Reused for every SetStringItem call: the table, column and key column entries stay fixed,
    ''' and only "Id" and "Value" are overwritten per contact.
    ''' </summary>
    Private params As New Hashtable
    ''' <summary>
    ''' Shared scratch buffer; each use resets Length to 0 first, so no text carries over between
    ''' contacts.
    ''' </summary>
    Private emailAddress As New Text.StringBuilder
    Private EventLog1 As EventLog
    Private RegexValidator As New UsingRegexStringValidator()


    Private Sub Validate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dsData = RSObjectModel.Application.DataService.DataServer.GetEmptyDataSet
        ' Accepting changes on the empty set makes HasChanges in Button2 reflect only the LogItems
        ' rows added later by CreateLog.
        dsData.AcceptChanges()

        ' "Id" and "Value" start empty and are filled in for each contact just before each save.
        params.Add("Table", "Contacts")
        params.Add("Column", "Email")
        params.Add("KeyColumn", "ContactId")
        params.Add("Id", "")
        params.Add("Value", "")
        'Added for Grid
        With DataGridView1
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .BackgroundColor = Color.White
            .DefaultCellStyle.BackColor = Color.White
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .GridColor = Color.FromArgb(208, 194, 159)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
        End With

        With DataGridView2
            .MultiSelect = True
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .BackgroundColor = Color.White
            .DefaultCellStyle.BackColor = Color.White
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .GridColor = Color.FromArgb(208, 194, 159)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' Column weights 75/25 split the width between the label column and the value column.
            .Columns(1).FillWeight = 25
            .Columns(0).FillWeight = 75
            ' Twelve fixed rows: row 0 start time, row 1 end time, row 2 total scanned, rows 3 to
            ' 11 the counters written at the end of Button1_Click.
            .Rows.Add(12)
        End With


        ' Registers the source in a log of the same name only on first run; later runs reuse it.
        If Not EventLog.SourceExists("ValidateEMailAddresses") Then
            EventLog.CreateEventSource("ValidateEMailAddresses", "ValidateEMailAddresses")
        End If
        EventLog1 = New EventLog()
        EventLog1.Source = "ValidateEMailAddresses"
        EventLog1.ModifyOverflowPolicy(OverflowAction.OverwriteAsNeeded, 1)
        EventLog1.WriteEntry("EMail Validation Program Started")
        ToolStripStatusLabel1.Text = "Ready"
    End Sub

    ''' <summary>
    ''' Runs one full pass; the counters are local, so each click starts from zero. A Descriptor of
    ''' 1 counts as a client, any other non-null value as a candidate, and a null Descriptor is
    ''' counted in neither.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim CntrBlankClients As Integer = 0
        Dim CntrBlankCandidates As Integer = 0

        Dim CntrInvalidClients As Integer = 0
        Dim CntrInvalidCandidates As Integer = 0

        Dim CntrInvalidClientsFound As Integer = 0
        Dim CntrInvalidCandidatesFound As Integer = 0

        Dim CntrValidClients As Integer = 0
        Dim CntrValidCandidates As Integer = 0
        Dim CntrCorrectedEMail As Integer = 0

        Dim dr As DataRow
        Dim drInvalid As DataRow

        Try
            DataGridView2.Rows(0).SetValues(New Object() {"Start Time", DateTime.Now.ToShortTimeString})
            ToolStripStatusLabel1.Text = "Inputting E-Mail addresses"
            If Not dtContacts Is Nothing Then
                dtContacts.Dispose()
            End If
            Cursor.Current = Cursors.WaitCursor
            ' Reloaded on each click; the previous table is disposed first.
            dtContacts = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select ContactId, DisplayName, Email, Descriptor From Contacts")
            ' The invalid-list table copies its schema from the first query only and is emptied,
            ' not rebuilt, on later clicks.
            If dtInvalidContacts Is Nothing Then
                dtInvalidContacts = dtContacts.Clone()
            End If
            dtInvalidContacts.Clear()

            BindingSource1.DataSource = dtInvalidContacts
            DataGridView1.DataSource = BindingSource1
            DataGridView1.Columns("ContactId").Visible = False
            DataGridView1.Columns("Descriptor").Visible = False

            With ProgressBar1
                .Visible = True
                .Minimum = 0
                ' One step per contact row, so the bar fills exactly when the loop ends.
                .Maximum = dtContacts.Rows.Count
                .Value = 0
                .Step = 1
            End With
            DataGridView2.Rows(2).SetValues(New Object() {"Total Contacts Scanned", dtContacts.Rows.Count.ToString})
            ToolStripStatusLabel1.Text = "Scanning E-Mail addresses"

            For Each dr In dtContacts.Rows
                ProgressBar1.PerformStep()
                ' A leading "?" or "!" marks an address already flagged, so it is counted as
                ' existing invalid and never rescanned. The check uses the untrimmed value, so a
                ' marker after leading spaces is not seen.
                If dr("Email").ToString.StartsWith("?") Or dr("Email").ToString.StartsWith("!") Then
                    If Not dr.IsNull("Descriptor") Then
                        If CInt(dr("Descriptor")) = 1 Then
                            CntrInvalidClients += 1
                        Else
                            CntrInvalidCandidates += 1
                        End If
                    End If
                    Continue For
                End If

                ' Whitespace-only addresses count as blank and are left unchanged.
                If Not dr("Email").ToString.Trim = "" Then
                    If CheckBox2.Checked Then
                        EventLog1.WriteEntry(dr("Email").ToString.Trim)
                    End If

                    ' No "@" means invalid outright. For example "jo smith.com" loses spaces and
                    ' apostrophes to become "josmith.com", is saved as "?josmith.com", and is
                    ' counted as newly invalid.
                    If dr("Email").ToString.Trim.IndexOf("@") < 0 Then
                        emailAddress.Length = 0
                        emailAddress.Append(dr("Email").ToString)
                        emailAddress.Replace("'", "").Replace(" ", "")
                        params("Id") = dr(0)
                        emailAddress.Insert(0, "?")
                        params("Value") = emailAddress.ToString
                        RSObjectModel.Application.DataService.Datasave.SetStringItem(params)

                        CreateLog(dr(0), dr)

                        ' Only ContactId, DisplayName and the original unmarked Email are copied;
                        ' Descriptor stays empty in the grid row.
                        drInvalid = dtInvalidContacts.NewRow
                        drInvalid(0) = dr(0)
                        drInvalid(1) = dr(1)
                        drInvalid(2) = dr(2)
                        dtInvalidContacts.Rows.Add(drInvalid)

                        If Not dr.IsNull("Descriptor") Then
                            If CInt(dr("Descriptor")) = 1 Then
                                CntrInvalidClientsFound += 1
                            Else
                                CntrInvalidCandidatesFound += 1
                            End If
                        End If
                    Else
                        ' The regex check runs on the trimmed address; IsValid is read afterwards
                        ' and reflects the most recent Validate call.
                        RegexValidator.Validate(dr("Email").ToString.Trim)
                        If Not RegexValidator.IsValid Then
                            emailAddress.Length = 0
                            emailAddress.Append(dr("Email").ToString)
                            emailAddress.Replace("'", "").Replace(" ", "")
                            If CheckBox1.Checked = True Then
                                If CheckBox2.Checked Then
                                    EventLog1.WriteEntry(dr("Email").ToString.Trim)
                                End If
                                RegexValidator.Validate(emailAddress.ToString)
                                If RegexValidator.IsValid Then
                                    params("Id") = dr(0)
                                    params("Value") = emailAddress.ToString
                                    RSObjectModel.Application.DataService.Datasave.SetStringItem(params)
                                    CntrCorrectedEMail += 1
                                    Continue For
                                End If
                            End If
                            ' Reached when cleanup is off or the cleaned text still fails; the
                            ' cleaned text is saved with the "?" marker, not the original.
                            params("Id") = dr(0)
                            emailAddress.Insert(0, "?")
                            params("Value") = emailAddress.ToString
                            RSObjectModel.Application.DataService.Datasave.SetStringItem(params)

                            CreateLog(dr(0), dr)

                            drInvalid = dtInvalidContacts.NewRow
                            drInvalid(0) = dr(0)
                            drInvalid(1) = dr(1)
                            drInvalid(2) = dr(2)
                            dtInvalidContacts.Rows.Add(drInvalid)

                            If Not dr.IsNull("Descriptor") Then
                                If CInt(dr("Descriptor")) = 1 Then
                                    CntrInvalidClientsFound += 1
                                Else
                                    CntrInvalidCandidatesFound += 1
                                End If
                            End If
                        Else
                            ' Valid addresses are only counted; nothing is written back.
                            If Not dr.IsNull("Descriptor") Then
                                If CInt(dr("Descriptor")) = 1 Then
                                    CntrValidClients += 1
                                Else
                                    CntrValidCandidates += 1
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Blank addresses are counted by Descriptor like the other categories.
                    If Not dr.IsNull("Descriptor") Then
                        If CInt(dr("Descriptor")) = 1 Then
                            CntrBlankClients += 1
                        Else
                            CntrBlankCandidates += 1
                        End If
                    End If
                End If
            Next
            ToolStripStatusLabel1.Text = "Completed "
            DataGridView2.Rows(3).SetValues(New Object() {"Blank Email Addresses: Clients", CntrBlankClients.ToString})
            DataGridView2.Rows(4).SetValues(New Object() {"Blank Email Addresses: Candidates", CntrBlankCandidates.ToString})
            DataGridView2.Rows(5).SetValues(New Object() {"Existing Invalid Email Addresses: Clients", CntrInvalidClients.ToString})
            DataGridView2.Rows(6).SetValues(New Object() {"Existing Invalid Email Addresses: Candidates", CntrInvalidCandidates.ToString})
            DataGridView2.Rows(7).SetValues(New Object() {"New Invalid Email Addresses: Clients", CntrInvalidClientsFound.ToString})
            DataGridView2.Rows(8).SetValues(New Object() {"New Invalid Email Addresses: Candidates", CntrInvalidCandidatesFound.ToString})
            DataGridView2.Rows(9).SetValues(New Object() {"Valid Email Addresses: Clients", CntrValidClients.ToString})
            DataGridView2.Rows(10).SetValues(New Object() {"Valid Email Addresses: Candidates", CntrValidCandidates.ToString})
            DataGridView2.Rows(11).SetValues(New Object() {"Corrected Email Addresses", CntrCorrectedEMail.ToString})
            DataGridView2.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        ' Outside the Try, so the end time is shown even when the scan stopped on an exception.
        DataGridView2.Rows(1).SetValues(New Object() {"End Time", DateTime.Now.ToShortTimeString})
    End Sub

    ''' <summary>
    ''' Adds one log row to dsData's LogItems table in memory; nothing is saved until Button2. Any
    ''' exception while building the row is ignored, so a contact can be flagged without a log
    ''' entry.
    ''' </summary>
    Private Sub CreateLog(ByVal ContactId As String, ByRef dr As DataRow)
        Try
            Dim LogRow As DataRow = dsData.Tables("LogItems").NewRow
            ' The first column receives a new key from the application factory for each row.
            LogRow(0) = RSObjectModel.Application.Factory.GetStringKey
            LogRow("ItemId") = ContactId
            LogRow("LogDate") = DateTime.Now
            ' The subject shows the trimmed address with spaces and apostrophes removed, matching
            ' the text saved without its "?" marker.
            LogRow("Subject") = "The E-Mail address " & dr(2).ToString.Trim.Replace("'", "").Replace(" ", "") & " may not be valid. Please check and update."
            LogRow("Type") = 0
            LogRow("ShortUser") = "Admin"
            LogRow("Icon") = 1
            LogRow("HasLogData") = False
            LogRow("UserId") = ""
            LogRow("Highlight") = 1
            LogRow("CompanyId") = ""
            dsData.Tables("LogItems").Rows.Add(LogRow)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' GetChanges passes only the rows added since AcceptChanges at load, which here are the queued
    ''' log rows.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' When no contact was flagged there is nothing to save and the call is skipped.
            If dsData.HasChanges Then
                RSObjectModel.Application.DataService.Datasave.SaveData(dsData.GetChanges)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' The form closes whether the save succeeded or showed an error.
        Close()
    End Sub

End Class
