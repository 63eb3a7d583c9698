''' <summary>
''' Shows one day's staff attendance records in an editable grid, lets the user move between days,
''' set the attendance of selected cells, and save. On load it builds a sorted user view, filtered
''' to one office when settings row 56 exists, and loads StaffDays rows from the last 365 days into
''' dsData. The grid is bound through BindingSource1. Each day change sets BindingSource1.Filter to
''' that calendar date, and when no rows match, CreateRecords adds one row per listed user. Edits
''' stay in dsData until Button3 sends the changed rows to the data service. currentDay and
''' show7Days are the state that every navigation handler reads and updates.
''' </summary>
Public Class DayView

    ''' <summary>
    ''' Local copy of StaffDays, holding both loaded rows and rows added by CreateRecords until
    ''' Button3 saves their changes.
    ''' </summary>
    Dim dsData As DataSet
    ''' <summary>
    ''' Starts at today's midnight and is moved by the navigation handlers; compared with Date.Today
    ''' to decide whether Button2 stays enabled.
    ''' </summary>
    Dim currentDay As Date = Date.Today.Date
    Dim dvUsers As DataView
    ''' <summary>
    ''' Editing text box of the current numeric cell; WithEvents lets TextChanged validate it, and
    ''' setting it to Nothing unhooks that handler.
    ''' </summary>
    Private WithEvents thiscontrol As TextBox
    ''' <summary>
    ''' Last numeric text accepted in thiscontrol, restored when a non-numeric value is typed.
    ''' </summary>
    Dim oldtext As String = ""
    ''' <summary>
    ''' When False, Button1 and Button2 skip Saturdays and Sundays; set from ToolStripComboBox1.
    ''' </summary>
    Dim show7Days As Boolean = False
    ''' <summary>
    ''' Office name from settings; when empty, neither the users nor the loaded StaffDays rows are
    ''' limited to an office.
    ''' </summary>
    Dim office As String = ""

    ''' <summary>
    ''' {0} takes a yyyy-MM-dd date; GetData passes the date 365 days before today.
    ''' </summary>
    Dim getDataSQL As String = "Select * From StaffDays where ItemDate >= '{0}'"
    ''' <summary>
    ''' {1} takes the office name with single quotes doubled; the join keeps only rows of users in
    ''' that office.
    ''' </summary>
    Dim getDataForOffice As String = "Select * From StaffDays Inner Join Users On StaffDays.UserId = Users.UserId Where (StaffDays.ItemDate >= '{0}') AND (Users.Office = '{1}')"


    Private Sub DayView_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setup Users list
        dvUsers = New DataView(RSObjectModel.Application.CustomTables.Tables("Users"))

        Dim SettingsTable As DataTable = RSObjectModel.Application.CustomTables.Tables("Settings")
        ' Settings row 56 carries the office in StrValue2; when no row matches, office stays
        ' empty.
        Dim rows() As DataRow = SettingsTable.Select("Id = 56")

        If rows.Length > 0 Then

            office = rows(0)("StrValue2").ToString
            ToolStripLabel1.Text = office

            If dvUsers.Table.Columns.Contains("Suspended") Then
                ' Doubling single quotes keeps an office name containing an apostrophe a valid
                ' RowFilter string literal.
                dvUsers.RowFilter = String.Format("Office = '{0}' AND (Suspended is null OR Suspended = 'false')", rows(0)("StrValue2").ToString.Replace("'", "''"))
            Else
                dvUsers.RowFilter = String.Format("Office = '{0}'", rows(0)("StrValue2").ToString.Replace("'", "''"))
            End If
        End If

        ' The filter is still empty here only when no settings row matched.
        If String.IsNullOrEmpty(dvUsers.RowFilter) Then
            ' No Offices or Joint office requests (ie no rowfilter), hide suspended users (if any)
            If dvUsers.Table.Columns.Contains("Suspended") Then
                dvUsers.RowFilter = "Suspended is null OR Suspended = 'false'"
            End If
        End If

        dvUsers.Sort = "Username ASC"

        Dim tableList As New ArrayList

        ' DataTables to Add must be added to ArrayList
        ' To Return a standard SubDataSet - add the Table Name here.
        ' To Return a Complex SubDataSet - add the Property Name here.

        tableList.Add("StaffDays")
        ' Returns Nothing when the database has no StaffDays table, which is checked next.
        dsData = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(tableList)

        ' If database doesn't have this new table, then exit
        If dsData Is Nothing Then
            MessageBox.Show("Your database does not support Staff data recording")
            ' Exit Sub is still needed after Close, so the binding and grid setup below, which
            ' rely on dsData, do not run.
            Me.Close()
            Exit Sub
        End If

        ToolStripComboBox1.Text = "Show 5 Days"

        ' Binding through BindingSource1 means the per-day Filter and the AddNew calls in
        ' CreateRecords act on the same StaffDays rows the grid shows.
        BindingSource1.DataSource = dsData
        BindingSource1.DataMember = "StaffDays"
        BindingSource1.Sort = "Username ASC"
        DataGridView1.DataSource = BindingSource1

        ' Must follow the DataSource assignment, because SetGrid looks up the columns that binding
        ' generated.
        SetGrid()

        TextBox1.Text = Date.Today.ToString("dddd dd MMM yyyy")
        GetData()
    End Sub


    ''' <summary>
    ''' Styles the grid and hides key and audit columns; if a named column does not exist, Columns
    ''' returns Nothing and the property set throws.
    ''' </summary>
    Private Sub SetGrid()

        With DataGridView1

            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .BackgroundColor = Color.FromArgb(237, 237, 237)   ' make it a Mid Grey
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True

            ' One style object is shared by CallsDuration and CallsCount, so the centre alignment
            ' set on either applies to both; N0 shows whole numbers with group separators.
            Dim dataGridViewCellStyle As New DataGridViewCellStyle
            dataGridViewCellStyle.Format = "N0"

            .Columns("StaffDailyId").Visible = False
            .Columns("UserId").Visible = False
            .Columns("TeamId").Visible = False
            .Columns("CreatedBy").Visible = False
            .Columns("UpdatedBy").Visible = False
            .Columns("ItemDate").Visible = False
            .Columns("LastUpdate").Visible = False

            .Columns("Username").HeaderText = "Consultant"
            .Columns("AttendanceStatus").HeaderText = "Attendance"

            .Columns("Username").ReadOnly = True
            .Columns("TeamName").ReadOnly = True

            .Columns("TeamName").Width = 70
            .Columns("CallsDuration").DefaultCellStyle = dataGridViewCellStyle
            .Columns("CallsDuration").Width = 80
            .Columns("CallsDuration").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("CallsCount").DefaultCellStyle = dataGridViewCellStyle
            .Columns("CallsCount").Width = 70
            .Columns("CallsCount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("AttendanceStatus").Width = 90

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' Loads the last 365 days of StaffDays rows into dsData, then shows today's rows, creating
    ''' them if there are none.
    ''' </summary>
    Private Sub GetData()

        If office = "" Then
            ' Merge with preserveChanges True keeps local values for rows already in the table;
            ' columns absent from the local schema, such as joined Users columns, are dropped.
            dsData.Tables("StaffDays").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getDataSQL, Date.Today.AddDays(-365).Date.ToString("yyyy-MM-dd"))), True, MissingSchemaAction.Ignore)
        Else
            dsData.Tables("StaffDays").Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getDataForOffice, Date.Today.AddDays(-365).Date.ToString("yyyy-MM-dd"), office.Replace("'", "''"))), True, MissingSchemaAction.Ignore)
        End If

        ' Marks the merged rows unchanged, so only rows added or edited afterwards reach
        ' GetChanges on save.
        dsData.AcceptChanges()

        ' The range from 00:00:00 to 23:59:59 matches any time on that date, so a row created at
        ' 12:00 falls inside it.
        BindingSource1.Filter = String.Format("ItemDate >= '{0}T00:00:00' AND ItemDate <= '{0}T23:59:59'", Date.Today.Date.ToString("yyyy-MM-dd"))

        If BindingSource1.Count = 0 Then
            CreateRecords()
        End If
    End Sub

    ''' <summary>
    ''' Adds one StaffDays row per user in dvUsers for currentDay, with zero calls and Attended
    ''' status. Every caller first checks that the filtered view is empty, which keeps a day from
    ''' getting a second set of rows.
    ''' </summary>
    Private Sub CreateRecords()
        Dim NewRow As DataRowView

        Dim teamRow As DataRow

        For Each DRV As DataRowView In dvUsers

            ' AddNew adds the row through the filtered list; EndEdit below commits it to the table
            ' as an Added row.
            NewRow = DirectCast(BindingSource1.AddNew, DataRowView)
            ' Column 0 gets a new string key, and UserId is taken from column 0 of the user row.
            NewRow.Item(0) = RSObjectModel.Application.Factory.GetStringKey
            NewRow.Item("Username") = DRV.Item("Username")
            NewRow.Item("UserId") = DRV.Item(0)
            NewRow.Item("TeamId") = DRV.Item("TeamId").ToString

            If Not DRV.Item("TeamId").ToString = "" Then
                ' Rows.Find needs a primary key on Teams; when no team matches, TeamName is left
                ' unset.
                teamRow = RSObjectModel.Application.CustomTables.Tables("Teams").Rows.Find(DRV.Item("TeamId").ToString)
                If teamRow IsNot Nothing Then
                    NewRow.Item("TeamName") = teamRow.Item("TeamName").ToString
                End If
            End If

            NewRow.Item("CreatedBy") = RSObjectModel.Application.LoginName
            NewRow.Item("UpdatedBy") = RSObjectModel.Application.LoginName
            ' Noon sits well inside the 00:00:00 to 23:59:59 filter range used for currentDay.
            NewRow.Item("ItemDate") = currentDay.Date.AddHours(12)

            NewRow.Item("CallsDuration") = 0
            NewRow.Item("CallsCount") = 0
            NewRow.Item("AttendanceStatus") = "Attended"
            NewRow.EndEdit()
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Commits any pending cell edit before the filter changes which rows are visible.
        BindingSource1.EndEdit()

        currentDay = currentDay.AddDays(-1)

        ' With show7Days False, stepping back from Monday reaches Sunday, then Saturday, and stops
        ' on Friday.
        While (currentDay.Date.DayOfWeek = DayOfWeek.Saturday Or currentDay.Date.DayOfWeek = DayOfWeek.Sunday) And show7Days = False
            currentDay = currentDay.AddDays(-1)
        End While

        BindingSource1.Filter = String.Format("ItemDate >= '{0}T00:00:00' AND ItemDate <= '{0}T23:59:59'", currentDay.ToString("yyyy-MM-dd"))

        If BindingSource1.Count = 0 Then
            CreateRecords()
        End If

        TextBox1.Text = currentDay.ToString("dddd dd MMM yyyy")

        ' After a step back there is always a later day to return to, so forward movement is
        ' enabled again.
        Button2.Enabled = True

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        BindingSource1.EndEdit()
        ' Kept so the weekend check below can restore it.
        Dim startDay As Date = currentDay
        currentDay = currentDay.AddDays(1)

        While (currentDay.Date.DayOfWeek = DayOfWeek.Saturday Or currentDay.Date.DayOfWeek = DayOfWeek.Sunday) And show7Days = False
            currentDay = currentDay.AddDays(1)
            ' Skipping a weekend would land after today. Returning to the starting day undoes the
            ' skip and the shown day stays the same. For example, if today is Saturday, going
            ' forward from Friday reaches Sunday, and the view returns to Friday again.
            If currentDay.Date > Date.Today.Date Then
                currentDay = startDay
                Button2.Enabled = False
                Exit Sub
            End If
        End While

        BindingSource1.Filter = String.Format("ItemDate >= '{0}T00:00:00' AND ItemDate <= '{0}T23:59:59'", currentDay.ToString("yyyy-MM-dd"))

        If BindingSource1.Count = 0 Then
            CreateRecords()
        End If

        TextBox1.Text = currentDay.ToString("dddd dd MMM yyyy")

        ' Reaching today disables forward movement, and focus moves to Button1 because the
        ' disabled button cannot keep it.
        If currentDay = Date.Today Then
            Button2.Enabled = False
            Button1.Focus()
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        BindingSource1.EndEdit()
        ' GetChanges holds only Added and Modified rows, which include rows made by CreateRecords
        ' even if nobody edited them.
        If dsData.HasChanges Then
            RSObjectModel.Application.DataService.Datasave.SaveData(dsData.GetChanges)

        End If
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Closes without ending the current edit or saving.
        Me.Close()
    End Sub


    Private Sub SelectAttendanceColumnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAttendanceColumnToolStripMenuItem.Click
        ' This is a hack because Datagridview is too complex. But it works!
        ' Only fully showing a column gives proper multiple cell selection.

        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            ' Selects the AttendanceStatus cell in every row, ready for the status menu items that
            ' act on selected cells.
            selectedRow.Cells("AttendanceStatus").Selected = True
        Next

    End Sub

    ''' <summary>
    ''' Sets each selected AttendanceStatus cell to Attended. The grid row index also addresses
    ''' BindingSource1, because the grid is bound to it and follows its order.
    ''' </summary>
    Private Sub SetAllToAttendedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAllToAttendedToolStripMenuItem.Click

        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            If selectedRow.Cells("AttendanceStatus").Selected Then
                selectedRow.Cells("AttendanceStatus").Value = "Attended"
                ' Records the current login as the updater of each changed row.
                BindingSource1(selectedRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
            End If
        Next

        ' Commits the edits so dsData sees them as changes, then clears the selection so the next
        ' menu choice starts from nothing.
        BindingSource1.EndEdit()
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Same steps as SetAllToAttended, writing Sickness.
    ''' </summary>
    Private Sub SicknessToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SicknessToolStripMenuItem.Click
        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            If selectedRow.Cells("AttendanceStatus").Selected Then
                selectedRow.Cells("AttendanceStatus").Value = "Sickness"
                BindingSource1(selectedRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
            End If
        Next
        BindingSource1.EndEdit()
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Same steps as SetAllToAttended, writing Holiday.
    ''' </summary>
    Private Sub HolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HolidayToolStripMenuItem.Click
        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            If selectedRow.Cells("AttendanceStatus").Selected Then
                selectedRow.Cells("AttendanceStatus").Value = "Holiday"
                BindingSource1(selectedRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
            End If
        Next
        BindingSource1.EndEdit()
        DataGridView1.ClearSelection()
    End Sub


    ''' <summary>
    ''' Same steps as SetAllToAttended, writing National Holiday.
    ''' </summary>
    Private Sub NationalHolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NationalHolidayToolStripMenuItem.Click
        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            If selectedRow.Cells("AttendanceStatus").Selected Then
                selectedRow.Cells("AttendanceStatus").Value = "National Holiday"
                BindingSource1(selectedRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
            End If
        Next
        BindingSource1.EndEdit()
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Same steps as SetAllToAttended, writing Other.
    ''' </summary>
    Private Sub OtherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OtherToolStripMenuItem.Click
        For Each selectedRow As DataGridViewRow In DataGridView1.Rows
            If selectedRow.Cells("AttendanceStatus").Selected Then
                selectedRow.Cells("AttendanceStatus").Value = "Other"
                BindingSource1(selectedRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
            End If
        Next
        BindingSource1.EndEdit()
        DataGridView1.ClearSelection()
    End Sub


    ''' <summary>
    ''' Handling this event, even with an empty body, stops the grid from showing its default error
    ''' dialog for values it cannot convert.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

    End Sub

    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        ' Only the columns at index 8 and 9 get numeric checks; any other column sets thiscontrol
        ' to Nothing, which unhooks TextChanged.
        If DataGridView1.CurrentCell.ColumnIndex = 8 OrElse DataGridView1.CurrentCell.ColumnIndex = 9 Then
            thiscontrol = CType(e.Control, TextBox)
            oldtext = thiscontrol.Text
        Else
            thiscontrol = Nothing
            oldtext = Nothing
        End If
    End Sub

    Private Sub thiscontrol_TextChanged(sender As Object, e As EventArgs) Handles thiscontrol.TextChanged
        ' IsNumeric is False for empty text, so clearing the cell also shows the message; putting
        ' oldtext back raises TextChanged again.
        If Not IsNumeric(thiscontrol.Text) Then
            MessageBox.Show("This value must be numeric")
            thiscontrol.Text = oldtext
        Else
            oldtext = thiscontrol.Text
            ' Records the current login against the row being typed in.
            BindingSource1(DataGridView1.CurrentRow.Index)("UpdatedBy") = RSObjectModel.Application.LoginName
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Today's rows were already made by GetData on load when none existed, so no CreateRecords
        ' call is made here.
        currentDay = Date.Today.Date

        BindingSource1.Filter = String.Format("ItemDate >= '{0}T00:00:00' AND ItemDate <= '{0}T23:59:59'", currentDay.ToString("yyyy-MM-dd"))

        TextBox1.Text = currentDay.ToString("dddd dd MMM yyyy")
        Button2.Enabled = False
        Button1.Focus()

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim ws As New WeekSelector
        ws.ShowDialog()

        ' Cancel leaves currentDay and the filter unchanged.
        If ws.DialogResult = Windows.Forms.DialogResult.Cancel Then
            ws.Dispose()
            Exit Sub
        End If

        currentDay = ws.dateSelected
        ws.Dispose()

        BindingSource1.Filter = String.Format("ItemDate >= '{0}T00:00:00' AND ItemDate <= '{0}T23:59:59'", currentDay.ToString("yyyy-MM-dd"))


        If BindingSource1.Count = 0 Then
            CreateRecords()
        End If

        TextBox1.Text = currentDay.ToString("dddd dd MMM yyyy")

        ' Choosing today disables forward movement; any other chosen day enables it.
        If currentDay = Date.Today Then
            Button2.Enabled = False
            Button1.Focus()
        Else
            Button2.Enabled = True
        End If
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' Index 0 keeps weekend skipping on; any other entry makes navigation step through every
        ' day.
        If ToolStripComboBox1.SelectedIndex = 0 Then
            show7Days = False
        Else
            show7Days = True
        End If
    End Sub
End Class
