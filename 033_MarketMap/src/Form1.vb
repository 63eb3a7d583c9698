' Shows every contact that has a MarketMap record in a grid built from a Contacts–MarketMap join,
' and lets the user open, delete, email or filter those rows. The constructor first checks that
' the MarketMap table exists. If it is absent, Load closes the form; otherwise Load styles the
' grid and loads the data through RefreshList. Filtering takes two steps: checking nodes in
' TreeView1 records choices in filterSettings through SetList, and Button1 then turns those
' entries into a BindingSource filter expression. AfterCheck is detached while its handler runs
' and while the tree is reset, so check changes made by code do not re-enter it.
Imports System.Text

Public Class Form1
    ''' <summary>
    ''' Returns one row only when a table named MarketMap exists in the connected database, so an
    ''' empty result means the table is missing.
    ''' </summary>
    Dim sqlMMCheck As String = "select TABLE_NAME from INFORMATION_SCHEMA.TABLES where TABLE_NAME='MarketMap'"
    ''' <summary>
    ''' Pending filter choices, keyed by grid column name or tree label. Values are the text the
    ''' user typed, an option label such as "3 months", or "1"/"2" for Clients/Candidates. The
    ''' dictionary is only applied to the grid when Button1 is clicked.
    ''' </summary>
    Dim filterSettings As New Dictionary(Of String, String)
    ''' <summary>
    ''' Index of the last column header the user left-clicked, or -1 if none. RefreshList uses it to
    ''' restore that column's sort after a reload.
    ''' </summary>
    Dim sortedColIndex As Integer = -1
    Dim marketMapMissing As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' The constructor cannot close the form itself, so a missing table is only recorded here
        ' and acted on in Form1_Load.
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlMMCheck)
        If dt.Rows.Count = 0 Then
            MessageBox.Show("Your database does not have the MarketMap table present")
            marketMapMissing = True
            Exit Sub
        End If
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Closing is deferred through BeginInvoke so it runs after the Load handler returns. The
    ''' AfterCheck handler is attached here in code, not with Handles, so other methods can detach
    ''' and reattach it.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        If marketMapMissing Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Exit Sub
        End If
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        SetGrid()
        RefreshList()
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The filter panel starts hidden; ToolStripButton4 opens it.
        SplitContainer1.Panel1MinSize = 0
        SplitContainer1.Panel1Collapsed = True

        SplitContainer2.Panel1MinSize = 120
        TreeView1.ExpandAll()

    End Sub

    ''' <summary>
    ''' Reloads the data and rebinds it. A Nothing result from GetData leaves the current binding in
    ''' place. Every column name used below must appear in GetData's SELECT list, or the Columns
    ''' lookup fails.
    ''' </summary>
    Private Sub RefreshList()
        Dim data As DataTable = GetData()
        If data Is Nothing Then Exit Sub
        BindingSource1.DataSource = data

        DataGridView1.DataSource = BindingSource1
        With DataGridView1
            .Columns("DisplayName").Width = 100
            .Columns("Company").Width = 100
            .Columns("JobTitle").Width = 100
            .Columns("Sector").Width = 80
            .Columns("Subsector").Width = 80
            .Columns("Coverage").Width = 100
            .Columns("Coverage2").Width = 100
            .Columns("ReportingTo").Width = 80
            .Columns("Currency").Width = 35
            .Columns("Salary").Width = 60
            .Columns("Locations").Width = 80
            .Columns("ExamStatus").Width = 70
            .Columns("Assessed").Width = 60
            .Columns("HireAuthority").Width = 50
            .Columns("Contract").Width = 55
            .Columns("Notes").Width = 100
            .Columns("Lastupdate").Width = 80
            .Columns("Descriptor").Visible = False
            .Columns("ContactId").Visible = False
            .Columns("DisplayName").HeaderText = "Contact"
            .Columns("Username").Visible = False
            .Columns("Currency").HeaderText = "£/$"
            .Columns("Email").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Coverage").HeaderText = "Coverage(Core)"
            .Columns("Coverage2").HeaderText = "Coverage(Other)"


            ' DisplayName is the default order. If a header was clicked earlier, that column is
            ' re-sorted ascending after the reload, whatever direction the user had chosen.
            BindingSource1.Sort = "DisplayName ASC"
            If sortedColIndex <> -1 Then
                DataGridView1.Sort(DataGridView1.Columns(sortedColIndex), System.ComponentModel.ListSortDirection.Ascending)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Sets the grid's fixed look and behaviour once, from Load. Multi-row selection is enabled so
    ''' the email button can add several recipients at once.
    ''' </summary>
    Private Sub SetGrid()
        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowsDefaultCellStyle.BackColor = Color.White
            .GridColor = Color.Gainsboro
            .AllowDrop = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = SystemColors.Window
            ' This later assignment replaces the White set above, so rows are pale yellow and
            ' alternate with WhiteSmoke.
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 255, 204)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .MultiSelect = True

        End With
    End Sub

    ''' <summary>
    ''' Returns the joined table, or Nothing after showing the exception text. The Finally block
    ''' restores the cursor even when Return leaves the Try early. Descriptor, ContactId, FirstName,
    ''' LastName and Email are selected for use by other handlers even though RefreshList hides
    ''' them.
    ''' </summary>
    Private Function GetData() As DataTable

        Dim sql As String = "SELECT Contacts.Descriptor, Contacts.Company, Contacts.ContactId, Contacts.DisplayName, Contacts.FirstName, Contacts.LastName, Contacts.JobTitle, Contacts.Email, MarketMap.Coverage,MarketMap.Coverage2, Contacts.Sector, MarketMap.Subsector, MarketMap.Locations, MarketMap.ReportingTo, MarketMap.ExamStatus, MarketMap.Currency, MarketMap.Salary, MarketMap.Assessed, MarketMap.HireAuthority, MarketMap.Contract, MarketMap.Notes, MarketMap.Lastupdate, MarketMap.Username,MarketMap.FitForAPM,MarketMap.APMDate, MarketMap.BuyingTemp, MarketMap.TempDate FROM Contacts INNER JOIN MarketMap ON Contacts.ContactId = MarketMap.ContactId"
        Try
            Cursor.Current = Cursors.WaitCursor
            Return RSObjectModel.Application.DataService.DataServer.SQLQuery(sql)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Detaches the tree handler before closing and always reports True.
    ''' </summary>
    Public Function CloseQuery() As Boolean

        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        Me.Close()
        Return True
    End Function

    ''' <summary>
    ''' The selected row's index is used as a position in BindingSource1, because the grid is bound
    ''' to it. Only the first selected row is opened.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        Dim pos As Integer = DataGridView1.SelectedRows(0).Index

        Dim contactid As String = BindingSource1.Item(pos)("ContactId").ToString()

        ' Opens the MarketMap editor for that contact as a modal dialog and disposes it. The list
        ' is then reloaded so any edits show up.
        With RSObjectModel.Application.Factory.GetMarketMap(contactid)
            .showdialog()
            .dispose()
        End With


        RefreshList()

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Only the MarketMap row is deleted; the Contacts row stays. Single quotes in the id are
        ' doubled so the value stays inside the SQL string literal.
        Dim SqlDel = "Delete From MarketMap where ContactId='{0}'"
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        If MessageBox.Show("Are you sure you want to delete the selected record?", "Delete", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' Only the first selected row is deleted, even when several are selected.
            Dim pos As Integer = DataGridView1.SelectedRows(0).Index
            Dim contactid As String = BindingSource1.Item(pos)("ContactId")
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(SqlDel, Replace(contactid, "'", "''")))
            RefreshList()
        End If
    End Sub

    ''' <summary>
    ''' Refresh reloads the list.
    ''' </summary>
    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        If e.ClickedItem Is ToolStripButton2 Then RefreshList()
    End Sub

    Private Sub DataGridView1_DragEnter(sender As Object, e As DragEventArgs) Handles DataGridView1.DragEnter
        ' Any drag is accepted here; DragDrop decides what to do with the payload.
        e.Effect = DragDropEffects.All
    End Sub


    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop
        'virtual objects
        Dim obj As DataObject = e.Data

        Try
            If obj.GetDataPresent(DataFormats.CommaSeparatedValue, False) = True Then


                ' The payload is read as comma-separated text: the first field is the object type
                ' and the second is the id. For example, "0,123" opens the MarketMap editor for
                ' contact 123. Other types are ignored, and any exception during the drop is
                ' discarded without a message.
                Dim info As String() = obj.GetData(DataFormats.CommaSeparatedValue, False).split(",")
                Select Case info(0)

                    Case "0" 'contact

                        With RSObjectModel.Application.Factory.GetMarketMap(info(1))
                            .showdialog()
                            .Dispose()

                        End With

                        RefreshList()


                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        Dim pos As Integer = DataGridView1.SelectedRows(0).Index

        ' Descriptor is converted to Integer for ShowContact, so a null Descriptor would fail the
        ' conversion.
        RSObjectModel.Application.Factory.ShowContact(BindingSource1.Item(pos)("ContactId"),
                                                    BindingSource1.Item(pos)("DisplayName"),
                                                    CInt(BindingSource1.Item(pos)("Descriptor")))
    End Sub

#Region "FILTERS"
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        ' Opens the filter panel 300 pixels wide and starts from an empty filter every time.
        SplitContainer1.Panel1Collapsed = False
        SplitContainer1.SplitterDistance = 300
        filterSettings.Clear()
        ClearFilters()
    End Sub

    ''' <summary>
    ''' Updates filterSettings to match a checked or unchecked node. Option leaves such as "Yes" or
    ''' "3 months" store their text under their parent's Tag. Group nodes such as "Assessed" hold
    ''' those options. Clients/Candidates store "1"/"2". Any other node asks for free text and shows
    ''' it as a red child node.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs)

        ' Detached first because this handler itself checks and unchecks nodes. The Finally block
        ' reattaches it on every exit, including each Exit Sub inside the Try.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck

        Dim name As String = e.Node.Text

        Try
            ' Value nodes added below are given an empty Tag, so checking or unchecking them is
            ' ignored here.
            If String.IsNullOrEmpty(e.Node.Tag.ToString) Then Exit Sub
            If e.Node.Checked = False Then
                Select Case name
                    Case "Yes", "No", "Hot", "Warm", "Cold", "3 months", "2 months", "1 month", "6 months", "9 months"
                        filterSettings.Remove(e.Node.Tag)
                    Case "Assessed", "Hire Authority", "Contract", "FitForAPM", "BuyingTemp", "Hot Prospect Period"
                        ' Unchecking a group unchecks each option under it and removes each
                        ' option's Tag from the settings.
                        For Each child As TreeNode In e.Node.Nodes
                            child.Checked = False
                            filterSettings.Remove(child.Tag)
                        Next

                    Case "Clients"
                        If filterSettings.ContainsKey("Clients") Then
                            filterSettings.Remove("Clients")
                        End If

                    Case "Candidates"
                        If filterSettings.ContainsKey("Candidates") Then
                            filterSettings.Remove("Candidates")
                        End If
                    Case Else


                        ' Display labels for coverage are mapped to column keys, the same way as
                        ' in SetList, so the matching entry is removed. The red value child is
                        ' then dropped.
                        Dim key As String = name
                        If String.Equals("Coverage (Core)", name) Then key = "Coverage"
                        If String.Equals("Coverage (Other)", name) Then key = "Coverage2"
                        filterSettings.Remove(key)
                        e.Node.Nodes.Clear()
                End Select

            Else

                Select Case name
                    Case "Yes", "No", "Hot", "Warm", "Cold", "3 months", "2 months", "1 month", "6 months", "9 months"
                        ' Checking an option also checks its parent, with no re-entry because the
                        ' handler is detached. Under the same parent the value is overwritten, so
                        ' a later choice replaces an earlier one.
                        e.Node.Parent.Checked = True
                        SetList(e.Node.Parent.Tag.ToString, name)
                    ' Checking a group node records nothing; only its options carry a value.
                    Case "Assessed", "Hire Authority", "Contract", "FitForAPM", "BuyingTemp", "Hot Prospect Period"

                    Case "Clients"
                        SetList(name, "1")
                    Case "Candidates"
                        SetList(name, "2")

                    Case Else
                        'need to get a frontend value
                        Dim value As String = InputBox(String.Format("Please enter a filter value for {0}", name), "Filter Value")
                        ' Cancelling the input box or entering nothing leaves the node checked but
                        ' adds no setting.
                        If String.IsNullOrEmpty(value) Then
                            Exit Sub
                        End If

                        If name.StartsWith("Salary") Then
                            'validate number
                            Dim sal As Integer = 0
                            ' The salary text goes unquoted into the filter expression, so only
                            ' whole numbers are accepted here.
                            If Integer.TryParse(value.Trim, sal) = False Then
                                MessageBox.Show("Please enter a correct numeric value for salary")
                                e.Node.Checked = False
                                Exit Sub
                            End If
                        ElseIf name.StartsWith("APM Fit") Then
                            'validate date
                            Dim dd As DateTime
                            ' The text is only checked as a date here; Button1 uses the trimmed
                            ' text as typed, quoted, in the APMDate comparison.
                            If DateTime.TryParse(value.Trim, dd) = False Then
                                MessageBox.Show("Please enter a date in format: 14 jan 2019")
                                e.Node.Checked = False
                                Exit Sub
                            End If

                        End If


                        SetList(name, value.Trim)
                        ' The red child shows the active value. Its empty Tag keeps it out of the
                        ' filter logic, and ClearFilters removes it.
                        Dim b As New TreeNode
                        b.ForeColor = Color.Red
                        b.Checked = True
                        b.Text = value.Trim
                        b.Tag = ""
                        e.Node.Nodes.Add(b)
                        TreeView1.Refresh()
                        TreeView1.ExpandAll()
                End Select

            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        End Try


    End Sub

    ''' <summary>
    ''' Adds or overwrites one filter entry. For example, SetList("Coverage (Core)", "Rates") sets
    ''' filterSettings("Coverage") to "Rates", replacing any earlier coverage value.
    ''' </summary>
    Private Sub SetList(setting As String, value As String)
        Dim key As String = setting
        Try
            If String.Equals("Coverage (Core)", setting) Then key = "Coverage"
            If String.Equals("Coverage (Other)", setting) Then key = "Coverage2"

            If filterSettings.ContainsKey(key) Then
                filterSettings(key) = value
            Else
                filterSettings.Add(key, value)
            End If

        Catch ex As Exception

            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a DataView-style filter from filterSettings, or clears the filter when the dictionary
    ''' is empty, then hides the panel.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If filterSettings.Count = 0 Then
            BindingSource1.RemoveFilter()
            HideFilter()
            Exit Sub
        End If

        Dim sb As New StringBuilder


        ' Clients and Candidates become a Descriptor test. Their own keys match no case in the
        ' loop below, so they add nothing else.
        If filterSettings.ContainsKey("Clients") And filterSettings.ContainsKey("Candidates") Then
            sb.Append("(Descriptor=1 OR Descriptor=2) AND ")
        ElseIf filterSettings.ContainsKey("Clients") Then
            sb.Append("Descriptor=1 AND ")
        ElseIf filterSettings.ContainsKey("Candidates") Then
            sb.Append("Descriptor=2 AND ")
        End If

        ' Each entry adds a condition followed by " AND ". Text columns use Like with * wildcards
        ' and doubled quotes. For example, Company "Fund" gives "Company Like '*Fund*' AND ".
        For Each pp As KeyValuePair(Of String, String) In filterSettings
            Select Case pp.Key
                Case "Assessed", "Contract", "FitForAPM", "BuyingTemp"
                    sb.Append(pp.Key & " = '" & pp.Value & "' AND ")
                Case "Hire Authority"
                    sb.Append("HireAuthority = '" & pp.Value & "' AND ")
                Case "Company", "Coverage", "Sector", "Subsector", "Notes", "Coverage2"
                    sb.Append(pp.Key & " Like '*" & Replace(pp.Value, "'", "''") & "*' AND ")
                Case "Location"
                    sb.Append("Locations Like '*" & Replace(pp.Value, "'", "''") & "*' AND ")
                Case "Job Title"
                    sb.Append("JobTitle Like '*" & Replace(pp.Value, "'", "''") & "*' AND ")
                Case "Exam Status"
                    sb.Append("ExamStatus Like '*" & Replace(pp.Value, "'", "''") & "*' AND ")
                Case "Salary greater than"
                    ' The salary value was checked as an integer when it was entered, so it is
                    ' placed in the expression without quotes.
                    sb.Append("Salary > " & pp.Value & " AND ")
                Case "Salary less than"
                    sb.Append("Salary < " & pp.Value & " AND ")
                Case "APM Fit since"
                    sb.Append("APMDate >= '" & pp.Value & "' AND ")
                Case "Hot Prospect Period"
                    Dim dd As DateTime = DateTime.Today
                    Dim days As Integer = 0
                    Dim d As String
                    ' The chosen period is converted to a cutoff date. For example, on 2024-04-10,
                    ' "3 months" gives 90 days and "TempDate> '2024-01-11' AND ". An unrecognised
                    ' value adds no condition.
                    Select Case pp.Value
                        Case "9 months"
                            days = 270

                        Case "6 months"
                            days = 180
                        Case "3 months"
                            days = 90
                        Case "2 months"
                            days = 60
                        Case "1 month"
                            days = 30
                        Case Else
                            Continue For

                    End Select
                    d = dd.AddDays(-days).ToString("yyyy-MM-dd")
                    sb.Append(String.Format("TempDate> '{0}' AND ", d))

            End Select

        Next


        ' Cuts the expression at the last "AND", which removes the trailing connector. For
        ' example, "Descriptor=1 AND Company Like '*Fund*' AND " becomes "Descriptor=1 AND Company
        ' Like '*Fund*' ". If nothing was appended, the index is -1, Math.Max turns it into 0, and
        ' the filter is empty.
        Dim index As Integer = sb.ToString.LastIndexOf("AND")
        BindingSource1.RemoveFilter()
        BindingSource1.Filter = sb.ToString.Substring(0, Math.Max(index, 0))
        ' The applied expression is shown as the form's status.
        RSObjectModel.Application.ShowStatus(Me, BindingSource1.Filter)
        HideFilter()

    End Sub


#End Region
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SplitContainer1.Panel1MinSize = 0
        SplitContainer1.Panel1Collapsed = True
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ClearFilters()
    End Sub

    ''' <summary>
    ''' Unchecks every top-level filter node and resets the filter. It assumes TreeView1 has at
    ''' least one root node whose children are the filter nodes.
    ''' </summary>
    Private Sub ClearFilters()
        ' Detached so unchecking nodes here does not run the AfterCheck logic for each one.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        Dim parent As TreeNode = TreeView1.Nodes(0)

        For Each p As TreeNode In parent.Nodes
            If p.Checked Then
                p.Checked = False
                Select Case p.Text
                    ' Group nodes keep their option children but untick them. Free-text nodes lose
                    ' their red value children.
                    Case "Assessed", "Hire Authority", "Contract", "FitForAPM", "BuyingTemp", "Hot Prospect Period"
                        For Each child As TreeNode In p.Nodes
                            child.Checked = False
                        Next

                    Case Else
                        p.Nodes.Clear()
                End Select


            End If
        Next

        TreeView1.Refresh()
        TreeView1.ExpandAll()
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        ' Removing the grid filter and clearing the settings together keeps the grid and the
        ' dictionary in step.
        BindingSource1.RemoveFilter()
        filterSettings.Clear()


    End Sub

    Private Sub HideFilter()

        SplitContainer1.Panel1MinSize = 0
        SplitContainer1.Panel1Collapsed = True
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ClearFilters()
    End Sub

    ''' <summary>
    ''' Only left clicks are recorded; the grid does its own sorting for the click.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If e.Button = MouseButtons.Left Then
            sortedColIndex = e.ColumnIndex
        End If
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' email is typed Object, so AddRecipient is resolved at run time.
        Dim email As Object = RSObjectModel.Application.Factory.RSOutlookMailerObj.FormObj
        ' Each selected row is added as a recipient using the hidden ContactId, name and Email
        ' columns.
        For Each selrow As DataGridViewRow In DataGridView1.SelectedRows
            Dim dr As DataRowView = BindingSource1.Item(selrow.Index)
            email.AddRecipient(dr("ContactId").ToString, dr("DisplayName").ToString, dr("FirstName").ToString, dr("LastName").ToString, dr("Email").ToString)
        Next
    End Sub

End Class
