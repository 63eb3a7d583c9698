' Hosts a set of report forms inside Panel1 and drives them from ribbon bar items that hold the
' team, the date range and the commands. Each report button creates its report form once, embeds
' it, records its code in currentForm and calls Run with startDate, endDate, selectedTeam and the
' shared DataModel1. Select All and To Clipboard then act on whichever report currentForm names.
' Load must run first, because it fills the team list and sets the default range to the current
' month.
Imports DevExpress.XtraBars
Imports RSObjectModel

Public Class Form1
    Dim startDate As Date
    Dim endDate As Date
    Dim Summary1 As PerfSummary
    Dim Bookings1 As Bookings
    Dim Trials1 As Trials
    Dim Placements1 As Placements
    Dim NewBookings1 As NewBookings
    Dim Resourcers As ResourcersPerf
    ''' <summary>
    ''' Starts as "%", goes back to "%" when BarCheckItem1 is checked, and otherwise holds the
    ''' trimmed text of BarEditItem1.
    ''' </summary>
    Dim user As String = "%"
    ''' <summary>
    ''' Report codes used by Select All and To Clipboard: -1 none shown, 0 PerfSummary, 1 Bookings,
    ''' 2 Trials, 3 Placements, 4 NewBookings, 5 ResourcersPerf.
    ''' </summary>
    Dim currentForm As Integer = -1
    ''' <summary>
    ''' An empty string means no team filter, and Run receives it in that form; it stays empty
    ''' unless a team is picked.
    ''' </summary>
    Dim selectedTeam As String = ""
    ''' <summary>
    ''' The same model instance is handed to every report's Run, so all reports work from shared
    ''' data.
    ''' </summary>
    Dim DataModel1 As New TSDataModel()

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Get teams
        Dim views As New DataView(RSObjectModel.Application.CustomTables.Tables("Teams"))
        ' Sorting by TeamName lists the team names alphabetically, after the "All Teams" entry
        ' that is added before the loop.
        views.Sort = "TeamName ASC"
        RepositoryItemComboBox1.Items.Add("All Teams")

        For Each viewRow As DataRowView In views
            RepositoryItemComboBox1.Items.Add(viewRow("TeamName").ToString)
        Next

        views.Dispose()
        ' The count includes the "All Teams" entry, so a count of 1 means the Teams table had no
        ' rows.
        Select Case RepositoryItemComboBox1.Items.Count()
            Case 0
                MessageBox.Show("There are no Teams set up")
                Exit Sub
            Case 1
                ' Item 0 is "All Teams", which maps to the empty no-filter value; when there are
                ' several items, selectedTeam keeps its initial empty value.
                selectedTeam = CStr(RepositoryItemComboBox1.Items.Item(0))
                If String.Equals(selectedTeam, "All Teams") Then
                    selectedTeam = ""
                End If
                BarEditItem1.EditValue = selectedTeam
            Case Else
        End Select

        AddHandler BarEditItem1.EditValueChanged, AddressOf BarEditItem1_EditValueChanged

        ' For a 30-day month, startDate becomes day 1 and endDate becomes day 30, both at
        ' midnight.
        Dim daysInMonth As Integer = Date.DaysInMonth(Date.Today.Year, Date.Today.Month)

        startDate = New Date(Date.Today.Year, Date.Today.Month, 1)
        endDate = New Date(Date.Today.Year, Date.Today.Month, daysInMonth)
        ' Setting these values raises the EditValueChanged handlers below, which parse the text
        ' back into startDate and endDate with CDate.
        BarEditItem2.EditValue = startDate.ToString("dd MMM yyyy")
        BarEditItem3.EditValue = endDate.ToString("dd MMM yyyy")
    End Sub

    Private Sub BarEditItem2_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarEditItem2.EditValueChanged
        ' CDate throws InvalidCastException if the edited text cannot be read as a date.
        startDate = CDate(BarEditItem2.EditValue)
    End Sub

    Private Sub BarEditItem3_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarEditItem3.EditValueChanged
        endDate = CDate(BarEditItem3.EditValue)
    End Sub

    Private Sub BarButtonItem3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        'Summary
        If Summary1 Is Nothing Then
            Summary1 = New PerfSummary
            With Summary1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(Summary1)
            End With
        End If

        Summary1.Show()
        Summary1.BringToFront()
        ' currentForm is set only after the form exists, so the Select All and To Clipboard
        ' handlers never reach an unset field for this code.
        currentForm = 0
        ' Run is called on every click, so a changed range or team takes effect when the same
        ' button is pressed again.
        Summary1.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        'Resourcer Performance
        If DataModel1.ResourcersList.Count = 0 Then
            MessageBox.Show("There are no resourcers specified in Settings")
            Exit Sub
        End If

        If Resourcers Is Nothing Then
            Resourcers = New ResourcersPerf
            With Resourcers
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(Resourcers)
            End With
        End If

        Resourcers.Show()
        Resourcers.BringToFront()
        currentForm = 5
        Resourcers.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub

    Private Sub BarButtonItem1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        'Bookings
        If Bookings1 Is Nothing Then
            ' Bookings follows the same create-once, embed, show and run steps as the Summary
            ' report.
            Bookings1 = New Bookings
            With Bookings1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(Bookings1)
            End With
        End If

        Bookings1.Show()
        Bookings1.BringToFront()
        currentForm = 1
        Bookings1.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub

    Private Sub BarButtonItem5_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        If Placements1 Is Nothing Then
            ' Placements uses code 3 and otherwise follows the same steps as the other report
            ' buttons.
            Placements1 = New Placements
            With Placements1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(Placements1)
            End With
        End If

        Placements1.Show()
        Placements1.BringToFront()
        currentForm = 3
        Placements1.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub

    Private Sub BarButtonItem6_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        ' This dispatches Select All to the report currently in front; with the initial -1 nothing
        ' happens.
        Select Case currentForm
            Case 0
                Summary1.SelectAll()
            Case 1
                Bookings1.SelectAll()
            Case 2
                Trials1.SelectAll()
            Case 3
                Placements1.SelectAll()
            Case 4
                NewBookings1.SelectAll()
            Case 5
                Resourcers.SelectAll()
            Case Else

        End Select
    End Sub

    Private Sub BarButtonItem7_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        ' This dispatches the copy command through the same codes as Select All.
        Select Case currentForm
            Case 0
                Summary1.CopyToClipboard()
            Case 1
                Bookings1.CopyToClipboard()
            Case 2
                Trials1.CopyToClipboard()
            Case 3
                Placements1.CopyToClipboard()
            Case 4
                NewBookings1.CopyToClipboard()
            Case 5
                Resourcers.CopyToClipboard()
            Case Else

        End Select
    End Sub

    Private Sub BarEditItem1_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarEditItem1.EditValueChanged
        ' The "All Teams" entry becomes the empty no-filter value, and any other entry is used as
        ' the team name as it is.
        If BarEditItem1.EditValue = "All Teams" Then
            selectedTeam = ""
        Else
            selectedTeam = BarEditItem1.EditValue
        End If

    End Sub

    Private Sub BarCheckItem1_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarCheckItem1.CheckedChanged

        ' Clearing BarEditItem1 raises its change handler, which sets selectedTeam to an empty
        ' string before the rerun below.
        If BarCheckItem1.Checked Then
            user = "%"
            BarEditItem1.EditValue = String.Empty
        Else
            ' When unchecked, a blank entry stops here with a message, so neither user nor the
            ' report is changed.
            If String.IsNullOrWhiteSpace(BarEditItem1.EditValue) Then
                MessageBox.Show("Please select a consultant")
                Exit Sub
            End If

            ' Trim drops surrounding spaces, so " Smith " is stored as "Smith".
            user = BarEditItem1.EditValue.Trim
        End If

        ' Only the Summary report (code 0) and the Bookings report (code 1) are rerun here; any
        ' other shown report keeps its output until its own button is clicked again.
        Select Case currentForm
            Case 0
                Summary1.Run(startDate, endDate, selectedTeam, DataModel1)
            Case 1
                Bookings1.Run(startDate, endDate, selectedTeam, DataModel1)
            Case Else

        End Select
    End Sub

    Public Function CloseQuery() As Boolean
        ' These references are cleared and True is returned, so the caller's close proceeds.
        Summary1 = Nothing
        Bookings1 = Nothing
        DataModel1 = Nothing
        Trials1 = Nothing
        Placements1 = Nothing

        Return True
    End Function

    Private Sub BarButtonItem4_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        If Trials1 Is Nothing Then
            ' Trials uses code 2; its Run call comes after currentForm is set, as in the other
            ' report buttons.
            Trials1 = New Trials
            With Trials1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(Trials1)
            End With
        End If

        Trials1.Show()
        Trials1.BringToFront()
        currentForm = 2
        Trials1.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub


    Private Sub BarButtonItem2_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        If NewBookings1 Is Nothing Then
            ' NewBookings uses code 4 and is created and embedded only on its first click.
            NewBookings1 = New NewBookings
            With NewBookings1
                .TopLevel = False
                .Location = New Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = FormBorderStyle.None
                Panel1.Controls.Add(NewBookings1)
            End With
        End If

        NewBookings1.Show()
        NewBookings1.BringToFront()
        currentForm = 4
        NewBookings1.Run(startDate, endDate, selectedTeam, DataModel1)
    End Sub

End Class
