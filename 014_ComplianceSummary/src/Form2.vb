''' <summary>
''' The status picker: ticks the candidate statuses (Contacts.ContactStatus) the list is limited to;
''' "Any Status" first means no limit. The current choice comes in ticked.
''' </summary>
Public Class Form2
    Inherits Form

    ''' <summary>
    ''' CheckOnClick ticks an item with a single click instead of select, then click.
    ''' </summary>
    Private ReadOnly statuses As New CheckedListBox With {.Name = "CheckedListBox1", .Dock = DockStyle.Fill, .CheckOnClick = True}

    ''' <summary>
    ''' currentSelection must not be Nothing, since each item's tick comes from whether it contains
    ''' that item's text.
    ''' </summary>
    Public Sub New(currentSelection As List(Of String))
        Text = "Select Candidate Status"
        ClientSize = New Size(300, 360)
        statuses.Items.Add("Any Status", currentSelection.Contains("Any Status"))
        ' Offers each distinct non-empty ContactStatus of contacts with Descriptor 2, sorted,
        ' after "Any Status".
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(
            "SELECT DISTINCT ContactStatus FROM Contacts WHERE Descriptor = 2 AND ContactStatus IS NOT NULL AND ContactStatus <> '' ORDER BY ContactStatus")
        For Each r As DataRow In dt.Rows
            statuses.Items.Add(r(0).ToString, currentSelection.Contains(r(0).ToString))
        Next
        ' Each button's DialogResult closes the dialog with that result; AcceptButton and
        ' CancelButton tie them to Enter and Esc.
        Dim ok As New Button With {.Name = "Button1", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Dim cancel As New Button With {.Name = "Button2", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
        Controls.Add(statuses)
        Controls.Add(ok)
        Controls.Add(cancel)
        AcceptButton = ok
        CancelButton = cancel
    End Sub

    ''' <summary>
    ''' The ticked texts in list order; "Any Status" can come back beside other statuses, and an
    ''' empty list means none was ticked.
    ''' </summary>
    Public ReadOnly Property SelectedStatus As List(Of String)
        Get
            Return statuses.CheckedItems.Cast(Of String).ToList
        End Get
    End Property
End Class
