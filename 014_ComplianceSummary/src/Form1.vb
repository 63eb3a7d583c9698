''' <summary>
''' Shows, for each contact that matches the chosen filters, which profile items are covered, as one
''' row of true/false columns per contact. Load fills the filter combo boxes from the application's
''' custom tables and binds the grid to dtResults, whose columns CreateTable builds (fixed contact
''' columns plus one Boolean column per profile). The search button builds a WHERE clause from
''' statusList and the combo values and runs the query into dtInput. ProcessData then folds
''' dtInput's one-row-per-instance data into one row per contact, and SetCellColors shades every
''' false cell. statusList is shared state, replaced only through the Form2 dialog.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' One row per contact, primary-keyed on ContactId; its column set is fixed once by
    ''' CreateTable.
    ''' </summary>
    Dim dtResults As System.Data.DataTable
    ''' <summary>
    ''' Raw query result with one row per profile instance, so a contact can appear many times.
    ''' </summary>
    Dim dtInput As System.Data.DataTable
    ''' <summary>
    ''' Maps ContactId text to that contact's row in dtResults; cleared at the start of each
    ''' ProcessData run.
    ''' </summary>
    Dim ContactsIndex As New Dictionary(Of String, System.Data.DataRow)
    ''' <summary>
    ''' Statuses picked in Form2; when the first entry is "Any Status", no status condition is
    ''' added.
    ''' </summary>
    Dim statusList As New List(Of String)
    ''' <summary>
    ''' Ends with "Where ", so a search must always append at least one condition; the search button
    ''' always starts with the fixed profile conditions.
    ''' </summary>
    Dim sqlGetInstances As String = "SELECT Contacts.ContactId,Contacts.DisplayName, Contacts.LastName,Contacts.Email, Contacts.Username, Contacts.DateStatusChanged, Profiles.ReportHeaderText, ProfileInstances.HasItem, ProfileInstances.NotApplicable FROM Profiles INNER JOIN   ProfileInstances ON Profiles.ProfileId = ProfileInstances.ProfileId INNER JOIN Contacts ON ProfileInstances.ContactId = Contacts.ContactId Where "
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' CreateTable must run before binding and SetGrid, because SetGrid looks up the ContactId,
        ' Email and DisplayName columns by name.
        CreateTable()
        BindingSource1.DataSource = dtResults
        DataGridView1.DataSource = BindingSource1
        SetGrid()


        ' The "Any" entry goes first so it sits above the sorted type values and acts as the
        ' default.
        CType(BarEditItem2.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("Any Type")

        Dim myView As DataView

        ' One DataView over the Types table serves both lists; only RowFilter changes between the
        ' type list and the source list.
        myView = New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Types"))
        myView.RowFilter = "TypeIdentifier = 1"
        myView.Sort = "TypeValue ASC"
        For Each drv As DataRowView In myView
            CType(BarEditItem2.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("TypeValue").ToString())
        Next
        BarEditItem2.EditValue = "Any Type"

        myView.RowFilter = "TypeIdentifier = 7"
        myView.Sort = "TypeValue ASC"
        For Each drv As DataRowView In myView
            CType(BarEditItem3.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("TypeValue").ToString())
        Next
        ' Unlike the other defaults, "All Sources" is added after the sorted values, so it appears
        ' last.
        CType(BarEditItem3.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Sources")
        BarEditItem3.EditValue = "All Sources"
        myView.Dispose()

        CType(BarEditItem1.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Locations")
        myView = New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Locations"))
        myView.Sort = "Location ASC"
        For Each drv As DataRowView In myView
            CType(BarEditItem1.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("Location").ToString())
        Next
        myView.Dispose()
        BarEditItem1.EditValue = "All Locations"

        ' Settings rows with this Id supply the BarEditItem4 choices; its two fixed entries are
        ' appended after the user loop.
        myView = New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Settings"))
        myView.RowFilter = "Id = 124"
        myView.Sort = "StrValue1 ASC"
        For Each drv As DataRowView In myView
            CType(BarEditItem4.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("StrValue1").ToString())
        Next
        myView.Dispose()

        myView = New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Users"))
        myView.Sort = "Username ASC"
        CType(BarEditItem5.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Consultants")
        For Each drv As DataRowView In myView
            ' A null Suspended is written back as False into the shared table row so that CBool
            ' does not fail on DBNull; only unsuspended users are listed.
            If drv.Row.IsNull("Suspended") Then drv("Suspended") = False
            If CBool(drv("Suspended")) = False Then CType(BarEditItem5.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(drv("Username").ToString())
        Next
        CType(BarEditItem4.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("Non Allocated")
        CType(BarEditItem4.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Allocated Users")
        BarEditItem4.EditValue = "All Allocated Users"
        BarEditItem5.EditValue = "All Consultants"
    End Sub

    Private Sub SetGrid()
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.ReadOnly = True
            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        With DataGridView1
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoResizeColumns()
            .AllowUserToResizeColumns = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 244, 188)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
            .GridColor = Color.Gainsboro
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' ContactId and Email stay in the data source, though hidden, because double-click and
            ' the email button read them.
            .Columns("ContactId").Visible = False
            .Columns("Email").Visible = False
            .Columns("DisplayName").HeaderText = "Name of Candidate"

        End With

    End Sub
    Private Sub BarButtonItem2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick

        ' The clause always begins with the fixed profile conditions, so every later filter can
        ' safely start with " AND".
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Profiles.Entity =2 AND Descriptor=2")

        ' Checking BarCheckItem1 skips the status filter entirely; otherwise a status selection is
        ' required.
        If Not BarCheckItem1.Checked Then
            If statusList.Count = 0 Then
                MessageBox.Show("Please check Any Status or select a Status")
                Return
            End If

            ' Each status gets a trailing "OR ", which the cleanup before the query removes.
            ' Statuses A and B give " AND (Contacts.ContactStatus = 'A' OR Contacts.ContactStatus
            ' = 'B' OR )", which becomes "... 'B' )".
            If Not statusList(0).Equals("Any Status") Then
                SQL.Append(" AND (")
                For Each status As String In statusList
                    SQL.Append("Contacts.ContactStatus = '" & status.Replace("'", "''") & "' " & "OR ")
                Next
                SQL.Append(")")
            End If

        End If

        ' A value starting with the "All"/"Any" prefix means no filter; otherwise single quotes
        ' are doubled before the value goes into a SQL literal.
        If Not BarEditItem1.EditValue.StartsWith("All Loc") Then
            If Not String.IsNullOrEmpty(BarEditItem1.EditValue) Then
                SQL.Append(" AND Contacts.Location = '" + CStr(BarEditItem1.EditValue).Replace("'", "''") + "'")
            End If
        End If
        If Not BarEditItem2.EditValue.StartsWith("Any T") Then
            If Not String.IsNullOrEmpty(BarEditItem2.EditValue) Then
                SQL.Append(" AND Contacts.Type = '" + CStr(BarEditItem2.EditValue).Replace("'", "''") + "'")
            End If
        End If
        If Not BarEditItem3.EditValue.StartsWith("All S") Then
            If Not String.IsNullOrEmpty(BarEditItem3.EditValue) Then
                SQL.Append(" AND Contacts.ContactSource = '" + CStr(BarEditItem3.EditValue).Replace("'", "''") + "'")
            End If
        End If
        ' "Non Allocated" matches a null or empty KeySkill, "All Allocated Users" or an empty
        ' value adds nothing, and any other value must match exactly.
        Select Case BarEditItem4.EditValue.ToString
            Case "Non Allocated"
                SQL.Append(" AND (Contacts.KeySkill Is null OR Contacts.KeySkill = '')")
            Case "All Allocated Users", ""
            Case Else
                If Not String.IsNullOrEmpty(BarEditItem4.EditValue) Then
                    SQL.Append(" AND Contacts.KeySkill = '" + CStr(BarEditItem4.EditValue).Replace("'", "''") + "'")
                End If
        End Select

        ' Any value other than "All Consultants" restricts results to that username.
        Select Case BarEditItem5.EditValue.ToString
            Case "All Consultants"
            Case Else
                SQL.Append(" AND Contacts.Username = '" + CStr(BarEditItem5.EditValue).Replace("'", "''") + "'")
        End Select


        Try
            Dim sSQL As String = SQL.ToString
            ' Removes the dangling OR left by the status loop; "OR )" appears only when at least
            ' one status was appended.
            If sSQL.Contains("OR )") Then
                sSQL = sSQL.Replace("OR )", ")")
            End If
            Cursor.Current = Cursors.WaitCursor

            ' Ordering by LastName sets the order in which ProcessData first meets each contact,
            ' and so the order of the result rows.
            dtInput = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlGetInstances + sSQL + " Order by Contacts.LastName")
            ProcessData()
            SetCellColors()
            ' Grid rows are distinct contacts, not instances, because ProcessData merges them.
            RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " records")
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        Finally
            Cursor.Current = Cursors.Default
        End Try
        DataGridView1.ClearSelection()
    End Sub

    Private Sub ProcessData()
        Dim DataRow As DataRow
        dtResults.Clear()
        ContactsIndex.Clear()
        dtResults.BeginLoadData()
        For Each r As DataRow In dtInput.Rows
            ' Column 0 is ContactId and column 1 is DisplayName, following the select list order
            ' in sqlGetInstances.
            If ContactsIndex.ContainsKey(r(0).ToString) Then
                DataRow = ContactsIndex.Item(r(0).ToString)
            Else
                ' this is a new one so get a row
                DataRow = dtResults.NewRow
                ContactsIndex.Add(r(0).ToString, DataRow)
                ' dont need to check for duplicates as handled by Dictionary(Of String, DataRow)
                DataRow(0) = r(0).ToString
                DataRow(1) = r(1).ToString
                DataRow("Email") = r("Email").ToString
                ' A null DateStatusChanged leaves StatusChangeDate as DBNull.
                If Not r.IsNull("DateStatusChanged") Then
                    DataRow("StatusChangeDate") = CDate(r("DateStatusChanged"))
                End If
                ' Set all bool fields to false so DataGridView reflects the correct information
                For Each c As DataColumn In dtResults.Columns
                    ' Every Boolean column starts False, so a profile with no instance shows
                    ' unchecked and SetCellColors' CBool gets a value instead of DBNull.
                    If c.DataType Is GetType(Boolean) Then
                        DataRow(c.ColumnName) = False
                    End If
                Next
                DataRow.EndEdit()
                dtResults.Rows.Add(DataRow)
            End If
            ' Either HasItem or NotApplicable marks the profile as covered. ReportHeaderText names
            ' the target column, so it must match a column CreateTable made. For example, a
            ' contact with two instance rows, one with HasItem true, gets True in that column and
            ' False in the other.
            If r("HasItem") Or r("NotApplicable") Then
                ' set the bool columns to true for each row that is returned
                DataRow(r("ReportHeaderText").ToString) = True
            End If
            DataRow.EndEdit()
            ' dtInput contains a row per instance found
        Next
        dtResults.EndLoadData()
    End Sub

    ''' <summary>
    ''' Treats every visible column except DisplayName and StatusChangeDate as Boolean and shades
    ''' the False ones. It reads values through BindingSource by grid row index, so it depends on
    ''' the two staying aligned.
    ''' </summary>
    Private Sub SetCellColors()
        For Each r As DataGridViewRow In DataGridView1.Rows
            For Each c As DataGridViewColumn In DataGridView1.Columns
                If c.Visible AndAlso Not c.Name.Equals("DisplayName") AndAlso Not c.Name.Equals("StatusChangeDate") Then
                    If Not CBool((BindingSource1.Item(r.Index)(c.Name))) Then
                        ' empty cell. change the color
                        r.Cells(c.Name).Style.BackColor = Color.PaleVioletRed
                        r.Cells(c.Name).Style.SelectionBackColor = Color.PaleVioletRed
                    End If
                End If
            Next
        Next
        DataGridView1.Show()
    End Sub

    Private Sub CreateTable()
        Dim myView As DataView

        ' Profile columns are added in ItemIndex order, which sets their left-to-right order in
        ' the grid.
        myView = New DataView(CType(RSObjectModel.Application.CustomTables, DataSet).Tables("Profiles"))
        myView.Sort = "ItemIndex ASC"

        dtResults = New DataTable

        Dim col(1) As DataColumn
        Dim newCol As DataColumn

        newCol = New DataColumn
        newCol.DataType = System.Type.GetType("System.String")
        newCol.ColumnName = "ContactId"
        dtResults.Columns.Add(newCol)
        ' The primary key makes dtResults reject a second row for the same ContactId; ProcessData
        ' avoids this by looking rows up in ContactsIndex first.
        col(0) = dtResults.Columns("ContactId") 'primary key

        dtResults.PrimaryKey = col

        newCol = New DataColumn
        newCol.DataType = System.Type.GetType("System.String")
        newCol.ColumnName = "DisplayName"
        dtResults.Columns.Add(newCol)

        newCol = New DataColumn
        newCol.DataType = System.Type.GetType("System.DateTime")
        newCol.ColumnName = "StatusChangeDate"
        dtResults.Columns.Add(newCol)

        newCol = New DataColumn
        newCol.DataType = System.Type.GetType("System.String")
        newCol.ColumnName = "Email"
        dtResults.Columns.Add(newCol)


        ' ReportHeaderText becomes the column name; two profiles with the same header text would
        ' make Columns.Add throw.
        For Each rvProfiles As DataRowView In myView
            newCol = New DataColumn
            newCol.DataType = System.Type.GetType("System.Boolean")
            newCol.ColumnName = rvProfiles("ReportHeaderText").ToString
            dtResults.Columns.Add(newCol)
        Next
        myView.Dispose()

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        ' Passes the first selected row's ContactId and DisplayName (columns 0 and 1) to
        ' ShowContact.
        RSObjectModel.Application.Factory.ShowContact(BindingSource1(DataGridView1.SelectedRows.Item(0).Index)(0), BindingSource1(DataGridView1.SelectedRows.Item(0).Index)(1), 2)
    End Sub

    Private Sub BarButtonItem4_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        ' Toggles between filling the grid width and sizing columns to their headers.
        If DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill Then
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
        Else
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End If
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Dim frm As Form2 = Nothing
        Try
            ' Form2 receives the current statusList; its result is copied in only when the dialog
            ' is not cancelled.
            frm = New Form2(statusList)
            If frm.ShowDialog <> DialogResult.Cancel Then
                statusList.Clear()
                For Each status As String In frm.SelectedStatus
                    statusList.Add(status)
                Next
                ' Unchecking BarCheckItem1 makes the new selection take effect, and clearing
                ' dtResults drops results that no longer match it.
                BarCheckItem1.Checked = False
                dtResults.Clear()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        Finally
            frm.Dispose()
        End Try
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        ' Re-applies shading on demand, for example after the grid has been repainted or
        ' re-sorted.
        SetCellColors()
    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        ' Adds every selected row with a non-empty Email as a recipient, keyed by ContactId; rows
        ' without an address are skipped. mailObj is late-bound, so a member name the tab lacks
        ' fails only at run time and lands in the Catch.
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim mailObj As Object
        Try
            mailObj = RSObjectModel.Application.Factory.OpenEmailTab
            mailObj.MailSubject("")
            mailObj.CreateCallBacks = False
            mailObj.isGDPR = False
            mailObj.IsMailShot = False
            mailObj.SearchMailObj = Nothing

            For Each r As DataGridViewRow In DataGridView1.SelectedRows
                If Not String.IsNullOrEmpty(BindingSource1(r.Index)("Email").ToString) Then
                    mailObj.Recipient(BindingSource1(r.Index)("ContactId").ToString, BindingSource1(r.Index)("Email").ToString)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

End Class
