' Lists a consultant's logged calls within a date range and shows them in a grid; double-clicking
' a row opens that contact's form. Form1_Load sets the current week and fills the user and tag
' combos. Every filter control then calls ShowResults, which rebuilds the query from the shared
' fields startDate, endDate and currentTag and from the user combo. Descriptor checkboxes filter
' rows already fetched instead of changing the query.
Imports Divelements.SandRibbon
Imports RSFunctions2

Public Class Form1


    ''' <summary>
    ''' Inclusive range bounds; ShowResults queries only while startDate is not after endDate.
    ''' </summary>
    Private startDate As Date
    Private endDate As Date
    ''' <summary>
    ''' Text matched anywhere in LogItems.Subject; empty means no tag filter.
    ''' </summary>
    Private currentTag As String = ""
    ''' <summary>
    ''' Last query result; disposed and replaced on each ShowResults run.
    ''' </summary>
    Private dtResults As DataTable
    ''' <summary>
    ''' Placeholders: {0} is a user id prefix, so an empty string matches every user; {1} and {2}
    ''' are yyyy-MM-dd dates widened to whole days by the time suffixes; {3} is a substring of
    ''' Subject.
    ''' </summary>
    Private getLogs As String = "SELECT LogItems.ItemId, LogItems.ShortUser, Contacts.DisplayName, Contacts.Company, " & _
                 "Contacts.JobTitle, Contacts.Descriptor, LogItems.LogDate, LogItems.Subject " & _
                 "FROM Contacts INNER JOIN LogItems ON Contacts.ContactId = LogItems.ItemId " & _
                 "WHERE (LogItems.UserId LIKE '{0}%') AND (LogItems.Type = 5) AND (LogItems.Icon = 14) " & _
                 "AND (LogItems.LogDate >= '{1}T00:00:00') AND  (LogItems.LogDate <= '{2}T23:59:59') " & _
                 "AND (Subject Like '%{3}%') Order By  LogItems.ShortUser, LogItems.LogDate DESC"

    
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set the dates
        ThisWeek()

        ' Status rows with StatusType 8 supply the tag choices; if there are none, the no-tag
        ' checkbox is ticked.
        Dim statuses() = CType(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Status").Select("StatusType=8")
        If statuses.Length > 0 Then

            For Each s In statuses
                WindowsComboBox4.ComboBox.Items.Add(s.Item("StatusValue").ToString)
            Next

            ' The handler is attached only after the items are added, so filling the combo
            ' triggers no query.
            AddHandler WindowsComboBox4.ComboBox.SelectedIndexChanged, AddressOf WindowsComboBox4_SelectedIndexChanged

        Else
            CheckBox2.Checked = True
        End If

        'Set the drop down combos
        If RSObjectModel.Application.Settings.IsManager Then
            Dim v As New DataView(CType(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Users"))
            v.Sort = "Username ASC"
            For Each drv As DataRowView In v
                WindowsComboBox1.ComboBox.Items.Add(drv.Item("Username").ToString)
            Next
            v.Dispose()

            AddHandler WindowsComboBox1.ComboBox.SelectedIndexChanged, AddressOf WindowsComboBox1_SelectedIndexChanged
        Else
            WindowsComboBox1.ComboBox.Items.Add(RSObjectModel.Application.LoginName)
            WindowsComboBox1.ComboBox.Text = RSObjectModel.Application.LoginName
            Me.CheckBox1.Enabled = False
            ShowResults()
        End If

        
        ' Attached at the end of Load so only later user clicks on these boxes rerun the query.
        AddHandler CheckBox3.CheckedChanged, AddressOf CheckBox3_CheckedChanged
        AddHandler CheckBox4.CheckedChanged, AddressOf CheckBox4_CheckedChanged

    End Sub

    ''' <summary>
    ''' Sets the range to Monday through Sunday of the current week. On a Thursday, day is -3, so
    ''' startDate is the Monday three days back and endDate is that Monday plus 6, the Sunday.
    ''' </summary>
    Public Sub ThisWeek()

        Try
            Dim day As Integer
            'set values to say things like if it's Tuesday, go back one day to find Monday
            Select Case Date.Today.DayOfWeek
                Case DayOfWeek.Monday
                    day = 0
                Case DayOfWeek.Tuesday
                    day = -1
                Case DayOfWeek.Wednesday
                    day = -2
                Case DayOfWeek.Thursday
                    day = -3
                Case DayOfWeek.Friday
                    day = -4
                Case DayOfWeek.Saturday
                    day = -5
                Case DayOfWeek.Sunday
                    day = -6
            End Select

            ' Set the start date as today plys the number of days indicated above
            Me.startDate = Date.Today.AddDays(day)
            Me.endDate = startDate.AddDays(6)

            WindowsComboBox2.ComboBox.Text = startDate.ToString("dd MMM yyyy")
            WindowsComboBox3.ComboBox.Text = endDate.ToString("dd MMM yyyy")

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Picking a specific user clears the all-users option before querying.
    ''' </summary>
    Private Sub WindowsComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Me.CheckBox1.Checked = False
        ShowResults()
    End Sub

    ''' <summary>
    ''' Uses the dialog's dateSelected as the new start, shows it in the combo and reruns the query.
    ''' </summary>
    Private Sub Button1_Activate(sender As System.Object, e As System.EventArgs) Handles Button1.Activate
        Dim ds As New DateSelector
        ds.ShowDialog()
        WindowsComboBox2.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        startDate = ds.dateSelected
        ds.Dispose()
        ShowResults()
    End Sub

    ''' <summary>
    ''' Same as Button1 but sets the end date.
    ''' </summary>
    Private Sub Button2_Activate(sender As System.Object, e As System.EventArgs) Handles Button2.Activate
        Dim ds As New DateSelector
        ds.ShowDialog()
        WindowsComboBox3.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        endDate = ds.dateSelected
        ds.Dispose()
        ShowResults()
    End Sub

    Private Sub ShowResults()

        ' A range whose start is after its end exits without querying. A single-day range still
        ' runs, because the query covers whole days.
        If startDate > endDate Then
            Exit Sub
        End If

        ' An empty userId (all users) matches every UserId through the LIKE prefix. Otherwise the
        ' id is the first column of the Users row whose Username equals the combo text. No match
        ' or no selection ends the method without querying.
        Dim userId As String
        If Me.CheckBox1.Checked Then
            userId = ""
        Else
            If WindowsComboBox1.ComboBox.Text = "" Then
                Exit Sub
            Else
                Dim users() As DataRow = CType(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Users").Select(String.Format("Username = '{0}'", WindowsComboBox1.ComboBox.Text.Replace("'", "''")))
                If users.Length > 0 Then
                    userId = users(0).Item(0).ToString
                Else
                    Exit Sub
                End If

            End If

        End If

        Try

            'Clear down the dataset
            If Not dtResults Is Nothing Then
                dtResults.Dispose()
            End If

            Me.Label1.Text = ""

            ' Descriptor filter applied to the fetched rows: only CheckBox3 keeps Descriptor 1,
            ' only CheckBox4 keeps Descriptor 2, and both or neither show all rows.
            Dim f As String = ""
            If CheckBox3.Checked = False And CheckBox4.Checked = False Then
                f = ""
            End If

            If CheckBox3.Checked = True And CheckBox4.Checked = False Then
                f = "Descriptor = 1"
            End If

            If CheckBox4.Checked = True And CheckBox3.Checked = False Then
                f = "Descriptor = 2"
            End If

            If CheckBox3.Checked = True And CheckBox4.Checked = True Then
                f = ""
            End If

            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Quotes in the user id and tag are doubled before they are inserted into the query's
            ' string literals.
            dtResults = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(getLogs, userId.Replace("'", "''"), startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), currentTag.Replace("'", "''")))

            BindingSource1.DataSource = dtResults
            DataGridView1.DataSource = BindingSource1
            ' The filter is set after binding, so BindingSource1.Count below counts only the rows
            ' that pass it.
            BindingSource1.Filter = f


            ' SetGrid refers to columns by the names the query returns, so renaming a selected
            ' column in getLogs means updating SetGrid too.
            SetGrid()

            If BindingSource1.Count > 0 Then
                Me.Label1.Text = BindingSource1.Count.ToString & " Items.  Double Click to show a Contact's form."
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub


    Private Sub SetGrid()
        With DataGridView1
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoResizeColumns()
            ' Columns are first sized to their content, then stretched to fill the grid. The
            ' widths set below act as fill weights.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro

            .Columns("ItemId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("LogDate").DefaultCellStyle.Format = "dd MMM yyyy"

            .Columns("ShortUser").Width = 70
            .Columns("LogDate").Width = 55
            .Columns("DisplayName").Width = 100
            .Columns("Company").Width = 150
            .Columns("JobTitle").Width = 150

            .Columns("ShortUser").HeaderText = "Consultant"
            .Columns("DisplayName").HeaderText = "Person Called"
            .Columns("LogDate").HeaderText = "Date"
        End With
    End Sub

    ''' <summary>
    ''' Ticking all users blanks the user combo, so ShowResults takes the empty-userId path.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Me.CheckBox1.Checked = True Then
            WindowsComboBox1.ComboBox.Text = ""
        End If

        ShowResults()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles DataGridView1.DoubleClick

        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' The selected grid row's index is used to read the matching BindingSource item, which
        ' holds the hidden ItemId and Descriptor values passed to ShowContact.
        Dim idx As Integer = DataGridView1.SelectedRows(0).Index

        RSObjectModel.Application.Factory.ShowContact(BindingSource1.Item(idx)("ItemId").ToString, _
          BindingSource1.Item(idx)("DisplayName").ToString, BindingSource1.Item(idx)("Descriptor"))

    End Sub

    Private Sub WindowsComboBox4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        currentTag = WindowsComboBox4.ComboBox.Text

        ' Unticking the no-tag box fires CheckBox2_CheckedChanged, which reads the new tag and
        ' queries. Exiting here avoids running the query twice.
        If CheckBox2.Checked Then
            CheckBox2.Checked = False
            Exit Sub
        End If

        ShowResults()

    End Sub

    ''' <summary>
    ''' Ticked clears the tag and requeries. Unticked takes the combo's tag and requeries only if
    ''' one is chosen.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            currentTag = ""
            WindowsComboBox4.ComboBox.Text = ""
        Else
            currentTag = WindowsComboBox4.ComboBox.Text
            If WindowsComboBox4.ComboBox.Text = "" Then
                Exit Sub
            End If
        End If

        ShowResults()

    End Sub

    ''' <summary>
    ''' CheckBox3 and CheckBox4 both rerun the full query; the query then applies the Descriptor
    ''' filter.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ShowResults()
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ShowResults()
    End Sub
End Class
