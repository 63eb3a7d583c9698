''' <summary>
''' Lists vacancies and, for a chosen vacancy, its candidates at each hiring stage, all in one
''' shared grid. Load captures the login user and a default date range. ToolStripButton3 queries
''' DataModel1.Vacancies with the startDate, endDate, vacancyStatus and user fields, and the user,
''' status and date-range controls change one field and then re-run that query through PerformClick.
''' While the button captioned "Show Vacancies &gt;&gt;" is yellow, selecting a row stores its
''' JobNumber in jobNumber, and the stage buttons (4 to 9) pass that value to the matching
''' DataModel1 query. Yellow marks the active view, ClearButtons removes it, and the selection
''' handlers read it to tell whether the grid holds vacancy rows.
''' </summary>
Public Class Form1
    'Declare variables
    Dim startDate As DateTime
    Dim endDate As DateTime
    ''' <summary>
    ''' Set to 0 by ToolStripButton10 and to 1 by ToolStripButton11, and passed unchanged to
    ''' DataModel1.Vacancies.
    ''' </summary>
    Dim vacancyStatus As Integer = 0
    ''' <summary>
    ''' Starts as the login name, becomes an empty string after ToolStripButton1, or takes the
    ''' UsersExplorer choice, and is passed to DataModel1.Vacancies.
    ''' </summary>
    Dim user As String
    ''' <summary>
    ''' Stays Nothing until a vacancy row is selected, and the stage buttons pass it on as it is, so
    ''' clicking them before any selection passes Nothing.
    ''' </summary>
    Dim jobNumber As String
    Dim DataModel1 As New DataModel


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The first vacancy query is filtered to the logged-in user until another user or all
        ' users is chosen.
        user = RSObjectModel.Application.LoginName
        ToolStripLabel1.Text = user

        ' The default range starts on the first of the current month; on the 15th, for example,
        ' startDate is the 1st at midnight and endDate is midnight starting the 16th.
        startDate = New DateTime(Date.Today.Year, Date.Today.Month, 1)
        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")
        ' Date.Today is already midnight, so endDate is the start of tomorrow and anything stamped
        ' during today falls before it.
        endDate = Date.Today.AddDays(1).Date

        ' Several properties are assigned twice, and the later value wins, so GridColor ends dark
        ' blue and row headers end hidden.
        With DataGridView1
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(51, 67, 90)
            .GridColor = Color.Gainsboro
            .AllowDrop = True
            .ReadOnly = True
            .EnableHeadersVisualStyles = False

            .RowHeadersDefaultCellStyle.BackColor = Color.FromArgb(51, 67, 90)
            .RowHeadersVisible = True


            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(51, 67, 90)
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            .ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 11, FontStyle.Regular)

            ' The selection handlers read SelectedRows, which is only filled reliably when whole
            ' rows are selected.
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ForeColor = Color.White

            .RowsDefaultCellStyle.BackColor = Color.FromArgb(51, 67, 90)
            .RowsDefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Regular)

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(51, 67, 90)
            ' Several rows may be selected, but the handlers only ever use SelectedRows(0).
            .MultiSelect = True
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .RowHeadersVisible = False

        End With

    End Sub

    ''' <summary>
    ''' Ends the range on the last day of the month at midnight, so in a 30-day month endDate is the
    ''' 30th at 00:00 and later times that day fall after it.
    ''' </summary>
    Sub ThisMonth()
        startDate = New DateTime(Date.Today.Year, Date.Today.Month, 1)
        endDate = New DateTime(Date.Today.Year, Date.Today.Month, Date.DaysInMonth(Date.Today.Year, Date.Today.Month))
    End Sub

    ''' <summary>
    ''' Takes dateSelected after the dialog closes, whatever the dialog result, and neither updates
    ''' ToolStripLabel3 nor re-runs a query.
    ''' </summary>
    Private Sub Button1_Activate(sender As System.Object, e As System.EventArgs)

        Dim popup As New DateSelector

        popup.ShowDialog()
        startDate = popup.dateSelected
        popup.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the start-date picker but for endDate, again with no label update or refresh.
    ''' </summary>
    Private Sub Button2_Activate(sender As System.Object, e As System.EventArgs)
        Dim popup1 As New DateSelector

        popup1.ShowDialog()
        endDate = popup1.dateSelected

        popup1.Dispose()
    End Sub

    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click

        ClearButtons()

        ' Unbinding first means an empty or Nothing result leaves a blank grid instead of the
        ' previous view, and the vacancy caption is cleared because no vacancy is current.
        BindingSource1.DataSource = Nothing
        ToolStripLabel2.Text = ""

        ' The highlight is set before querying and binding, so any SelectionChanged raised by the
        ' new binding already sees this view as active.
        Me.ToolStripButton3.BackColor = Color.Yellow
        Me.ToolStripButton3.ForeColor = SystemColors.ControlText

        Dim results As DataTable = DataModel1.Vacancies(startDate, endDate, vacancyStatus, user)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                With Me.DataGridView1
                    ' These column names must exist in the returned table; a missing one gives
                    ' Nothing from the indexer and the property set throws. JobNumber is hidden
                    ' but stays in the row for the selection handlers.
                    .Columns("JobNumber").Visible = False
                    .Columns("PermanentJob").HeaderText = "Type"
                    .Columns("JobTitle").HeaderText = "Position"

                End With

            End If
        End If

    End Sub

    ''' <summary>
    ''' Stage views share one pattern: ClearButtons removes the vacancy view's yellow, so later
    ''' selections no longer change jobNumber, and ToolStripLabel2 keeps showing the chosen vacancy.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click


        ClearButtons()

        BindingSource1.DataSource = Nothing

        Me.ToolStripButton4.BackColor = Color.Yellow
        Me.ToolStripButton4.ForeColor = SystemColors.ControlText


        Dim results As DataTable = DataModel1.ShortListed(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                With Me.DataGridView1
                    ' Hidden from view but still present in the bound table.
                    .Columns("LastName").Visible = False
                    .Columns("Company").HeaderText = "Employer"
                End With

            End If
        End If
    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click

        ClearButtons()

        BindingSource1.DataSource = Nothing
        Me.ToolStripButton5.BackColor = Color.Yellow
        Me.ToolStripButton5.ForeColor = SystemColors.ControlText

        ' Uses the same jobNumber kept from the vacancy view.
        Dim results As DataTable = DataModel1.CVsSent(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                DataGridView1.Columns("LastName").Visible = False

            End If
        End If


    End Sub

    Private Sub ToolStripButton6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton6.Click
        ClearButtons()

        BindingSource1.DataSource = Nothing
        Me.ToolStripButton6.BackColor = Color.Yellow
        Me.ToolStripButton6.ForeColor = SystemColors.ControlText


        ' InterviewId is hidden here and in the second-interview view, so the column must be
        ' present in both results.
        Dim results As DataTable = DataModel1.FirstInterviews(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                DataGridView1.Columns("InterviewId").Visible = False

            End If
        End If
    End Sub


    Private Sub ToolStripButton7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        ClearButtons()

        BindingSource1.DataSource = Nothing
        Me.ToolStripButton7.BackColor = Color.Yellow
        Me.ToolStripButton7.ForeColor = SystemColors.ControlText


        Dim results As DataTable = DataModel1.SecondInterviews(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                DataGridView1.Columns("InterviewId").Visible = False

            End If
        End If

    End Sub

    Private Sub ToolStripButton8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton8.Click

        ClearButtons()

        BindingSource1.DataSource = Nothing
        Me.ToolStripButton8.BackColor = Color.Yellow
        Me.ToolStripButton8.ForeColor = SystemColors.ControlText

        ' Offered results must contain both OfferId and Currency, or the column settings below
        ' throw.
        Dim results As DataTable = DataModel1.Offered(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                With Me.DataGridView1
                    .Columns("OfferId").Visible = False
                    .Columns("Currency").Width = 75
                End With

            End If
        End If
    End Sub

    Private Sub ToolStripButton9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        ClearButtons()

        BindingSource1.DataSource = Nothing
        Me.ToolStripButton9.BackColor = Color.Yellow
        Me.ToolStripButton9.ForeColor = SystemColors.ControlText

        ' The placement result names its currency column Currency1, and the header is renamed back
        ' to Currency for display.
        Dim results As DataTable = DataModel1.Placed(jobNumber)
        If Not results Is Nothing Then
            If results.Rows.Count <> 0 Then

                DataGridView1.Columns.Clear()

                BindingSource1.DataSource = results
                DataGridView1.DataSource = BindingSource1

                With DataGridView1
                    .Columns("CandLastName").Visible = False
                    .Columns("Currency1").Width = 75
                    .Columns("Currency1").HeaderText = "Currency"
                End With

            End If
        End If
    End Sub

    ''' <summary>
    ''' Only exact ToolStripButton items are checked, and exclusions match on caption text, so
    ''' renaming those four captions changes which highlights survive. Those buttons carry filters
    ''' (status, user) that stay highlighted across view changes.
    ''' </summary>
    Private Sub ClearButtons()
        Dim item As ToolStripItem
        'remove yellow background from buttons
        For Each item In ToolStrip1.Items
            If item.GetType Is GetType(ToolStripButton) Then
                If Not (item.Text = "Open" Or item.Text = "Closed" Or item.Text = "All Users" Or item.Text = "Help") Then
                    'clear color default
                    If item.BackColor = Color.Yellow Then
                        ' Restores the dark blue used by the grid, so the button blends back into
                        ' the toolbar.
                        item.BackColor = Color.FromArgb(51, 67, 90)
                        item.ForeColor = SystemColors.HighlightText
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        ' An empty user is what the all-users choice passes to DataModel1.Vacancies, and the label
        ' shows "All Users" instead.
        user = ""
        Me.ToolStripButton1.BackColor = Color.Yellow
        Me.ToolStripButton1.ForeColor = SystemColors.ControlText
        ToolStripLabel1.Text = "All Users"
        ' PerformClick runs the vacancy query with the new user and switches the grid back to the
        ' vacancy view.
        ToolStripButton3.PerformClick()
    End Sub

    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click

        Dim popup2 As UsersExplorer = Nothing
        Try
            popup2 = New UsersExplorer()


            ' A cancelled dialog leaves user unchanged, and Finally still disposes the popup; any
            ' other result is taken as a selection.
            If popup2.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            user = popup2.SelectedUser
            ToolStripLabel1.Text = user

            ' A specific user replaces the all-users filter, so that button's highlight is
            ' removed.
            Me.ToolStripButton1.BackColor = Color.FromArgb(51, 67, 90)
            Me.ToolStripButton1.ForeColor = SystemColors.HighlightText

            ' The refresh runs inside the Try, so an exception from the vacancy query is also
            ' shown in the message box.
            ToolStripButton3.PerformClick()

        Catch ex As System.Exception
            MessageBox.Show(ex.ToString())
        Finally
            If popup2 IsNot Nothing Then popup2.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' ToolStripButton10 and ToolStripButton11 form a pair, and each click highlights one,
    ''' un-highlights the other and requeries.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        Me.ToolStripButton11.BackColor = Color.FromArgb(51, 67, 90)
        Me.ToolStripButton11.ForeColor = SystemColors.HighlightText


        Me.ToolStripButton10.BackColor = Color.Yellow
        Me.ToolStripButton10.ForeColor = SystemColors.ControlText
        vacancyStatus = 0

        ToolStripButton3.PerformClick()

    End Sub

    Private Sub ToolStripButton11_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton11.Click

        Me.ToolStripButton10.BackColor = Color.FromArgb(51, 67, 90)
        Me.ToolStripButton10.ForeColor = SystemColors.HighlightText
        Me.ToolStripButton11.BackColor = Color.Yellow
        Me.ToolStripButton11.ForeColor = SystemColors.ControlText

        vacancyStatus = 1

        ToolStripButton3.PerformClick()
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Rebinding or clearing can raise this event with nothing selected, and that case is
        ' ignored.
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        Dim item As ToolStripItem
        For Each item In ToolStrip1.Items
            If item.GetType Is GetType(ToolStripButton) Then
                ' Items are scanned in toolbar order; the four filter captions do nothing, and
                ' reaching "Show Vacancies >>" ends the scan whether or not it is yellow.
                Select Case item.Text
                    Case "Open"
                    Case "Closed"
                    Case "All Users"
                    Case "Help"
                    Case "Show Vacancies >>"
                        If item.BackColor = Color.Yellow Then

                            ' Moving the BindingSource to the grid's selected index makes Current
                            ' the DataRowView behind that row.
                            BindingSource1.Position = DataGridView1.SelectedRows(0).Index
                            jobNumber = BindingSource1.Current()("JobNumber")

                            ' Builds a caption such as "Company/JobTitle" from the row, so the
                            ' vacancy stays named while stage views are shown.
                            ToolStripLabel2.Text = BindingSource1.Current()("Company") + "/" + BindingSource1.Current()("JobTitle")
                        End If
                        Exit Sub

                End Select
            End If
        Next
    End Sub


    ''' <summary>
    ''' Uses the same guard and caption scan as SelectionChanged, so double-clicking only opens a
    ''' vacancy while the vacancy view is active.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        Dim item As ToolStripItem
        For Each item In ToolStrip1.Items
            If item.GetType Is GetType(ToolStripButton) Then
                Select Case item.Text
                    Case "Open"
                    Case "Closed"
                    Case "All Users"
                    Case "Help"
                    Case "Show Vacancies >>"
                        If item.BackColor = Color.Yellow Then

                            BindingSource1.Position = DataGridView1.SelectedRows(0).Index
                            jobNumber = BindingSource1.Current()("JobNumber")
                            ' The hidden JobNumber and the row's Company are passed to
                            ' RSObjectModel's ShowVacancy.
                            RSObjectModel.Application.Factory.ShowVacancy(jobNumber, BindingSource1.Current()("Company"))


                        End If
                        Exit Sub

                End Select
            End If
        Next
    End Sub

    Private Sub ToolStripButton12_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton12.Click
        Dim helper As New HelpForm
        ' The help dialog is modal and is disposed as soon as it closes.
        helper.ShowDialog()
        helper.Dispose()
    End Sub

    ''' <summary>
    ''' The range menu items change only startDate and the label; endDate keeps its load-time value
    ''' of tomorrow at midnight.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click

        startDate = New DateTime(Date.Today.Year, Date.Today.Month, 1)

        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")

        ToolStripButton3.PerformClick()
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem2.Click

        ' AddMonths clamps to the last valid day, so three months back from a 31st can land on the
        ' 28th, 29th or 30th.
        startDate = Date.Today.AddMonths(-3)
        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")

        ToolStripButton3.PerformClick()

    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem3.Click
        startDate = Date.Today.AddMonths(-6)
        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")

        ToolStripButton3.PerformClick()

    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem4.Click
        startDate = Date.Today.AddMonths(-12)
        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")

        ToolStripButton3.PerformClick()

    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem5.Click
        ' The fixed earliest start offered by the menu, so the range runs from this point up to
        ' the current endDate.
        startDate = New DateTime(2000, 1, 1)
        ToolStripLabel3.Text = "From " & startDate.ToString("dd MMM yyyy")

        ToolStripButton3.PerformClick()

    End Sub

End Class
