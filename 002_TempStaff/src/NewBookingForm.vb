''' <summary>
''' The booking form, a tab of the workspace: the client, the candidate, the job, the dates, the
''' working days and the rates of one booking, saved through ContractModel. A new booking is inserted
''' (and texted to the candidate when asked); an open one writes back the fields changed.
''' </summary>
Public Class NewBookingForm
    Inherits Form

    ''' <summary>
    ''' Stored in EndDate to mean open ended, the same date Contract.NewContract sets.
    ''' </summary>
    Private ReadOnly nullDate As Date = Date.Parse("2000-01-01")
    ''' <summary>
    ''' Created with the form, so the client and candidate queries in NewBookingControl run once per
    ''' booking form.
    ''' </summary>
    Private ReadOnly Control1 As New NewBookingControl
    ''' <summary>
    ''' Read once when the form is built, so the form reports to the workspace that was active at
    ''' that moment.
    ''' </summary>
    Private ReadOnly controller As Controller = CType(RSObjectModel.Application.ActiveDocument.DataObject, Controller)
    Private booking As Contract
    ''' <summary>
    ''' The candidate the booking had when it was shown. OnSave compares against it to see whether
    ''' an existing booking changed hands.
    ''' </summary>
    Private loadedOperative As String
    ''' <summary>
    ''' True while ShowBooking fills the controls, so the selection and check-box handlers do not
    ''' write those loading values back into the booking.
    ''' </summary>
    Private loading As Boolean

    Private ReadOnly Client As New ComboBox With {.Name = "Client", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Private ReadOnly Candidate As New ComboBox With {.Name = "Candidate", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Private ReadOnly Job As New TextBox With {.Name = "Job", .Width = 250}
    Private ReadOnly Site As New TextBox With {.Name = "Site", .Width = 250}
    Private ReadOnly Hours As New TextBox With {.Name = "Hours", .Width = 250}
    Private ReadOnly Notes As New TextBox With {.Name = "Notes", .Width = 250, .Multiline = True, .Height = 50}
    Private ReadOnly StartDate As New DateTimePicker With {.Name = "StartDate"}
    Private ReadOnly EndDate As New DateTimePicker With {.Name = "EndDate"}
    Private ReadOnly OpenEnded As New CheckBox With {.Name = "OpenEnded", .Text = "Open ended"}
    Private ReadOnly WorkDays As New FlowLayoutPanel With {.AutoSize = True}
    Private ReadOnly Rates As New DataGridView With {.Name = "Rates", .Width = 500, .Height = 120, .ReadOnly = True, .AllowUserToAddRows = False,
                                                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Private ReadOnly TextOperative As New CheckBox With {.Name = "TextOperative", .Text = "Text the booking to the candidate", .AutoSize = True}

    Public Sub New()
        ' A blank contract has IsNew set, so the main constructor shows it straight away.
        Me.New(Blank())
    End Sub

    Private Shared Function Blank() As Contract
        Dim c As New Contract
        c.NewContract()
        Return c
    End Function

    ''' <summary>A booking made elsewhere (e.g. from a pending job), not yet saved.</summary>
    Public Sub New(c As Contract)
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        For Each day In {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}
            ' The "Work" & day names match Contract's WorkMon…WorkSun properties, and ShowBooking
            ' binds each box by its Name.
            WorkDays.Controls.Add(New CheckBox With {.Name = "Work" & day, .Text = day, .AutoSize = True})
        Next
        Dim addRate As New Button With {.Name = "AddRate", .Text = "Add Rate"}
        Dim removeRate As New Button With {.Name = "RemoveRate", .Text = "Remove Rate"}
        Dim save As New Button With {.Name = "Save", .Text = "Save Booking"}
        AddHandler addRate.Click, AddressOf OnAddRate
        AddHandler removeRate.Click, AddressOf OnRemoveRate
        AddHandler save.Click, AddressOf OnSave
        AddHandler Client.SelectedIndexChanged, AddressOf OnClientChosen
        AddHandler Candidate.SelectedIndexChanged, AddressOf OnCandidateChosen
        ' Ticking stores the open-end date. Unticking makes the booking end on its start day: a
        ' start of 5 Jun gives an end of 5 Jun. The EndDate picker follows through the binding.
        AddHandler OpenEnded.CheckedChanged, Sub() If Not loading Then booking.EndDate = If(OpenEnded.Checked, nullDate, booking.StartDate)
        ' Each pair is a label and its control. The two-column TableLayoutPanel fills row by row,
        ' so each label sits left of its control. Casting the first control fixes the tuple type
        ' as (String, Control).
        Dim rows = {("Client", CType(Client, Control)), ("Candidate", Candidate), ("Job", Job), ("Site", Site), ("Start", StartDate), ("End", EndDate),
                    ("", OpenEnded), ("Days", WorkDays), ("Hours", Hours), ("Notes", Notes), ("Rates", Rates), ("", addRate), ("", removeRate),
                    ("", TextOperative), ("", save)}
        For Each r In rows
            grid.Controls.Add(New Label With {.Text = r.Item1, .AutoSize = True})
            grid.Controls.Add(r.Item2)
        Next
        Controls.Add(grid)
        Client.DisplayMember = "DisplayName"
        Client.ValueMember = "ContactId"
        Client.DataSource = Control1.Clients
        Candidate.DisplayMember = "DisplayName"
        Candidate.ValueMember = "ContactId"
        Candidate.DataSource = Control1.Candidates
        ' NewBooking wraps the contract in a ContractModel before the fields are bound, so edits
        ' reach the model's change tracking.
        If c.IsNew Then ShowBooking(Control1.NewBooking(c))
    End Sub

    ''' <summary>Shows an unfilled booking ("To be assigned") so that a candidate can be given to it.</summary>
    Public Sub AssignCandidateToBooking(contractId As String)
        ' Replaces Control1.Model with a fresh ContractModel that loads this booking and its
        ' rates.
        Dim c = Control1.OpenBooking(contractId)
        If c Is Nothing Then
            MessageBox.Show("Cannot find this booking")
            Return
        End If
        ShowBooking(c)
    End Sub

    Private Sub ShowBooking(c As Contract)
        loading = True
        booking = c
        loadedOperative = c.OperativeId
        Text = If(c.IsNew, "New Booking", "Booking - " & c.CompanyName)
        Client.SelectedValue = c.ClientId
        ' An id of "" selects nothing on its own, so the index is cleared so that no stale client
        ' appears chosen; the same applies to the candidate below.
        If c.ClientId = "" Then Client.SelectedIndex = -1
        Candidate.SelectedValue = c.OperativeId
        If c.OperativeId = "" Then Candidate.SelectedIndex = -1
        Bind(Job, "Text", "Description")
        Bind(Site, "Text", "SiteName")
        Bind(Hours, "Text", "WorkHours")
        Bind(Notes, "Text", "Notes")
        Bind(StartDate, "Value", "StartDate")
        Bind(EndDate, "Value", "EndDate")
        Bind(TextOperative, "Checked", "TextOperative")
        For Each box As CheckBox In WorkDays.Controls
            Bind(box, "Checked", box.Name)
        Next
        ' Runs while loading is still True, so the CheckedChanged handler leaves EndDate as
        ' loaded.
        OpenEnded.Checked = c.EndDate = nullDate
        ShowRates()
        loading = False
    End Sub

    Private Sub Bind(ctl As Control, propertyName As String, member As String)
        ' ShowBooking can run again on the same controls. Adding a second binding to the same
        ' property would throw, so the old one is cleared first.
        ctl.DataBindings.Clear()
        ' OnPropertyChanged pushes each edit to the booking at once, and each push raises
        ' Contract.PropertyChanged.
        ctl.DataBindings.Add(propertyName, booking, member, True, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub ShowRates()
        ' Clearing first makes the grid rebind. ToList hands it a new list each time, so rates
        ' added or removed since the last call appear.
        Rates.DataSource = Nothing
        Rates.DataSource = booking.Rates.ToList
    End Sub

    Private Sub OnClientChosen(sender As Object, e As EventArgs)
        If loading OrElse Client.SelectedIndex < 0 Then Return
        ' The columns read here come from NewBookingControl.Clients. Its Company column becomes
        ' the booking's CompanyName.
        Dim row = CType(Client.SelectedItem, DataRowView)
        booking.ClientId = row("ContactId").ToString
        booking.DisplayName = row("DisplayName").ToString
        booking.CompanyId = row("CompanyId").ToString
        booking.CompanyName = row("Company").ToString
    End Sub

    Private Sub OnCandidateChosen(sender As Object, e As EventArgs)
        If loading OrElse Candidate.SelectedIndex < 0 Then Return
        Dim row = CType(Candidate.SelectedItem, DataRowView)
        booking.OperativeId = row("ContactId").ToString
        booking.Operative = row("DisplayName").ToString
        booking.PayRollNo = row("PayRollNo").ToString
    End Sub

    ''' <summary>
    ''' RateSelection works on the booking itself. The grid is refreshed only when it returns OK.
    ''' </summary>
    Private Sub OnAddRate(sender As Object, e As EventArgs)
        Using f As New RateSelection(booking)
            If f.ShowDialog() = DialogResult.OK Then ShowRates()
        End Using
    End Sub

    Private Sub OnRemoveRate(sender As Object, e As EventArgs)
        If Rates.SelectedRows.Count = 0 Then Return
        ' Passes the grid row index, which follows the order of booking.Rates because ShowRates
        ' lists that collection as it stands.
        Control1.Model.DeleteRateInstance(Rates.SelectedRows(0).Index)
        ShowRates()
    End Sub

    Private Sub OnSave(sender As Object, e As EventArgs)
        ' Only a missing client stops the save here. Every other check is left to
        ' ContractModel.SaveData.
        If booking.ClientId = "" Then
            MessageBox.Show("Please choose the client")
            Return
        End If
        ' Read before SaveData, so the reload and the availability check below see the booking as
        ' it was before saving.
        Dim isNew = booking.IsNew
        If Not Control1.Model.SaveData() Then Return
        ' New bookings skip this. Only a saved booking whose candidate was changed has its
        ' availability updated.
        If Not isNew AndAlso booking.OperativeId <> loadedOperative Then Control1.Model.UpdateAvailability()
        controller.BookingSaved(booking.ContractId, isNew)
        ' Deferred until the Save click has finished, because CloseTab removes and disposes this
        ' form. Parent is the TabPage that Controller.ShowTab put the form in.
        BeginInvoke(New Action(Sub() controller.CloseTab(CType(Parent, TabPage))))
    End Sub

    Public Sub CloseForm()
        CloseRequested()
    End Sub

    Public Function CloseRequested() As Boolean
        ' Always agrees to close, after releasing the model's booking.
        Control1.CloseDown()
        Return True
    End Function
End Class

''' <summary>
''' The booking form's data: the clients and candidates to choose from and the ContractModel of the
''' booking shown.
''' </summary>
Public Class NewBookingControl
    ''' <summary>
    ''' Runs when NewBookingControl is created. OnClientChosen reads the ContactId, DisplayName,
    ''' Company and CompanyId columns.
    ''' </summary>
    Public ReadOnly Property Clients As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(
        "SELECT ContactId, DisplayName, Company, CompanyId FROM Contacts WHERE Descriptor = 1 ORDER BY DisplayName")
    Public ReadOnly Property Candidates As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(
        "SELECT ContactId, DisplayName, PayRollNo FROM Contacts WHERE Descriptor = 2 ORDER BY DisplayName")
    Public Property Model As ContractModel

    Public Function NewBooking(c As Contract) As Contract
        Model = New ContractModel(c)
        Return c
    End Function

    ''' <summary>A saved booking with its rates, or Nothing.</summary>
    Public Function OpenBooking(contractId As String) As Contract
        Model = New ContractModel
        Dim c = Model.GetContract(contractId)
        ' Rates are loaded only for a booking that was found, and Nothing is returned otherwise.
        If c IsNot Nothing Then Model.GetRateInstances(contractId)
        Return c
    End Function

    Public Sub CloseDown()
        ' CloseObject is called only when a booking was loaded. Clearing Model makes a second
        ' CloseDown do nothing.
        If Model IsNot Nothing AndAlso Model.Booking IsNot Nothing Then Model.CloseObject()
        Model = Nothing
    End Sub
End Class
