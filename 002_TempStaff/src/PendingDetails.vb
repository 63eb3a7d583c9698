''' <summary>
''' The details of a pending job (dates, shift, role, number of temps, requester, notes), asked when
''' a client is dropped on the pending list and when a pending job is edited. OK or Cancel.
''' </summary>
Public Class PendingDetails
    Inherits Form

    ''' <summary>
    ''' Read-only: the caller fills in the client through Company, and the user cannot change it
    ''' here.
    ''' </summary>
    Private ReadOnly CompanyBox As New TextBox With {.Name = "Company", .ReadOnly = True, .Width = 220}
    Private ReadOnly JobRoleBox As New TextBox With {.Name = "JobRole", .Width = 220}
    Private ReadOnly ShiftBox As New ComboBox With {.Name = "Shift", .Width = 220}
    Private ReadOnly StartBox As New DateTimePicker With {.Name = "StartDate"}
    Private ReadOnly EndBox As New DateTimePicker With {.Name = "EndDate"}
    ''' <summary>
    ''' Minimum stays at the default 0, so TempsCounts accepts 0 to 999, and setting a value outside
    ''' that range throws ArgumentOutOfRangeException.
    ''' </summary>
    Private ReadOnly CountBox As New NumericUpDown With {.Name = "TempsCounts", .Maximum = 999}
    Private ReadOnly RequestedByBox As New TextBox With {.Name = "RequestedBy", .Width = 220}
    Private ReadOnly NotesBox As New TextBox With {.Name = "Notes", .Width = 220, .Multiline = True, .Height = 50}

    Public Sub New()
        Text = "Pending Job"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(400, 400)
        ' With two columns, each label and its control share one row. OK and Cancel each come with
        ' an empty label and sit in the right-hand column.
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        ' Each button's DialogResult closes the dialog when it is shown with ShowDialog and hands
        ' that result back, so neither button needs a Click handler.
        Dim ok As New Button With {.Name = "OK", .Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Name = "Cancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        For Each r In {("Company", CType(CompanyBox, Control)), ("Role", JobRoleBox), ("Shift", ShiftBox), ("Start", StartBox), ("End", EndBox),
                       ("Temps", CountBox), ("Requested by", RequestedByBox), ("Notes", NotesBox), ("", ok), ("", cancel)}
            grid.Controls.Add(New Label With {.Text = r.Item1, .AutoSize = True})
            grid.Controls.Add(r.Item2)
        Next
        Controls.Add(grid)
        ' Enter presses OK and Escape presses Cancel.
        AcceptButton = ok
        CancelButton = cancel
        ' The Shift choices are the Text column of ShiftModel's Shifts table. The box keeps the
        ' editable DropDown style, so Shift can also hold text that is not in the list.
        For Each r As DataRow In New ShiftModel().ShiftsData.Tables("Shifts").Rows
            ShiftBox.Items.Add(r("Text").ToString)
        Next
    End Sub

    Public Property StartDate As Date
        Get
            ' The time of day is dropped when the date is read but kept as it was set. A value
            ' outside the picker's MinDate to MaxDate range throws when set.
            Return StartBox.Value.Date
        End Get
        Set(value As Date)
            StartBox.Value = value
        End Set
    End Property
    Public Property EndDate As Date
        Get
            Return EndBox.Value.Date
        End Get
        Set(value As Date)
            EndBox.Value = value
        End Set
    End Property
    Public Property Shift As String
        Get
            ' Returns whatever is typed or picked, or an empty string when nothing is.
            Return ShiftBox.Text
        End Get
        Set(value As String)
            ShiftBox.Text = value
        End Set
    End Property
    Public Property Notes As String
        Get
            Return NotesBox.Text
        End Get
        Set(value As String)
            NotesBox.Text = value
        End Set
    End Property
    Public Property JobRole As String
        Get
            Return JobRoleBox.Text
        End Get
        Set(value As String)
            JobRoleBox.Text = value
        End Set
    End Property
    Public Property Company As String
        Get
            Return CompanyBox.Text
        End Get
        Set(value As String)
            CompanyBox.Text = value
        End Set
    End Property
    Public Property RequestedBy As String
        Get
            Return RequestedByBox.Text
        End Get
        Set(value As String)
            RequestedByBox.Text = value
        End Set
    End Property
    Public Property TempsCounts As Integer
        Get
            Return CInt(CountBox.Value)
        End Get
        Set(value As Integer)
            CountBox.Value = value
        End Set
    End Property
End Class
