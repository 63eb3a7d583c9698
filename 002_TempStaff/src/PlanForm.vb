' Shows a weekly plan grid of temps and bookings, one row per contract, where users enter day
' values, mark each person's availability per day and export the grid for pasting into Excel. The
' data comes from PlanControl1: Load calls GetData, and when PlanControl1.PlanModel raises
' PlanDataInput, OnPlanDataInput binds PlanControl1.DataTable once through BindingSource1 and then
' refilters it for the current week. CellFormatting paints each day cell from the plan model, and
' CellMouseEnter turns that paint back into a tooltip, so both rely on the shared color fields.
' Edits in the day and Extend columns go to PlanControl1.ValueChanged, and context-menu picks go
' to SetNonWorkItem, ClearDay or RateExpired. CloseRequested detaches the handlers, disposes the
' grid and saves through PlanControl1, in that order.
Imports System.ComponentModel

Public Class PlanForm

#Region "Class Variables"

    ''' <summary>
    ''' Owns the plan data for this form: DataTable, PlanModel, WeekEnding and every save or lookup
    ''' call made below go through this instance.
    ''' </summary>
    Dim PlanControl1 As New PlanControl
    ''' <summary>
    ''' Taken from the active document in the constructor; it supplies the RefreshLists and
    ''' ToClipBoard events, the booking tab, IsSolsano and the active tab checked before a copy.
    ''' </summary>
    Dim Controller As TempStaff.Controller
    Dim alreadySet As Boolean = False

    ''' <summary>
    ''' Set by BookCandidate to the booking form instance held by the selected tab.
    ''' </summary>
    Dim bookingTab As NewBookingForm

    ''' <summary>
    ''' Cell background palette. CellFormatting and the availability menu items paint with these
    ''' values, and CellMouseEnter maps a cell's color back to a label, so any two fields that hold
    ''' the same color produce the same tooltip.
    ''' </summary>
    Dim sick As Color = Color.LightSteelBlue
    Dim holiday As Color = Color.PaleGoldenrod
    Dim publicHoliday As Color = Color.Yellow
    Dim unavailable As Color = Color.FromArgb(230, 230, 230)
    Dim available As Color = Color.FromArgb(98, 255, 98)
    Dim notWorked As Color = Color.FromArgb(230, 230, 230)
    Dim elseWhere As Color = Color.LightSteelBlue
    Dim booked As Color = Color.FromArgb(255, 90, 147)
    Dim availableAM As Color = Color.FromArgb(215, 255, 215)
    Dim availablePM As Color = Color.FromArgb(166, 255, 166)
    Dim availableNT As Color = Color.FromArgb(153, 153, 255)

    ''' <summary>
    ''' Grid positions of the Mon, Sun and Extend columns, cached by SetColumns. Later code treats
    ''' Mon..Sun as one contiguous range and the column at sunColIndex + 1 as the row total.
    ''' </summary>
    Dim monColIndex As Integer
    Dim sunColIndex As Integer
    Dim extendColIndex As Integer

    ''' <summary>
    ''' Makes sure SetBindings runs only on the first PlanDataInput. Later data loads only reset the
    ''' filter.
    ''' </summary>
    Dim bindingSet As Boolean = False


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Controller = RSObjectModel.Application.ActiveDocument.DataObject
        ' PlanDataInput is how this form learns that PlanControl1 has data ready; the grid is
        ' bound and filtered only in that handler.
        AddHandler PlanControl1.PlanModel.PlanDataInput, AddressOf OnPlanDataInput

        AddHandler Me.Controller.RefreshLists, AddressOf OnRefresh
        AddHandler Me.Controller.ToClipBoard, AddressOf OnToClipBoard

    End Sub

#End Region

#Region "Form Loading"


    ''' <summary>
    ''' Styles the grid before any data is bound, then starts the load. The binding itself happens
    ''' later, in OnPlanDataInput.
    ''' </summary>
    Private Sub PlanForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With DataGridView1
            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray

            .SelectionMode = DataGridViewSelectionMode.CellSelect

            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = False

            ' Copies include header text, which OnToClipBoard relies on when it puts the whole
            ' grid on the clipboard.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        End With

        PlanControl1.GetData()
    End Sub

    Private Sub OnRefresh()

    End Sub

#End Region

    ''' <summary>
    ''' Binds the grid through BindingSource1 so the week and name filters can act on the rows.
    ''' SetColumns must run after this, because the grid columns exist only once the DataTable is
    ''' bound.
    ''' </summary>
    Private Sub SetBindings()

        Me.BindingSource1.DataSource = PlanControl1.DataTable
        Me.DataGridView1.DataSource = Me.BindingSource1
        SetColumns()
    End Sub

    ''' <summary>
    ''' Hides, renames, formats and sizes the bound columns, then caches the column indexes that
    ''' every handler below uses. Each name accessed through Columns.Item must exist in
    ''' PlanControl1.DataTable, or the member access fails. WorkHours and RateInstanceId are checked
    ''' before use, so they are optional.
    ''' </summary>
    Private Sub SetColumns()

        Dim currencyStyle As New DataGridViewCellStyle()
        currencyStyle.Format = "c"
        Dim numberStyle = New DataGridViewCellStyle()
        numberStyle.Format = "F2"

        With Me.DataGridView1

            ' The WorkMon..WorkSun flags stay in the table, hidden: CellFormatting reads them to
            ' grey out a temp's non-working days.
            .Columns.Item("WorkMon").Visible = False
            .Columns.Item("WorkTue").Visible = False
            .Columns.Item("WorkWed").Visible = False
            .Columns.Item("WorkThu").Visible = False
            .Columns.Item("WorkFri").Visible = False
            .Columns.Item("WorkSat").Visible = False
            .Columns.Item("WorkSun").Visible = False

            .Columns.Item("Description").Visible = True

            ' The two branches show different column sets. The first shows RateName and
            ' SiteReference (headed RequestedBy); the second shows SiteName, Username and
            ' ContractType. Description is headed Role in the first and Job in the second.
            If Me.Controller.IsSolsano Then
                .Columns.Item("RateName").Visible = True
                .Columns.Item("Role").Visible = False
                .Columns.Item("SiteName").Visible = False
                .Columns.Item("Username").Visible = False
                .Columns.Item("ContractType").Visible = False
                .Columns.Item("SiteReference").Visible = True
                .Columns.Item("SiteReference").HeaderText = "RequestedBy"
                .Columns.Item("SiteReference").Width = 80
                .Columns.Item("Description").HeaderText = "Role"
            Else
                .Columns.Item("RateName").Visible = False
                .Columns.Item("Role").Visible = False
                .Columns.Item("SiteName").Visible = True
                .Columns.Item("Username").Visible = True
                .Columns.Item("ContractType").Visible = True
                .Columns.Item("ContractType").HeaderText = "Type"
                .Columns.Item("ContractType").Width = 45
                .Columns.Item("SiteReference").Visible = False
                .Columns.Item("Description").HeaderText = "Job"
            End If

            .Columns.Item("LastName").Visible = False
            .Columns.Item("RateId").Visible = False
            .Columns.Item("ContactId").Visible = False
            .Columns.Item("ContractId").Visible = False

            .Columns.Item("ChargeRate").Visible = True
            .Columns.Item("ChargeRate").DefaultCellStyle = currencyStyle
            .Columns.Item("EndDate").Visible = False

            .Columns.Item("CompanyName").HeaderText = "Company"
            .Columns.Item("DisplayName").HeaderText = "Temp"

            .Columns.Item("PayRate").DefaultCellStyle = currencyStyle
            .Columns.Item("PayRate").HeaderText = "Pay"

            ' Day values display with two decimals, so a stored 0.5 shows as 0.50.
            .Columns.Item("Mon").DefaultCellStyle = numberStyle
            .Columns.Item("Tue").DefaultCellStyle = numberStyle
            .Columns.Item("Wed").DefaultCellStyle = numberStyle
            .Columns.Item("Thu").DefaultCellStyle = numberStyle
            .Columns.Item("Fri").DefaultCellStyle = numberStyle
            .Columns.Item("Sat").DefaultCellStyle = numberStyle
            .Columns.Item("Sun").DefaultCellStyle = numberStyle
            .Columns.Item("Totals").ReadOnly = True

            .Columns.Item("ChargeRate").HeaderText = "Charge"

            DataGridView1.Columns("CompanyName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns.Item("CompanyName").ReadOnly = True
            .Columns("DisplayName").ReadOnly = True
            .Columns("Text").ReadOnly = True
            .Columns("PayRate").ReadOnly = True


            .Columns.Item("PayRate").Width = 55
            .Columns.Item("ChargeRate").Width = 55
            .Columns.Item("Text").Width = 75
            .Columns.Item("SiteName").Width = 75

            .Columns.Item("DisplayName").MinimumWidth = 120
            .Columns.Item("CompanyName").MinimumWidth = 100
            .Columns.Item("Mon").Width = 40
            .Columns.Item("Tue").Width = 40
            .Columns.Item("Wed").Width = 40
            .Columns.Item("Thu").Width = 40
            .Columns.Item("Fri").Width = 40
            .Columns.Item("Sat").Width = 40
            .Columns.Item("Sun").Width = 40
            .Columns.Item("Totals").Width = 50
            .Columns.Item("Extend").Width = 55

            .Columns.Item("Username").Width = 80
            .Columns.Item("Username").HeaderText = "Consultant"

            ' These cached indexes come from the bound column order. If Mon..Sun are not adjacent
            ' and in order, the date sums and range checks in the handlers below go wrong.
            sunColIndex = .Columns.Item("Sun").Index
            monColIndex = .Columns.Item("Mon").Index

            extendColIndex = .Columns.Item("Extend").Index

            If .Columns.Contains("WorkHours") Then
                .Columns.Item("WorkHours").Visible = False
            End If
        End With

        If PlanControl1.DataTable.Columns.Contains("RateInstanceId") Then
            DataGridView1.Columns("RateInstanceId").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every PlanDataInput. It detaches the grid's value and formatting handlers while it
    ''' rebinds and refilters, so rebinding does not trigger edits or painting against half-set
    ''' state, and attaches them again at the end.
    ''' </summary>
    Private Sub OnPlanDataInput()

        RemoveHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged
        RemoveHandler DataGridView1.CellFormatting, AddressOf Me.DataGridView1_CellFormatting

        If Not bindingSet Then
            SetBindings()
            bindingSet = True
        End If

        ' Clears the last-name search box, so the filter below replaces any earlier name search.
        ToolStripTextBox2.Clear()
        ' Keeps rows whose enddate equals the literal in the expression or falls on or after the
        ' week's first day, WeekEnding minus six days. For example, with a WeekEnding on a Sunday,
        ' any row ending on or after the Monday before it stays visible.
        Me.BindingSource1.Filter = String.Format("enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"))

        ' Header text for the week shown, formatted as "dd MMM yyyy to dd MMM yyyy", from six days
        ' before WeekEnding to WeekEnding.
        Me.ToolStripTextBox1.Text = Me.PlanControl1.WeekEnding.AddDays(-6).ToString("dd MMM yyyy") & " to " & Me.PlanControl1.WeekEnding.ToString("dd MMM yyyy")

        AddHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged
        AddHandler DataGridView1.CellFormatting, AddressOf Me.DataGridView1_CellFormatting


    End Sub


#Region "DataGridView1"

    ''' <summary>
    ''' Paints a single cell. Rows with no ContactId only get red text when the value starts with
    ''' "To be". For the totals column it shows the row sum instead of the stored value. Day cells
    ''' are colored by priority: first a personal descriptor (sick, holiday, availability and the
    ''' like), then a Booked contract day, then the row's Work&lt;Day&gt; flag.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)

        Try

            ' Detached for the whole call; Finally attaches it again, including on each Exit Sub
            ' path.
            RemoveHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged

            ' With no ContactId, only cells whose value starts with "To be" go on to the day
            ' logic; every other cell in such a row is left unformatted.
            If Me.BindingSource1.Item(e.RowIndex)("ContactId") Is DBNull.Value Then
                If e.Value.ToString.StartsWith("To be") Then
                    e.CellStyle.ForeColor = Color.Red
                Else
                    Exit Sub
                End If

            End If

            ' Only columns from Mon through sunColIndex + 1 go further; every other column keeps
            ' its default look.
            If Not e.ColumnIndex >= monColIndex Or Not e.ColumnIndex <= sunColIndex + 1 Then Exit Sub

            ' The column after Sun displays the sum of Mon..Sun, skipping DBNull. For example,
            ' 1.0, 0.5 and 0.25 show as "1.75". This is why CellValueChanged can just write 0.0
            ' into that column: the stored value is replaced at display time.
            If e.ColumnIndex = sunColIndex + 1 Then

                ' For a week that has not started yet (today before the week's first day), the
                ' stored totals value is shown as is.
                If Date.Today < Me.PlanControl1.WeekEnding.AddDays(-6) Then Exit Sub

                Dim total As Decimal = 0.0

                For j = monColIndex To sunColIndex
                    If DataGridView1.Rows(e.RowIndex).Cells(j).Value IsNot DBNull.Value Then
                        total += DataGridView1.Rows(e.RowIndex).Cells(j).Value
                    End If
                Next

                e.Value = total.ToString("F2")
                e.FormattingApplied = True
                Exit Sub

            End If

            Dim backColor As Color = Nothing
            ' Maps a column to its date by counting back from Sunday. If Sun is at index 14 and
            ' the cell is at index 12 (Fri, when the days are adjacent), the date is WeekEnding
            ' minus 2 days.
            Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - e.ColumnIndex))

            Dim currentCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)

            ' Looks up this row's contract day in PlanModel through ContactId, then ContractId,
            ' then the date; only a Descriptor of "Booked" sets a color.
            If Me.PlanControl1.PlanModel.Operatives(Me.BindingSource1.Item(e.RowIndex)("ContactId").ToString).Contracts(Me.BindingSource1.Item(e.RowIndex)("ContractId").ToString).Days(currDate) IsNot Nothing Then
                If Me.PlanControl1.PlanModel.Operatives(Me.BindingSource1.Item(e.RowIndex)("ContactId").ToString).Contracts(Me.BindingSource1.Item(e.RowIndex)("ContractId").ToString).Days(currDate).Descriptor = "Booked" Then
                    backColor = booked
                End If
            End If


            Dim nonWorking As String = Nothing

            ' A personal entry for the day wins over the booking color, because the booked paint
            ' below happens only when no descriptor was found.
            If Me.PlanControl1.PlanModel.Operatives(Me.BindingSource1.Item(e.RowIndex)("ContactId").ToString).Personal IsNot Nothing Then
                If Me.PlanControl1.PlanModel.Operatives(Me.BindingSource1.Item(e.RowIndex)("ContactId").ToString).Personal(currDate) IsNot Nothing Then
                    ' get non working info
                    nonWorking = Me.PlanControl1.PlanModel.Operatives(Me.BindingSource1.Item(e.RowIndex)("ContactId").ToString).Personal(currDate).Descriptor
                End If
            End If

            ' Color compared with Nothing means Color.Empty, so this branch runs only when the day
            ' is Booked.
            If String.IsNullOrEmpty(nonWorking) And backColor <> Nothing Then
                currentCell.Style.BackColor = backColor
                Exit Sub
            End If

            ' The descriptor strings here must match those passed to SetNonWorkItem by the
            ' availability menu items, or a saved entry comes back unpainted.
            Select Case nonWorking

                Case "Sick" : currentCell.Style.BackColor = sick
                    Exit Sub

                Case "Public Holiday" : currentCell.Style.BackColor = publicHoliday
                    Exit Sub

                Case "Holiday" : currentCell.Style.BackColor = holiday
                    Exit Sub

                Case "Unavailable" : currentCell.Style.BackColor = unavailable
                    Exit Sub

                Case "Available" : currentCell.Style.BackColor = available
                    Exit Sub

                Case "Available-PM" : currentCell.Style.BackColor = availablePM
                    Exit Sub

                Case "Available-AM" : currentCell.Style.BackColor = availableAM
                    Exit Sub

                Case "Available-NT" : currentCell.Style.BackColor = availableNT
                    Exit Sub

                Case "Unknown" : currentCell.Style.BackColor = elseWhere
                    Exit Sub

                Case Else
            End Select

            ' Neither a descriptor nor a booking: days whose Work<Day> flag is False are greyed.
            ' Those flags are the hidden columns from SetColumns.
            Select Case DataGridView1.Columns(e.ColumnIndex).Name

                Case "Mon" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkMon") Then currentCell.Style.BackColor = notWorked
                Case "Tue" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkTue") Then currentCell.Style.BackColor = notWorked
                Case "Wed" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkWed") Then currentCell.Style.BackColor = notWorked
                Case "Thu" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkThu") Then currentCell.Style.BackColor = notWorked
                Case "Fri" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkFri") Then currentCell.Style.BackColor = notWorked
                Case "Sat" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkSat") Then currentCell.Style.BackColor = notWorked
                Case "Sun" : If Not Me.BindingSource1.Item(e.RowIndex)("WorkSun") Then currentCell.Style.BackColor = notWorked
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            AddHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Deletes the booking behind the first selected cell's row. MultiSelect is off outside the
    ''' copy routine, so that is the one selected cell.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If Me.DataGridView1.Rows.Count = 0 Then Exit Sub
        If Me.DataGridView1.SelectedCells.Count = 0 Then Exit Sub
        Dim rowNo1 = Me.DataGridView1.SelectedCells.Item(0).RowIndex

        Me.PlanControl1.DeleteBooking(Me.BindingSource1.Item(rowNo1)("ContractId").ToString)


    End Sub

    ''' <summary>
    ''' Clones the selected row's booking using the value held in ToolStripDropDownButton1.Tag, then
    ''' resets the drag-in controls.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        If Me.DataGridView1.SelectedCells.Count = 0 Then Exit Sub

        Dim rowNo1 = Me.DataGridView1.SelectedCells.Item(0).RowIndex

        Me.PlanControl1.CloneBooking(Me.BindingSource1.Item(rowNo1)("ContractId"), Me.ToolStripDropDownButton1.Tag)

        ToolStripMenuItem2_Click(Me, Nothing)

    End Sub


    ''' <summary>
    ''' Shared reset for the two menu items and for the clone action: clears both Tags, hides the
    ''' drag-in controls and restores their prompt text.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click, ToolStripMenuItem3.Click

        Me.ToolStripDropDownButton2.Tag = Nothing
        Me.ToolStripDropDownButton1.Tag = Nothing

        Me.ToolStripLabel2.Visible = False
        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton1.Visible = False

        Me.ToolStripDropDownButton2.Text = "Drag in Client"
        Me.ToolStripDropDownButton1.Text = "Drag in Candidate"
    End Sub


#Region "Copy to Excel"


    ''' <summary>
    ''' Answers the controller's ToClipBoard event, but only when the active tab's ItemId starts
    ''' with "Week V", so other open tabs are not copied. An empty grid clears the clipboard
    ''' instead.
    ''' </summary>
    Private Sub OnToClipBoard()

        If Me.Controller.ActiveTab.ItemId.StartsWith("Week V") Then
            If Me.DataGridView1.Rows.Count = 0 Then
                Clipboard.Clear()
            Else
                Try

                    Dim chargeVisible As Boolean = Me.DataGridView1.Columns.Item("ChargeRate").Visible
                    Me.DataGridView1.Columns.Item("ChargeRate").Visible = True

                    ' GetClipboardContent copies only the selected cells, so the grid is switched
                    ' to multi-select full rows and selected entirely. The single-cell mode is
                    ' restored after the copy.
                    Me.DataGridView1.MultiSelect = True
                    Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    Me.DataGridView1.SelectAll()

                    ' GetClipboardContent copies only visible columns, with header text as set in
                    ' Load, so ChargeRate is shown for the copy. Afterwards ChargeRate is set back
                    ' to the state it had before.
                    Clipboard.SetDataObject(DataGridView1.GetClipboardContent())
                    Me.DataGridView1.Columns.Item("ChargeRate").Visible = chargeVisible

                    Me.DataGridView1.ClearSelection()
                    Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
                    Me.DataGridView1.MultiSelect = False

                    MessageBox.Show("Please Paste into Excel")
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            End If
        End If

    End Sub


#End Region

#Region "Closing Form"

    ''' <summary>
    ''' Discards the Boolean from CloseRequested.
    ''' </summary>
    Public Sub CloseForm()
        CloseRequested()
    End Sub

    ''' <summary>
    ''' Tears the form down in a fixed order: detach the grid events, then the controller events,
    ''' then dispose the grid so no handler fires on a dead grid, then save and release
    ''' PlanControl1. Any exception is shown in a message box, and True is returned in every case.
    ''' </summary>
    Public Function CloseRequested() As Boolean

        Try
            RemoveHandler DataGridView1.CellFormatting, AddressOf Me.DataGridView1_CellFormatting
            RemoveHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged

            RemoveHandler Me.Controller.RefreshLists, AddressOf OnRefresh
            RemoveHandler Me.Controller.ToClipBoard, AddressOf OnToClipBoard

            DataGridView1.Dispose()

            ' SaveData runs after the grid is disposed, so it must work from PlanControl1's own
            ' data, not from the grid.
            PlanControl1.SaveData()
            PlanControl1.CloseHandlers()

            PlanControl1 = Nothing
            Me.Controller = Nothing
            Me.bookingTab = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        Return True

    End Function
#End Region

#Region "CellValueChanged"

    ' Changes here need to be done to afterEdit in PlanControl also
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)


        ' Handles user edits to day cells and to the Extend checkbox. The handler detaches itself
        ' first, so the cell writes it makes here do not re-enter it.
        Try
            RemoveHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged

            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then
                Exit Sub
            End If

            Dim newValue = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            ' Cells cleared to DBNull, including those cleared by this handler and by DataError,
            ' end here without reaching PlanControl1.
            If newValue Is DBNull.Value Or newValue Is Nothing Then Exit Sub

            Select Case e.ColumnIndex

                ' Day column edit. Placeholder rows ("To be...") cannot hold day values, and blank
                ' text is stored as DBNull instead of being sent on.
                Case monColIndex To sunColIndex

                    Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - e.ColumnIndex))

                    If Me.BindingSource1.Item(e.RowIndex)("DisplayName").ToString.StartsWith("To be") Then
                        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
                        Exit Sub
                    End If

                    ' CType turns a numeric value set by the menu items, such as 0.5, into its
                    ' text, so both typed and menu values pass this check.
                    If String.IsNullOrEmpty(CType(newValue, String).Trim) Then

                        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
                        Exit Sub

                    End If

                    ' Hands PlanControl1 the contract, the rate and the day column name together
                    ' with the raw value. A FormatException from this step is caught below.
                    Me.PlanControl1.ValueChanged(Me.BindingSource1.Item(e.RowIndex)("ContractId"), Me.BindingSource1.Item(e.RowIndex)("RateId"), DataGridView1.Columns.Item(e.ColumnIndex).Name, newValue)

                    ' Forces the totals cell to change, so the grid repaints it; CellFormatting
                    ' then shows the fresh sum of Mon..Sun.
                    DataGridView1.Rows(e.RowIndex).Cells(sunColIndex + 1).Value = 0.0

                ' Extend checkbox: the empty string stands in the rate argument. When ValueChanged
                ' returns False, the box is unticked again.
                Case extendColIndex
                    If Me.PlanControl1.ValueChanged(Me.BindingSource1.Item(e.RowIndex)("ContractId"), "",
                                     DataGridView1.Columns.Item(e.ColumnIndex).Name, newValue) = False Then
                        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
                    End If

            End Select

        Catch ex As FormatException
            ' Bad input puts 0.0 in the edited cell and in the totals cell instead of keeping the
            ' unparsed text.
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0.0
            DataGridView1.Rows(e.RowIndex).Cells(sunColIndex + 1).Value = 0.0

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' A message box shown above lets the grid repaint, and CellFormatting re-attaches the
            ' handler: removed first, it is attached once.
            RemoveHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged
            AddHandler DataGridView1.CellValueChanged, AddressOf Me.DataGridView1_CellValueChanged
            ' Clearing the selection ends each edit with no cell highlighted.
            DataGridView1.ClearSelection()
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Opens the booking form through the controller, then takes the form instance from the
    ''' selected tab's Tag. This relies on ShowBookingForm leaving the booking tab selected.
    ''' </summary>
    Private Sub BookCandidate(contractId As String)

        Me.Controller.ShowBookingForm()

        'TabItem Tag has the TabItem object therefore itemId & itemInstance same thing
        Dim newItem As TabItem = Me.Controller.TabControl.SelectedTab.Tag

        Me.bookingTab = newItem.ItemInstance


        Me.bookingTab.AssignCandidateToBooking(contractId)

    End Sub


    ''' <summary>
    ''' A double-click on a "To be" placeholder row starts assigning a candidate. On other rows, the
    ''' column at position 2 opens the booking and position 3 opens the temp's work record; these
    ''' positions come from the bound column order.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        If e.RowIndex < 0 Then Exit Sub

        If Me.BindingSource1.Item(e.RowIndex)("DisplayName").ToString.StartsWith("To be") Then
            BookCandidate(Me.BindingSource1.Item(e.RowIndex)("ContractId").ToString)
        Else
            If e.ColumnIndex = 2 Then
                ' Availability is refreshed only when OpenBooking reports True.
                If Me.PlanControl1.OpenBooking(Me.BindingSource1.Item(e.RowIndex)("ContractId")) Then
                    Me.Controller.RefreshAvailability()
                End If
            ElseIf e.ColumnIndex = 3 Then
                Me.PlanControl1.OpenWorkRecord(Me.BindingSource1.Item(e.RowIndex)("ContactId"), Me.BindingSource1.Item(e.RowIndex)("DisplayName"))
            End If
        End If


    End Sub

    ''' <summary>
    ''' A checkbox cell otherwise commits only when the user leaves it. Committing on the dirty
    ''' state makes CellValueChanged fire as soon as Extend is clicked.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.CurrentCell.ValueType Is GetType(Boolean) Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.RowDeletion)
            DataGridView1.EndEdit()
        End If

    End Sub

    ''' <summary>
    ''' For parse, commit and cell-change errors, the edit is ended and the cell set to DBNull,
    ''' which CellValueChanged ignores. The handler ends with e.Cancel set to False.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

        e.Cancel = True

        If e.Context = DataGridViewDataErrorContexts.CurrentCellChange Or e.Context = DataGridViewDataErrorContexts.Commit Or e.Context = DataGridViewDataErrorContexts.Parsing Then
            DataGridView1.EndEdit()
            DataGridView1.CurrentCell.Value = DBNull.Value
        End If
        e.Cancel = False

    End Sub

    ''' <summary>
    ''' Builds the tooltip from the cell's current background color, not from the model. Select Case
    ''' takes the first color that matches: a LightSteelBlue cell gets the Sick text, and a
    ''' (230,230,230) cell gets the "Unavailable or job not started" text.
    ''' </summary>
    Private Sub DataGridView1_CellMouseEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        If e.RowIndex = -1 Then Exit Sub

        Dim thisCell = Me.DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)

        ' The same column-to-date arithmetic as CellFormatting. For columns outside Mon..Sun the
        ' date is not a real day, but it is only used for cells with a palette color.
        Dim thisDt As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - e.ColumnIndex))

        ' WhiteSmoke is the color set by Clear entry; those cells keep whatever tooltip they
        ' already have.
        If Not thisCell.Style.BackColor = Color.WhiteSmoke Then

            Select Case thisCell.Style.BackColor

                Case sick : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Sick"
                Case publicHoliday : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Public Holiday"
                Case holiday : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Holiday"
                Case unavailable : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Unavailable or job not started"
                Case available : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Available"
                Case availableAM : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Available-AM"
                Case availablePM : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Available-PM"
                Case availableNT : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Available-NT"
                Case notWorked : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine & "Non Working Day"

                ' The Booked tooltip adds the hours text that PlanModel1.GetHours returns for the
                ' row's contract.
                Case booked : thisCell.ToolTipText = thisDt.ToString("d MMM") & Environment.NewLine _
                                                  & "Booked" & Environment.NewLine _
                                                  & Me.PlanControl1.PlanModel1.GetHours(Me.BindingSource1.Item(e.RowIndex)("ContractId").ToString)

                Case elseWhere : thisCell.ToolTipText = "Unknown"

            End Select
        End If


        ' Unpainted day cells show only their date, for example "3 Mar" for d MMM formatting.
        If thisCell.Style.BackColor = Nothing Then

            Select Case e.ColumnIndex
                Case monColIndex To sunColIndex
                    thisCell.ToolTipText = thisDt.ToString("d MMM")
                Case Else

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Selection is kept only on the day columns and after, or on the CompanyName and DisplayName
    ''' columns. Any other cell left of Mon is deselected straight away, so only those cells can be
    ''' highlighted.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If Me.DataGridView1.CurrentCell Is Nothing Then Exit Sub
        If Me.DataGridView1.CurrentCell.ColumnIndex < monColIndex Then
            If Me.DataGridView1.CurrentCell.ColumnIndex = Me.DataGridView1.Columns.Item("CompanyName").Index Then
                Exit Sub
            ElseIf Me.DataGridView1.CurrentCell.ColumnIndex = Me.DataGridView1.Columns.Item("DisplayName").Index Then
                Exit Sub
            End If

            Me.DataGridView1.ClearSelection()
        End If

    End Sub


    ''' <summary>
    ''' Every drag over the grid is answered with DragDropEffects.None, so the pointer shows that no
    ''' drop is accepted.
    ''' </summary>
    Private Sub DataGridView1_DragEnter(sender As Object, e As DragEventArgs) Handles DataGridView1.DragEnter
        e.Effect = DragDropEffects.None
        Exit Sub
    End Sub

    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop

    End Sub

#Region "ContextMenu"

    Private Sub EnterHoursToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterHoursToolStripMenuItem.Click

        Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        If currDate < Date.Today Then Exit Sub


    End Sub

    ''' <summary>
    ''' Only days up to today can get a value. Setting the cell raises CellValueChanged, which sends
    ''' 1.0 to PlanControl1.ValueChanged for that day column.
    ''' </summary>
    Private Sub FullDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullDayToolStripMenuItem.Click

        Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        If currDate > Date.Today Then Exit Sub

        Me.DataGridView1.CurrentCell.Value = 1.0

    End Sub

    Private Sub HalfDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HalfDayToolStripMenuItem.Click

        Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        If currDate > Date.Today Then Exit Sub

        Me.DataGridView1.CurrentCell.Value = 0.5

    End Sub

    Private Sub QuarterDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuarterDayToolStripMenuItem.Click

        Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        If currDate > Date.Today Then Exit Sub

        Me.DataGridView1.CurrentCell.Value = 0.25

    End Sub


#Region "Availability"


    ''' <summary>
    ''' Each availability item follows the same pattern: paint the cell at once, then store the
    ''' descriptor for the row's ContactId and the column's date. The descriptor is per person, so
    ''' every contract row of that temp shows it once repainted.
    ''' </summary>
    Private Sub SickToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SickToolStripMenuItem.Click

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.DataGridView1.CurrentCell.Style.BackColor = sick
        ' "Sick" must stay identical to the Select Case text in CellFormatting, or the color is
        ' lost on the next repaint.
        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Sick")

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub HolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HolidayToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = holiday

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Holiday")

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub PublicHolidayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PublicHolidayToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = publicHoliday

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Public Holiday")

        Me.DataGridView1.ClearSelection()

    End Sub


    Private Sub UnavailableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnavailableToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = unavailable

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Unavailable")

        Me.DataGridView1.ClearSelection()

    End Sub


    Private Sub AvailableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = available

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Available")

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub AvailableAMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableAMToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = availableAM

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Available-AM")

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub AvailablePMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailablePMToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = availablePM

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Available-PM")

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub AvailableNTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvailableNTToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = availableNT

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Available-NT")

        Me.DataGridView1.ClearSelection()

    End Sub


    Private Sub ElsewhereToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElsewhereToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = elseWhere

        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        ' The Elsewhere item stores "Unknown", the descriptor that CellFormatting paints with
        ' elseWhere.
        Me.PlanControl1.SetNonWorkItem(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDay, "Unknown")

        Me.DataGridView1.ClearSelection()

    End Sub


    ''' <summary>
    ''' Removes the person's entry for the day, resets a day value that is present to 0.0 (which
    ''' goes through CellValueChanged to PlanControl1), then reloads everything with GetData so
    ''' painting follows the model again.
    ''' </summary>
    Private Sub ClearEntryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearEntryToolStripMenuItem.Click
        Me.DataGridView1.CurrentCell.Style.BackColor = Color.WhiteSmoke

        Dim currDate As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))

        Me.PlanControl1.ClearDay(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("ContactId").ToString, currDate)

        If Me.DataGridView1.CurrentCell.Value IsNot DBNull.Value Then
            Me.DataGridView1.CurrentCell.Value = 0.0
        End If

        Me.PlanControl1.GetData()

        Me.DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' The context menu opens only over a current cell in Mon..Sun, so every menu handler can take
    ''' CurrentCell as a day cell.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening

        If DataGridView1.CurrentCell Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        If DataGridView1.CurrentCell.ColumnIndex < monColIndex Or DataGridView1.CurrentCell.ColumnIndex > sunColIndex Then e.Cancel = True

    End Sub
#End Region

    ''' <summary>
    ''' Expects the optional RateInstanceId column, since it reads the row's RateInstanceId, and
    ''' marks that rate as expired from the clicked day. GetData then reloads the plan.
    ''' </summary>
    Private Sub RateExpiresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RateExpiresToolStripMenuItem.Click
        Dim currDay As Date = Me.PlanControl1.WeekEnding.AddDays(-(sunColIndex - Me.DataGridView1.CurrentCell.ColumnIndex))
        Me.PlanControl1.RateExpired(Me.BindingSource1.Item(Me.DataGridView1.CurrentCell.RowIndex)("RateInstanceId"), currDay)
        Me.PlanControl1.GetData()
    End Sub

#End Region

#Region "ToolStripTextBoxes"

    ''' <summary>
    ''' Last-name search: a prefix match on LastName added to the week filter, with quotes doubled
    ''' for the filter syntax. For example, typing O'Br gives LastName Like 'O''Br*'. An empty box
    ''' falls back to the week filter alone.
    ''' </summary>
    Private Sub ToolStripTextBox2_KeyUp(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox2.KeyUp
        If Me.ToolStripTextBox2.TextLength = 0 Then
            Me.BindingSource1.Filter = String.Format("enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"))

            Exit Sub
        End If

        Me.BindingSource1.Filter = String.Format("(enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00') AND LastName Like '{1}*'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"), Me.ToolStripTextBox2.Text.Trim.Replace("'", "''"))
    End Sub

    ''' <summary>
    ''' A click in the box clears the search and shows all of the week's rows.
    ''' </summary>
    Private Sub ToolStripTextBox2_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripTextBox2.MouseDown
        Me.ToolStripTextBox2.Clear()
        Me.BindingSource1.Filter = String.Format("enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"))
    End Sub


    ''' <summary>
    ''' Company search works like the name search but on CompanyName. Each search replaces the whole
    ''' filter, so the name and company searches never apply together.
    ''' </summary>
    Private Sub ToolStripTextBox3_KeyUp(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox3.KeyUp
        If Me.ToolStripTextBox3.TextLength = 0 Then
            Me.BindingSource1.Filter = String.Format("enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"))
        Else
            Me.BindingSource1.Filter = String.Format("(enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00') AND CompanyName Like '{1}*'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"), Me.ToolStripTextBox3.Text.Trim.Replace("'", "''"))
        End If

    End Sub


    ''' <summary>
    ''' A click in the box clears the company search and restores the week filter alone.
    ''' </summary>
    Private Sub ToolStripTextBox3_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripTextBox3.MouseDown
        Me.ToolStripTextBox3.Clear()
        Me.BindingSource1.Filter = String.Format("enddate = '2000-01-01T00:00:00' OR enddate >= '{0}T00:00:00'", (Me.PlanControl1.WeekEnding.AddDays(-6).Date).ToString("yyyy-MM-dd"))
    End Sub


#End Region


End Class
