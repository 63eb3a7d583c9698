' Builds a recruitment campaign summary form from three tables queried through the host
' application's data service: vacancies, interviews and candidate shortlist rows. Run refills
' these tables through GetData, turns each vacancy into a CampaignObj with counts derived from the
' shortlist and interviews, and tallies vacancies per owner. Both lists are turned into DataTables
' by ToDataTable and bound to two grids. Clicking an owner in the right grid filters the vacancy
' grid to that owner, the context menu adds a JobStatus filter, and double-clicking a vacancy
' opens it in the host. The Load handler must run before Run, because it assigns the dataset
' tables that GetData clears and merges into.
Imports AutomationObjectModel
Imports System.Reflection
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' One display row per open vacancy; ToDataTable turns its public properties into grid columns, and
''' VacancyId, CampaignOwner and SubSector are hidden after binding.
''' </summary>
Public Class CampaignObj

    Public Property VacancyId As String
    Public Property CampaignOwner As String
    Public Property Company As String
    Public Property Role As String
    Public Property ClientContact As String
    Public Property Location As String
    Public Property PromCV As Integer
    Public Property LiveCVs As Integer
    Public Property Interviews As Integer
    Public Property SalaryMax As String
    Public Property SubSector As String
    Public Property JobStatus As String
    Public Property LastUpdate As DateTime

End Class
Public Class RecruitCampaign

    Private Datasource As Object
    Private dsData As DataSet
    Private dtJournal As DataTable
    Private dtVacancies As DataTable
    Private dtInterviews As DataTable
    Private dtShortlist As DataTable
    Private dvInterviews As DataView
    Private dvShortlist As DataView
    ''' <summary>
    ''' Holds the last context-menu choice; an empty string or "Show All" means no JobStatus
    ''' condition, and each owner click in grid 2 resets it to empty.
    ''' </summary>
    Private statusFilter As String = ""
    '
    Private CampaignList As New List(Of CampaignObj)
    ''' <summary>
    ''' Number of vacancies per owner, keyed by the Username2 text; an empty owner is counted under
    ''' the empty key.
    ''' </summary>
    Private Campaigns As New Dictionary(Of String, Integer)
    Private CampaignsCountsList As New List(Of CampaignCounts)
    '
    Sub New()
        InitializeComponent()
        '
        Datasource = RSObjectModel.Application.ActiveDocument.DataObject
        ' Late-bound call on the active document's data object; the tables in this dataset stay
        ' the ones refilled by every later GetData.
        dsData = Datasource.GetDataset
    End Sub

    Private Sub RecruitCampaign_Load(sender As Object, e As EventArgs) Handles Me.Load
        '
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
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .ReadOnly = True
        End With
        '
        With DataGridView2
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoResizeColumns()
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .ReadOnly = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        End With
        '
        '
        Dim dvStatus As New DataView(RSObjectModel.Application.CustomTables.Tables("Status"))
        dvStatus.RowFilter = "StatusType=4"
        dvStatus.Sort = "StatusValue ASC"

        ContextMenuStrip1.Items.Clear()
        For Each dr As DataRowView In dvStatus
            ContextMenuStrip1.Items.Add(dr("StatusValue").ToString, Nothing, AddressOf OnStatusClicked)
        Next
        '
        ContextMenuStrip1.Items.Add("Show All", Nothing, AddressOf OnStatusClicked)
        '
        dtVacancies = dsData.Tables("Vacancies")
        dtInterviews = dsData.Tables("Interviews")
        dtShortlist = dsData.Tables("CandidatesList2")

        '
    End Sub

    Private Sub OnStatusClicked(sender As Object, e As EventArgs)
        ' The text of the clicked menu item becomes the status filter.
        statusFilter = sender.ToString
        '
        If DataGridView2.SelectedRows.Count <> 0 Then
            Dim idx As Integer
            idx = DataGridView2.SelectedRows(0).Index
            Dim campaignOwner As String = DataGridView2.Rows(idx).Cells(0).Value
            Dim strFilter As String = ""
            ' Owner quotes are doubled for the DataView expression syntax, so an owner named
            ' O'Neil becomes CampaignOwner='O''Neil'; with no owner row selected the choice is
            ' only stored and is cleared by the next owner click.
            If String.IsNullOrEmpty(statusFilter) Or String.Equals(statusFilter, "Show All") Then
                strFilter = String.Format("CampaignOwner='{0}'", Replace(campaignOwner, "'", "''"))
            Else
                strFilter = String.Format("CampaignOwner='{0}' AND JobStatus='{1}'", Replace(campaignOwner, "'", "''"), statusFilter)
            End If
            BindingSource1.Filter = strFilter
        End If
        '
    End Sub
    Public Sub Run()
        '
        Try
            '
            CampaignList.Clear()
            ' All three collections are rebuilt from scratch, so repeated Run calls do not add to
            ' old counts.
            Campaigns.Clear()
            CampaignsCountsList.Clear()
            '
            GetData()
            ' GetData sets both views to Nothing, so they must be recreated here before the
            ' per-vacancy functions below use them.
            dvInterviews = New DataView(dtInterviews)
            dvShortlist = New DataView(dtShortlist)
            '
            Dim vacancyId As String
            Dim campaignObj As CampaignObj
            CampaignList.Clear()
            '
            Dim dr As DataRow
            If dtVacancies.Rows.Count = 0 Then
                ' Returning here skips rebinding, so the grids keep whatever tables they were
                ' bound to before.
                Exit Sub
            End If
            For Each dr In dtVacancies.Rows
                vacancyId = dr("JobNumber").ToString
                campaignObj = New CampaignObj
                campaignObj.VacancyId = vacancyId
                campaignObj.CampaignOwner = dr("Username2").ToString
                campaignObj.Company = dr("Company").ToString
                campaignObj.Role = dr("JobTitle").ToString
                campaignObj.ClientContact = dr("DisplayName").ToString
                campaignObj.Location = dr("Location").ToString
                campaignObj.PromCV = PromCV(dr)
                campaignObj.LiveCVs = LiveCVs(dr)
                campaignObj.Interviews = Interviews(dr)
                ' Salary1 is rounded to a whole number by CInt, so 45000.6 shows as "45001"; a
                ' null salary shows as an empty string.
                campaignObj.SalaryMax = If(dr.IsNull("Salary1"), "", CInt(dr("Salary1")).ToString)
                campaignObj.SubSector = ""
                campaignObj.LastUpdate = LastUpdate(dr)
                campaignObj.JobStatus = dr("JobStatus").ToString
                CampaignList.Add(campaignObj)
                '
                If Campaigns.ContainsKey(campaignObj.CampaignOwner) Then
                    ' Example: three vacancies with owners A, A, B leave A mapped to 2 and B to 1.
                    Campaigns(campaignObj.CampaignOwner) += 1
                Else
                    Campaigns.Add(campaignObj.CampaignOwner, 1)
                End If
            Next
            '
            Dim campaignCounts As CampaignCounts
            For Each kvp As KeyValuePair(Of String, Integer) In Campaigns
                campaignCounts = New CampaignCounts
                campaignCounts.Owner = kvp.Key
                campaignCounts.Count = kvp.Value
                CampaignsCountsList.Add(campaignCounts)
            Next
            '
            BindingSource2.DataSource = ToDataTable(CampaignsCountsList)
            With DataGridView2
                .DataSource = BindingSource2
                .Show()
            End With

            '
            BindingSource1.DataSource = ToDataTable(CampaignList)
            With DataGridView1
                .DataSource = BindingSource1
                .Columns("VacancyId").Visible = False
                .Columns("CampaignOwner").Visible = False
                .Columns("SubSector").Visible = False
                .Show()
            End With
            '
            BindingSource1.Filter = "CampaignOwner='xxx'"
        Catch e1 As Exception
            ' Any failure, including one thrown again from GetData, is reported in a message box
            ' rather than passed to the caller.
            MessageBox.Show(e1.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the latest LastUpdate among the vacancy row and all of its shortlist rows. A null
    ''' vacancy value starts at Date.MinValue, so a single dated shortlist row wins over it; null
    ''' shortlist values are skipped. The shared shortlist view is left filtered to this job.
    ''' </summary>
    Private Function LastUpdate(ByRef dr As DataRow) As Date
        '
        Dim jobNumber As String = dr("JobNumber").ToString
        '
        dvShortlist.RowFilter = String.Format("JobNumber='{0}'", jobNumber)
        Dim latestUpdate As Date = If(dr.IsNull("LastUpdate"), Date.MinValue, CDate(dr("LastUpdate")))
        '
        If dvShortlist.Count = 0 Then
            LastUpdate = latestUpdate
            Exit Function
        End If
        '
        For Each rowView As DataRowView In dvShortlist
            If Not rowView.Row.IsNull("LastUpdate") AndAlso CDate(rowView("LastUpdate")) > latestUpdate Then
                latestUpdate = CDate(rowView("LastUpdate"))
            End If

        Next
        LastUpdate = latestUpdate
    End Function
    Private Function PromCV(ByRef dr As DataRow) As Integer
        Dim jobNumber As String = dr("JobNumber").ToString
        ' Counts shortlist rows for the job whose CV is not yet sent and which are not rejected,
        ' not marked not interested, not withdrawn and not to be arranged; a null flag counts as
        ' false in every test.
        dvShortlist.RowFilter = String.Format("JobNumber='{0}' AND (CVSent is null OR CVSent='false') AND (Rejected is null OR Rejected ='False') AND (NotInterested='False' or NotInterested is null) AND (Withdrawn ='False' OR Withdrawn is null) AND (ToBeArranged='False' OR ToBeArranged is null)", jobNumber)
        PromCV = dvShortlist.Count
    End Function
    Private Function LiveCVs(ByRef dr As DataRow) As Integer
        Dim jobNumber As String = dr("JobNumber").ToString
        ' Counts rows with CVSent true that are not rejected, not marked not interested and not
        ' withdrawn. Because CVSent must be true here and not true in PromCV, a row is never
        ' counted in both.
        dvShortlist.RowFilter = String.Format("JobNumber='{0}' AND CVSent='True' AND (Rejected is null OR Rejected ='False') AND (NotInterested='False' or NotInterested is null) AND (Withdrawn ='False' OR Withdrawn is null)", jobNumber)
        LiveCVs = dvShortlist.Count

    End Function

    ''' <summary>
    ''' Counts shortlist rows whose CV is sent and which carry none of the ToBeArranged, Rejected,
    ''' Withdrawn, RejectedOffer, Offered or Accepted flags, but only when the vacancy has at least
    ''' one interview row. Example: four such rows and one interview row give 4, while four rows and
    ''' no interview rows give 0.
    ''' </summary>
    Private Function Interviews(ByRef dr As DataRow) As Integer
        Dim jobNumber As String = dr("JobNumber").ToString
        Dim ivws As Integer = 0
        dvInterviews.RowFilter = String.Format("VacancyId = '{0}'", jobNumber)
        dvShortlist.RowFilter = String.Format("JobNumber='{0}'", jobNumber)
        For Each rowView As DataRowView In dvShortlist
            If Not rowView.Row.IsNull("CVSent") Then
                If CBool(rowView("CVSent")) Then
                    If rowView.Row.IsNull("ToBeArranged") OrElse Not CBool(rowView("ToBeArranged")) Then
                        If rowView.Row.IsNull("Rejected") OrElse Not CBool(rowView("Rejected")) Then
                            If rowView.Row.IsNull("Withdrawn") OrElse Not CBool(rowView("Withdrawn")) Then
                                If rowView.Row.IsNull("RejectedOffer") OrElse Not CBool(rowView("RejectedOffer")) Then
                                    If rowView.Row.IsNull("Offered") OrElse Not CBool(rowView("Offered")) Then
                                        If rowView.Row.IsNull("Accepted") OrElse Not CBool(rowView("Accepted")) Then
                                            If dvInterviews.Count > 0 Then
                                                ivws += 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            End If
            '
        Next
        Interviews = ivws
    End Function
    Private Sub GetData()
        '
        Dim cmd1 As String = "Select * from Vacancies where Status=0 AND (JobStatus='Open' OR JobStatus='Active') Order by RegDate, Username"
        ' Results are merged into the existing dataset tables after clearing them, so the tables
        ' keep their identity and the dataset's column definitions.
        Dim cmd2 As String = "Select * From Interviews where RegDate >'1 Jan 2019'"
        Dim cmd3 As String = "Select * from CandidatesList2 where Regdate >'1 Jan 2019'"
        '
        dtVacancies.Clear()
        dtInterviews.Clear()
        dtShortlist.Clear()
        ' Dropping the views makes any use before Run recreates them fail instead of reading stale
        ' filters.
        dvInterviews = Nothing
        dvShortlist = Nothing
        '
        Try
            Dim dt As DataTable
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            '
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(cmd1)
            dtVacancies.Merge(dt)
            dt = Nothing
            ' 
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(cmd2)
            dtInterviews.Merge(dt)
            dt = Nothing
            '
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(cmd3)
            dtShortlist.Merge(dt)
            dt = Nothing
            '
        Catch ex As Exception
            ' Rethrown unchanged; the Finally block still restores the cursor when a query fails.
            Throw
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
        '
    End Sub

    Public Sub SelectAll()
        DataGridView1.SelectAll()
    End Sub

    ''' <summary>
    ''' The copy includes header text because of the clipboard mode set in Load; nothing is placed
    ''' on the clipboard when no cells are selected.
    ''' </summary>
    Public Sub ToClipboard()
        Dim content As DataObject = DataGridView1.GetClipboardContent()
        If content IsNot Nothing Then Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
    End Sub


    ''' <summary>
    ''' One column per public property of T, in TypeDescriptor order and with the property's type;
    ''' an empty list yields a table with those columns and no rows. The values array is reused for
    ''' each row, since Rows.Add copies the values into a new row.
    ''' </summary>
    Public Shared Function ToDataTable(Of T)(ByVal data As IList(Of T)) As DataTable
        '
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
        ToDataTable = table
    End Function


    Public Sub CloseDown()
        Datasource = Nothing
    End Sub

    ''' <summary>
    ''' Selecting an owner drops any status filter and shows all of that owner's vacancies; the
    ''' owner is read from the first cell of the selected row.
    ''' </summary>
    Private Sub DataGridView2_Click(sender As Object, e As EventArgs) Handles DataGridView2.Click
        '
        If DataGridView2.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        '
        statusFilter = ""
        Dim idx As Integer
        idx = DataGridView2.SelectedRows(0).Index
        Dim campaignOwner As String = DataGridView2.Rows(idx).Cells(0).Value
        BindingSource1.Filter = String.Format("CampaignOwner='{0}'", Replace(campaignOwner, "'", "''"))
        '
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        '
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        '
        Dim idx As Integer = DataGridView1.SelectedRows(0).Index

        ' The grid is bound to BindingSource1, so the selected row index addresses the same
        ' filtered item here, including the hidden VacancyId column.
        Dim vacancyId As String = BindingSource1(idx)("VacancyId").ToString
        Dim company As String = BindingSource1(idx)("Company").ToString

        RSObjectModel.Application.Factory.ShowVacancy(vacancyId, company)

    End Sub
End Class
