' Hosts the reports window. On load it records on a shared ReportsController which optional data
' exists: a staffdays table, a Teams table with rows, and an office setting. It then fills the
' team and office filter combos and sets the dates to the current Monday-to-Sunday week. Toolbar
' buttons embed a NewItems or KPIReport form inside Panel1, and each form is given the same
' controller, so filters and dates chosen here reach it. Changing the team or office filter
' re-runs the KPI report by clicking its button in code. CloseQuery shuts the child forms down and
' releases the controller.
Imports DevExpress.XtraBars
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class Form1
    ''' <summary>
    ''' Created in the constructor so that Form1_Load and ThisWeek can use it; CloseQuery sets it to
    ''' Nothing.
    ''' </summary>
    Private Controller As ReportsController
    ''' <summary>
    ''' Created on the first NewItems click and reused afterwards, unlike KPI1, which is rebuilt on
    ''' every KPI click.
    ''' </summary>
    Private NewItems1 As NewItems
    Private KPI1 As KPIReport

    Public Sub New()

        InitializeComponent()
        Controller = New ReportsController

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim TN As DataTable
        Dim Rw As DataRow
        Dim Dv As DataView
        Dim Row As DataRowView

        ' When IsEnergize is set, the schema is not queried and HasStaffDays keeps whatever value
        ' the controller already holds. The name match ignores case because both sides are
        ' lowered.
        If Not RSObjectModel.Application.Settings.IsEnergize Then
            TN = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select TABLE_NAME from information_schema.Tables")
            For Each Rw In TN.Rows
                If Rw(0).ToString.ToLower = "staffdays" Then
                    Controller.HasStaffDays = True
                    Exit For
                End If
            Next
            TN.Dispose()
        End If

        ' The dates are set before the team branch because a consultant runs the KPI report at
        ' once and leaves through Exit Sub. That early exit also skips the office setup below, so
        ' for a consultant the office combo stays empty and HasOffices is never set here.
        ThisWeek()
        If Not RSObjectModel.Application.CustomTables.Tables.Contains("Teams") Then
            Me.BarEditItem1.Enabled = False
            Controller.HasTeams = False
        Else
            Controller.HasTeams = True
            If RSObjectModel.Application.CustomTables.Tables("Teams").Rows.Count = 0 Then
                Me.BarEditItem1.Enabled = False
                Controller.HasTeams = False
            Else
                ' IsConsultant also writes the user's team into Controller.SelectedTeam, so the
                ' locked report that follows is filtered to that team.
                If IsConsultant() Then
                    BarEditItem1.Enabled = False
                    BarButtonItem1.PerformClick()
                    Exit Sub
                End If
                Me.BarEditItem1.EditValue = "All Teams"
                Dv = New DataView(RSObjectModel.Application.CustomTables.Tables("Teams"))
                Dv.Sort = "TeamName ASC"
                ' "All Teams" goes first, followed by the team names sorted by the DataView.
                CType(Me.BarEditItem1.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Teams")
                For Each Row In Dv
                    CType(Me.BarEditItem1.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(Row("TeamName").ToString)
                Next
                Dv.Dispose()
                ' The handler is attached only once the combo is filled, so it runs only when
                ' teams are available.
                AddHandler BarEditItem1.EditValueChanged, AddressOf Me.BarEditItem1_EditValueChanged
            End If
        End If

        ' The office filter is offered only when Settings holds a row whose Id is 102.
        If RSObjectModel.Application.CustomTables.Tables("Settings").Select.Count(Function(p) p("Id") = 102) > 0 Then
            For Each Rw In RSObjectModel.Application.CustomTables.Tables("Users").Rows
                If Not String.IsNullOrEmpty(Rw("Office").ToString) Then
                    ' Office names are trimmed before the check, so two rows that differ only in
                    ' spaces around the name give one entry; blank offices are skipped.
                    If Not CType(Me.BarEditItem2.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Contains(Rw("Office").ToString.Trim) Then
                        CType(Me.BarEditItem2.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add(Rw("Office").ToString.Trim)
                    End If
                End If
            Next
            ' "All Offices" is appended after the offices, which keep the order of the Users rows.
            CType(Me.BarEditItem2.Edit, DevExpress.XtraEditors.Repository.RepositoryItemComboBox).Items.Add("All Offices")
            Controller.HasOffices = True
            Controller.SelectedOffice = ""
            AddHandler BarEditItem2.EditValueChanged, AddressOf Me.BarEditItem2_EditValueChanged
        Else
            BarEditItem2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            Controller.HasOffices = False
        End If

    End Sub

    ''' <summary>
    ''' A manager is never a consultant. Anyone else is a consultant only if the join finds a team
    ''' for their login, and the first team name found becomes SelectedTeam. Single quotes in the
    ''' login are doubled to keep the SQL literal intact.
    ''' </summary>
    Private Function IsConsultant() As Boolean
        Dim DT As DataTable
        If RSObjectModel.Application.Settings.IsManager Then
            Return False
        End If
        DT = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format("Select Teams.TeamName From Users Inner Join Teams On Users.TeamId = Teams.TeamId Where Users.UserName='{0}'", Replace(RSObjectModel.Application.LoginName, "'", "''")))
        If DT.Rows.Count = 0 Then
            Return False
        End If
        Controller.SelectedTeam = DT.Rows(0)(0).ToString
        Return True
    End Function
    ''' <summary>
    ''' Always returns True after shutting down any child report and detaching the filter handlers.
    ''' </summary>
    Public Function CloseQuery() As Boolean
        If Not KPI1 Is Nothing Then KPI1.CloseDown()
        If Not NewItems1 Is Nothing Then NewItems1.CloseDown()
        KPI1 = Nothing
        NewItems1 = Nothing
        Controller = Nothing
        RemoveHandler BarEditItem1.EditValueChanged, AddressOf Me.BarEditItem1_EditValueChanged
        RemoveHandler BarEditItem2.EditValueChanged, AddressOf Me.BarEditItem2_EditValueChanged
        Return True
    End Function
    Private Sub BarButtonItem4_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Controller.ActiveReport = "NewItems"
        ' The form is embedded only once, but Run is called on every click, so the report
        ' refreshes with the current filters each time.
        If NewItems1 Is Nothing Then
            NewItems1 = New NewItems(Controller)
            With NewItems1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(NewItems1)
            End With
        End If
        NewItems1.Show()
        NewItems1.BringToFront()
        NewItems1.Run()

    End Sub

    ''' <summary>
    ''' The offset moves back to Monday. On a Thursday D is -3, so StartDate is the Monday three
    ''' days earlier and EndDate is the Sunday six days after that.
    ''' </summary>
    Public Sub ThisWeek()
        Dim D As Integer

        Try
            Select Case Date.Today.DayOfWeek
                Case DayOfWeek.Monday
                    D = 0
                Case DayOfWeek.Tuesday
                    D = -1
                Case DayOfWeek.Wednesday
                    D = -2
                Case DayOfWeek.Thursday
                    D = -3
                Case DayOfWeek.Friday
                    D = -4
                Case DayOfWeek.Saturday
                    D = -5
                Case DayOfWeek.Sunday
                    D = -6
            End Select
            Controller.StartDate = Date.Today.AddDays(D)
            Controller.EndDate = Controller.StartDate.AddDays(6)
            ' Setting these editors also raises their EditValueChanged handlers, which write the
            ' same dates back to the controller.
            Me.BarEditItem3.EditValue = Controller.StartDate
            Me.BarEditItem4.EditValue = Controller.EndDate
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        Controller.ShowItemDetails()
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Controller.ActiveReport = "KPIs"
        ' Any earlier KPI form is removed from Panel1 and closed before a new one is built, so
        ' only one stays embedded.
        If Not KPI1 Is Nothing Then
            Panel1.Controls.Remove(KPI1)
            KPI1.CloseDown()
        End If
        KPI1 = New KPIReport(Controller)
        With KPI1
            .TopLevel = False
            .Location = New Point(0, 0)
            .Dock = DockStyle.Fill
            .FormBorderStyle = FormBorderStyle.None
            Panel1.Controls.Add(KPI1)
        End With
        KPI1.Show()
        KPI1.BringToFront()
        KPI1.RunKPIReport()
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        Controller.KPISpreadSheet()
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Controller.ShowColumnSelector()
    End Sub

    Private Sub BarEditItem1_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem1.EditValueChanged

        ' The "All Teams" entry is passed to the controller as an empty SelectedTeam.
        If Me.BarEditItem1.EditValue = "All Teams" Then
            Controller.SelectedTeam = ""
        Else
            Controller.SelectedTeam = Me.BarEditItem1.EditValue
        End If
        Me.BarButtonItem1.PerformClick()
    End Sub

    Private Sub BarEditItem2_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem2.EditValueChanged

        ' The office choice also sets HasTeams: False for all offices and True for a single
        ' office.
        If Me.BarEditItem2.EditValue = "All Offices" Then
            Controller.SelectedOffice = ""
            Controller.HasTeams = False
        Else
            Controller.SelectedOffice = Me.BarEditItem2.EditValue
            Controller.HasTeams = True
        End If
        Me.BarButtonItem1.PerformClick()
    End Sub

    Private Sub BarEditItem3_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem3.EditValueChanged
        ' The date editors only store the new value; no report is re-run until a report button is
        ' clicked.
        Controller.StartDate = Me.BarEditItem3.EditValue
    End Sub

    Private Sub BarEditItem4_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem4.EditValueChanged
        Controller.EndDate = Me.BarEditItem4.EditValue
    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        ' Needs a KPI report to have been built by BarButtonItem1 first.
        KPI1.ShowDetails()
    End Sub
End Class
