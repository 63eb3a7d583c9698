' Builds a per-candidate coverage report for a chosen date range and shows it in a grid that can
' be filtered. Button3 queries interviews in the range and folds the rows for each contact into
' one SummaryItem: the first row creates it and later rows update it. It then adds candidates
' registered in the range who had a CV sent but have no interviews. Each new item gets extra
' per-contact queries for job details and two Journal counts, and a team name from the Users and
' Teams custom tables. The list becomes a DataTable bound through BindingSource1, and ApplyFilter
' narrows it using the selectedTeam and selectedConsultant fields.
Imports System.ComponentModel
Imports AutomationObjectModel

Public Class Form1
    ''' <summary>
    ''' An empty string means no filter on that column; ApplyFilter combines the two values.
    ''' </summary>
    Dim selectedTeam As String = String.Empty
    Dim selectedConsultant As String = String.Empty
    ''' <summary>
    ''' Set once in Form1_Load; when False, the team lookups in both Create functions are skipped
    ''' and Team stays empty.
    ''' </summary>
    Dim hasTeams As Boolean
    ''' <summary>
    ''' Only the date part reaches the queries, formatted yyyy-MM-dd, so a run covers midnight of
    ''' startDate through 23:59:59 of endDate.
    ''' </summary>
    Dim startDate As DateTime
    Dim endDate As DateTime
    ''' <summary>
    ''' The table currently bound to the grid; it is disposed before each rebuild and in CloseQuery.
    ''' </summary>
    Dim dtResults As DataTable
    ''' <summary>
    ''' Holds one item per ContactId and is cleared at the start of each run.
    ''' </summary>
    Dim summaries As New List(Of SummaryItem)
    ''' <summary>
    ''' Its columns are read by position in CreateSummaryItem: 0 is JobTitle, 1 is RegDate, 2 is
    ''' Placed; {0} receives the contact id with single quotes doubled.
    ''' </summary>
    Dim sqlContact As String = "SELECT Contacts.JobTitle, Contacts.RegDate, Candidates.Placed FROM Contacts INNER JOIN " _
                               & " Candidates ON Contacts.ContactId = Candidates.ContactId Where Contacts.ContactId='{0}'"
    ''' <summary>
    ''' This query and sqlManagedCVs count Journal rows for one contact under two event codes,
    ''' filling SpecCVs and TargetedCVs respectively.
    ''' </summary>
    Dim sqlSpecCVs As String = "Select Count(*) from Journal where Event=9 AND EntityId='{0}'"
    Dim sqlManagedCVs As String = "Select Count(*) From Journal where Event=27 AND EntityId='{0}'"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetGrid()
        BindingSource1.DataSource = Nothing
        ' With an empty Teams table the team combo gets no items and no handler, and team lookups
        ' are turned off.
        If RSObjectModel.Application.CustomTables.Tables("Teams").Rows.Count = 0 Then
            selectedTeam = String.Empty
            hasTeams = False
        Else
            hasTeams = True
            ' "All Teams" is the first list entry; the handler maps it back to an empty
            ' selectedTeam.
            WindowsComboBox3.ComboBox.Text = "All Teams"
            Dim dv As DataView = New DataView(RSObjectModel.Application.CustomTables.Tables("Teams"))
            dv.Sort = "TeamName ASC"
            WindowsComboBox3.Items.Add("All Teams")
            For Each drv As DataRowView In dv
                WindowsComboBox3.Items.Add(drv.Item("TeamName").ToString)
            Next
            dv.Dispose()
            ' Attached only when teams exist; CloseQuery removes it.
            AddHandler WindowsComboBox3.SelectedIndexChanged, AddressOf WindowsComboBox3_SelectedIndexChanged
        End If

        ' The default range runs from the first of the current month to now, e.g. on the 17th it
        ' is the 1st to the 17th.
        startDate = New DateTime(Now.Year, Now.Month, 1)
        WindowsComboBox1.ComboBox.Text = startDate.ToString("dd MMM yyyy")
        endDate = Now
        WindowsComboBox2.ComboBox.Text = endDate.ToString("dd MMM yyyy")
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
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
        End With
    End Sub
    ''' <summary>
    ''' Changing the team re-filters the current results at once without re-querying.
    ''' </summary>
    Private Sub WindowsComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs)
        If WindowsComboBox3.ComboBox.Text = "All Teams" Then
            selectedTeam = String.Empty
        Else
            selectedTeam = WindowsComboBox3.ComboBox.Text
        End If
        ApplyFilter()
    End Sub

    ''' <summary>
    ''' startDate and the displayed text take the dialog's dateSelected after it closes; results
    ''' change only when Button3 runs again.
    ''' </summary>
    Private Sub Button1_Activate(sender As Object, e As EventArgs) Handles Button1.Activate
        Dim ds As New DateSelector
        ds.ShowDialog()
        WindowsComboBox1.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        startDate = ds.dateSelected
        ds.Dispose()
    End Sub

    Private Sub Button2_Activate(sender As Object, e As EventArgs) Handles Button2.Activate
        Dim ds As New DateSelector
        ds.ShowDialog()
        WindowsComboBox2.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        endDate = ds.dateSelected
        ds.Dispose()
    End Sub

    Private Sub Button3_Activate(sender As Object, e As EventArgs) Handles Button3.Activate
        ' Ordered by InterviewDate so that the first row for a contact is its earliest interview.
        ' For example, rows on the 3rd (InterviewNo 1) and the 10th (InterviewNo 2) give
        ' FirstInterviews 1, a first date of the 3rd and a last date of the 10th.
        Dim sql As String = "SELECT Interviews.CandidateId as ContactId, Interviews.Username, Interviews.CandidateName, " _
                            & " Interviews.InterviewDate, Interviews.InterviewNo, CandidatesList2.DateCVSent" _
                            & vbCrLf + "        FROM Interviews INNER JOIN  CandidatesList2 ON Interviews.CandidateStatusRecord = CandidatesList2.ShortListId " _
                            & vbCrLf + "        Where InterviewDate>= '{0}T00:00:00' AND InterviewDate<= '{1}T23:59:59' Order By InterviewDate"

        ' Picks Descriptor=2 contacts with a CV sent and no Interviews row at any date, filtered
        ' by registration date rather than interview date.
        Dim sqlNoInterviews As String = "SELECT Contacts.ContactId, Contacts.UserName, Contacts.DisplayName, Contacts.JobTitle, Contacts.RegDate, " _
                            & "CandidatesList2.DateCVSent " _
                            & vbCrLf + "From Contacts Inner Join CandidatesList2 ON Contacts.ContactId = CandidatesList2.ContactId " _
                            & vbCrLf + "Where Contacts.Descriptor=2 AND Not Exists(Select InterviewId From Interviews where CandidateId=Contacts.ContactId) AND CVSent='True' AND " _
                            & vbCrLf + "Contacts.RegDate >= '{0}T00:00:00' AND Contacts.RegDate <= '{1}T23:59:59' Order By CandidatesList2.DateCVSent"

        ' Clearing first keeps a rerun from merging with the previous run's items.
        summaries.Clear()
        If IsNothing(dtResults) = False Then dtResults.Dispose()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(
                            String.Format(sql, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            ' With no interviews in the period a message is shown, and the run goes on to the query
            ' for candidates without interviews.
            If dt.Rows.Count = 0 Then
                MessageBox.Show("There are no interviews in this period")
            End If

            Dim si As SummaryItem = Nothing

            For Each dr As DataRow In dt.Rows
                ' A linear search by ContactId, so each contact keeps a single item however many
                ' interview rows it has.
                si = summaries.Find(Function(p) p.ContactId = dr("ContactId").ToString)
                If IsNothing(si) Then
                    si = CreateSummaryItem(dr)
                    ' A failed creation returns Nothing after showing the error, so that row is
                    ' dropped; a later row for the same contact tries creation again.
                    If IsNothing(si) = False Then summaries.Add(si)
                Else
                    UpdateSummaryItem(si, dr)
                End If
            Next
            dt.Dispose()

            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(
                            String.Format(sqlNoInterviews, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd")))
            For Each dr As DataRow In dt.Rows
                ' Contacts already present are skipped, so a contact with several shortlist rows
                ' appears once and keeps the DateCVSent of its first row, the earliest given the
                ' sort order.
                si = summaries.Find(Function(p) p.ContactId = dr("ContactId").ToString)
                If IsNothing(si) Then
                    si = CreateSummaryNoInterviews(dr)
                    If IsNothing(si) = False Then summaries.Add(si)
                End If
            Next
            dt.Dispose()

            dtResults = ToDataTable(summaries)
            BindingSource1.DataSource = dtResults

            With DataGridView1
                .DataSource = BindingSource1
                ' The id column stays in the table but is hidden from the user.
                .Columns("ContactId").Visible = False
            End With
            ' Re-applies any team or consultant filter already chosen to the fresh data.
            ApplyFilter()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' The cursor is restored whether the run succeeds or fails.
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds an item for a candidate with no interviews: FirstInterviews is 0 and the interview
    ''' dates keep their default values.
    ''' </summary>
    Private Function CreateSummaryNoInterviews(ByVal dr As DataRow) As SummaryItem
        Try
            Dim si As New SummaryItem With {.ContactId = dr("ContactId").ToString,
            .Username = dr("Username").ToString,
            .Candidate = dr("DisplayName").ToString,
            .FirstInterviews = 0,
            .Team = String.Empty,
            .Placed = "false",
            .RegDate = dr("RegDate"),
            .JobTitle = dr("JobTitle").ToString}
            ' A missing CV date is stored as DateTime.MinValue so the property always holds a
            ' date.
            If dr.IsNull("DateCVSent") = True Then
                si.DateCVSent = DateTime.MinValue
            Else
                si.DateCVSent = dr("DateCVSent")
            End If

            ' Count(*) returns a single row, and its only cell is the count.
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSpecCVs, si.ContactId.Replace("'", "''")))
            If dt.Rows.Count = 0 Then
                si.SpecCVs = 0
            Else
                si.SpecCVs = dt.Rows(0).Item(0)
            End If
            dt.Dispose()

            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlManagedCVs, si.ContactId.Replace("'", "''")))
            If dt.Rows.Count = 0 Then
                si.TargetedCVs = 0
            Else
                si.TargetedCVs = dt.Rows(0).Item(0)
            End If
            dt.Dispose()

            ' The first Users row with this username supplies a TeamId. A TeamId missing from
            ' Teams gives "Not in Team", while a username missing from Users leaves Team empty.
            If hasTeams = True Then
                Dim drArray() As DataRow = RSObjectModel.Application.CustomTables.Tables("Users").Select(String.Format("Username='{0}'", si.Username))
                If drArray.Length > 0 Then
                    Dim drArray2() As DataRow = RSObjectModel.Application.CustomTables.Tables("Teams").Select(String.Format("TeamId ='{0}'", drArray(0).Item("TeamId").ToString))
                    If drArray2.Length = 0 Then
                        si.Team = "Not in Team"
                    Else
                        si.Team = drArray2(0).Item("TeamName").ToString
                    End If
                End If
            End If
            Return si
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates an item from a contact's earliest interview row in the range and adds the contact's
    ''' job details, Journal counts and team.
    ''' </summary>
    Private Function CreateSummaryItem(ByVal dr As DataRow) As SummaryItem
        Try
            ' FirstInterviews starts at 1 when InterviewNo is null or 1, otherwise 0; for example,
            ' an earliest in-range row with InterviewNo 2 gives 0.
            Dim si As New SummaryItem With {.ContactId = dr("ContactId").ToString, .Username = dr("Username").ToString,
                                            .Candidate = dr("CandidateName").ToString,
                                            .FirstInterviews = If(dr.IsNull("InterviewNo") OrElse CInt(dr("InterviewNo")) = 1, 1, 0), .Team = String.Empty}
            If dr.IsNull("DateCVSent") = True Then
                si.DateCVSent = DateTime.MinValue
            Else
                si.DateCVSent = dr("DateCVSent")
            End If
            ' Both dates start at this row's date; later rows move only DateLastInterview forward.
            If dr.IsNull("InterviewDate") = True Then
                si.DateFirstInterview = DateTime.MinValue
                si.DateLastInterview = DateTime.MinValue
            Else
                si.DateFirstInterview = dr("InterviewDate")
                si.DateLastInterview = dr("InterviewDate")
            End If

            ' With no contact row, JobTitle, RegDate and Placed keep their defaults.
            Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlContact, si.ContactId.Replace("'", "''")))
            Dim drContact As DataRow
            If dt.Rows.Count > 0 Then
                drContact = dt.Rows(0)
                si.JobTitle = drContact(0).ToString
                If drContact.IsNull("RegDate") = True Then
                    si.RegDate = DateTime.MinValue
                Else
                    si.RegDate = drContact(1)
                End If
                ' A null Placed value is read as False.
                If drContact.IsNull(2) = True Then
                    si.Placed = False
                Else
                    si.Placed = drContact(2)
                End If
            End If
            dt.Dispose()

            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlSpecCVs, si.ContactId.Replace("'", "''")))
            If dt.Rows.Count = 0 Then
                si.SpecCVs = 0
            Else
                si.SpecCVs = dt.Rows(0).Item(0)
            End If
            dt.Dispose()

            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlManagedCVs, si.ContactId.Replace("'", "''")))
            If dt.Rows.Count = 0 Then
                si.TargetedCVs = 0
            Else
                si.TargetedCVs = dt.Rows(0).Item(0)
            End If
            dt.Dispose()

            If hasTeams = True Then
                Dim drArray() As DataRow = RSObjectModel.Application.CustomTables.Tables("Users").Select(String.Format("Username='{0}'", si.Username))
                If drArray.Length > 0 Then
                    Dim drArray2() As DataRow = RSObjectModel.Application.CustomTables.Tables("Teams").Select(String.Format("TeamId ='{0}'", drArray(0).Item("TeamId").ToString))
                    If drArray2.Length = 0 Then
                        si.Team = "Not in Team"
                    Else
                        si.Team = drArray2(0).Item("TeamName").ToString
                    End If
                End If
            End If
            Return si
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Merges a later interview row for a contact already in the list into its item.
    ''' </summary>
    Private Sub UpdateSummaryItem(ByRef item As SummaryItem, ByVal dr As DataRow)
        If dr.IsNull("InterviewNo") Then
            ' A null InterviewNo counts as a first interview, matching the rule in
            ' CreateSummaryItem.
            item.FirstInterviews += 1
        Else
            If CInt(dr("InterviewNo")) = 1 Then item.FirstInterviews += 1
        End If
        ' Rows arrive in ascending date order, so the last assignment leaves the latest interview
        ' date.
        item.DateLastInterview = dr("InterviewDate")
        If dr.IsNull("DateCVSent") = False Then
            ' Keeps the latest non-null CV date; a MinValue left by a null date is replaced by any
            ' real one.
            If item.DateCVSent < CDate(dr("DateCVSent")) Then item.DateCVSent = dr("DateCVSent")
        End If

    End Sub
    ''' <summary>
    ''' Builds a BindingSource filter on the Team and Username columns that ToDataTable creates from
    ''' the SummaryItem properties.
    ''' </summary>
    Private Sub ApplyFilter()
        BindingSource1.RemoveFilter()
        Try
            ' With neither value set the filter stays removed; the Finally block still updates the
            ' status count.
            If String.IsNullOrEmpty(selectedTeam) And String.IsNullOrEmpty(selectedConsultant) Then
                Exit Sub
            ElseIf String.IsNullOrEmpty(selectedTeam) = False And String.IsNullOrEmpty(selectedConsultant) = True Then
                BindingSource1.Filter = String.Format("Team='{0}'", selectedTeam)
            ElseIf String.IsNullOrEmpty(selectedTeam) = True And String.IsNullOrEmpty(selectedConsultant) = False Then
                BindingSource1.Filter = String.Format("Username='{0}'", selectedConsultant)
            Else
                ' Both values set give a row that must match the team and the consultant.
                BindingSource1.Filter = String.Format("Team = '{0}' AND Username='{1}'", selectedTeam, selectedConsultant)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' The grid row count reflects the filtered view, so the status shows visible records
            ' only.
            RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Records")
            DataGridView1.Select()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a consultant from the users dialog and filters the grid to that username.
    ''' </summary>
    Private Sub Button4_Activate(sender As Object, e As EventArgs) Handles Button4.Activate
        Dim usersExplorer = RSObjectModel.Application.Factory.GetUsersExplorer
        ' Cancel leaves the consultant filter unchanged.
        If CInt(usersExplorer.showdialog) = DialogResult.Cancel Then
            usersExplorer.Dispose()
            Exit Sub
        End If

        ' The chosen user name becomes the Username filter and is shown in the consultant box.
        selectedConsultant = usersExplorer.SelectedUser
        WindowsComboBox4.ComboBox.Text = selectedConsultant

        usersExplorer.Dispose()

        ApplyFilter()
    End Sub

    ''' <summary>
    ''' Clears both filters and their boxes, so the grid shows every row from the last run.
    ''' </summary>
    Private Sub Button5_Activate(sender As Object, e As EventArgs) Handles Button5.Activate
        BindingSource1.RemoveFilter()
        selectedConsultant = String.Empty
        selectedTeam = String.Empty
        WindowsComboBox4.ComboBox.Text = String.Empty
        WindowsComboBox3.ComboBox.Text = String.Empty
    End Sub


    ''' <summary>
    ''' Makes one column per property of T, in TypeDescriptor order and with the property's type,
    ''' and one row per item. Reading each property through its PropertyDescriptor lets any list
    ''' type be shown.
    ''' </summary>
    Public Shared Function ToDataTable(Of T)(ByVal data As IList(Of T)) As DataTable
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        Dim table As DataTable = New DataTable()

        For i As Integer = 0 To properties.Count - 1
            Dim prop As PropertyDescriptor = properties(i)
            table.Columns.Add(prop.Name, prop.PropertyType)
        Next

        ' A single values array is refilled for each item before its row is added.
        Dim values As Object() = New Object(properties.Count - 1) {}

        For Each item As T In data
            For i As Integer = 0 To values.Length - 1
                values(i) = properties(i).GetValue(item)
            Next

            table.Rows.Add(values)
        Next
        Return table
    End Function


    ''' <summary>
    ''' Detaches the team handler and releases the results table and ribbon, then returns True on
    ''' every call.
    ''' </summary>
    Public Function CloseQuery() As Boolean
        RemoveHandler WindowsComboBox3.SelectedIndexChanged, AddressOf WindowsComboBox3_SelectedIndexChanged
        If IsNothing(dtResults) = False Then dtResults.Dispose()
        BindingSource1 = Nothing
        RibbonManager1.Dispose()
        Return True
    End Function


End Class
