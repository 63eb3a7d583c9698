' Builds a per-consultant count of trials and interviews for one team and date range, and shows it
' in a grid. Run pushes the filters into the data model and clears the shared BindingList. It then
' adds one zeroed entry per distinct username and adds one to a matching entry for each trial row
' and each interview row. The grid is bound and its columns arranged only when both the trials and
' interviews tables come back non-null. SelectAll and CopyToClipboard let the user export the grid
' with headers.
Imports System.ComponentModel

Public Class Trials
    Private startDate, endDate As Date
    Private user, team As String
    ''' <summary>
    ''' Shared by all the tally methods and used as the grid's data source. Each Run clears and
    ''' refills it.
    ''' </summary>
    Private trialsList As BindingList(Of TrialsObj) = New BindingList(Of TrialsObj)
    Private Sub Trials_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetGrid()
    End Sub

    Private Sub SetGrid()
        With DataGridView1
            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .RowHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        End With
    End Sub

    ''' <summary>
    ''' The filters are stored both locally and on the data model before any Get call, because the
    ''' model's queries are issued after they are set.
    ''' </summary>
    Public Sub Run(ByVal st As Date, en As Date, tm As String, ByRef DataModel1 As TSDataModel)
        startDate = st
        endDate = en
        team = tm
        With DataModel1
            .StartDate = st
            .EndDate = en
            .Team = tm
        End With
        Dim dtUsers As DataTable
        trialsList.Clear()

        dtUsers = DataModel1.GetUsers()
        CreateTrialsObjects(dtUsers)

        Dim trialsdt As DataTable = DataModel1.GetTrialsData()
        If trialsdt IsNot Nothing Then
            SetTrials(trialsdt)
            trialsdt.Dispose()
            Dim interviewsdt As DataTable = DataModel1.GetInterviews()
            If interviewsdt IsNot Nothing Then
                SetInterviews(interviewsdt)
                ' Binding happens here rather than earlier, so a null interviews table leaves the
                ' grid unbound even though trials were counted.
                DataGridView1.DataSource = trialsList
                SetCols()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the columns the grid generates from TrialsObj properties when bound. It must run
    ''' after DataSource is set, or the lookups find no columns.
    ''' </summary>
    Private Sub SetCols()
        With DataGridView1
            .Columns("Team").Visible = True
            .Columns("Team").HeaderText = "Team"
            .Columns("Team").DisplayIndex = 0

            .Columns("Consultant").Visible = True
            .Columns("Consultant").HeaderText = "Consultant"
            .Columns("Consultant").DisplayIndex = 1

            .Columns("Trials").Visible = True
            .Columns("Trials").HeaderText = "Trials"
            .Columns("Trials").DisplayIndex = 2

            .Columns("Interviews").Visible = True
            .Columns("Interviews").HeaderText = "Interviews"
            .Columns("Interviews").DisplayIndex = 3

            .Columns("Total").Visible = True
            .Columns("Total").HeaderText = "Total"
            .Columns("Total").DisplayIndex = 4
        End With
    End Sub

    ''' <summary>
    ''' Skips rows whose trimmed username is empty. Duplicates are dropped by exact trimmed match,
    ''' so "amy" and "amy " give one entry but "Amy" and "amy" give two. Team comes from the first
    ''' row seen for that user.
    ''' </summary>
    Private Sub CreateTrialsObjects(ByRef dtUsers As DataTable)
        Dim obj As TrialsObj
        For Each ac As DataRow In dtUsers.Rows
            If Not String.IsNullOrEmpty(ac("Username").ToString.Trim) Then
                If trialsList.Where(Function(p) (p.Consultant = ac("Username").ToString.Trim)).Count = 0 Then
                    obj = New TrialsObj
                    obj.Consultant = ac("Username").ToString.Trim
                    obj.Trials = 0
                    obj.Interviews = 0
                    obj.Total = 0
                    obj.Team = ac("TeamName").ToString.Trim
                    trialsList.Add(obj)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Matching here ignores case and surrounding spaces. Rows for users not seeded from the users
    ''' table are skipped. An exception shows a message and stops the loop, keeping counts already
    ''' made.
    ''' </summary>
    Private Sub SetTrials(ByRef dt As DataTable)
        Try
            For Each ac As DataRow In dt.Rows
                If Not String.IsNullOrWhiteSpace(ac("Username").ToString.Trim) Then
                    Dim trial As IEnumerable(Of TrialsObj) = trialsList.Where(Function(p) (p.Consultant.Trim.ToLower() = ac("Username").ToString.Trim.ToLower()))
                    If trial.Count = 0 Then
                        Continue For
                    End If
                    ' Only the first matching entry is credited. Total rises with both trials and
                    ' interviews, so 3 trial rows and 2 interview rows give Total 5.
                    trial.ElementAtOrDefault(0).Trials += 1
                    trial.ElementAtOrDefault(0).Total += 1
                Else
                    Continue For
                End If
            Next
        Catch e As Exception
            MessageBox.Show(e.ToString)
        End Try

    End Sub

    Private Sub SetInterviews(ByRef dt As DataTable)
        Try

            For Each ac As DataRow In dt.Rows
                If Not String.IsNullOrWhiteSpace(ac("Username").ToString.Trim) Then
                    ' Unlike SetTrials, this match is case-sensitive on the stored name, so an
                    ' interview under "AMY" is not counted for "amy".
                    Dim trial As IEnumerable(Of TrialsObj) = trialsList.Where(Function(p) (p.Consultant = ac("Username").ToString.Trim()))
                    If trial.Count = 0 Then
                        Continue For
                    End If
                    trial.ElementAtOrDefault(0).Interviews += 1
                    trial.ElementAtOrDefault(0).Total += 1
                Else
                    Continue For
                End If
            Next
        Catch e As Exception
            MessageBox.Show(e.ToString)
        End Try

    End Sub


    Public Sub SelectAll()
        DataGridView1.SelectAll()
    End Sub

    Public Sub CopyToClipboard()
        ' This returns Nothing when no cells are selected, so nothing is copied or announced.
        ' Header text is included because of the ClipboardCopyMode set in SetGrid.
        Dim content = DataGridView1.GetClipboardContent
        If content Is Nothing Then Return
        Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
        MessageBox.Show("Selected data copied to Clipboard - paste into Excel")

    End Sub
End Class
