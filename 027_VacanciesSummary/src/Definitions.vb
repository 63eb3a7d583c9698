''' <summary>
''' The report's column definitions, shown from the Definitions button.
''' </summary>
Public Class Definitions
    Inherits Form

    ''' <summary>
    ''' The dialog is built entirely in code: a read-only text box fills the 460 by 300 client area
    ''' above a bottom OK button.
    ''' </summary>
    Public Sub New()
        Text = "Definitions"
        ClientSize = New Size(460, 300)
        ' Joining the entries with Environment.NewLine starts each column definition on its own
        ' line, and the vertical scroll bar reaches entries below the visible height.
        Dim definitionsText As New TextBox With {.Name = "TextBox1", .Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical,
            .Text = String.Join(Environment.NewLine, {
                "Job Date: the date the vacancy was registered; the report lists the vacancies registered in the report period.",
                "Consultant: the consultant who owns the vacancy.",
                "Status: Open or Closed.",
                "Salary, SalaryRangeLow, SalaryRangeHigh: the salary and salary range of the vacancy.",
                "Fee(%): the fee percentage; FeeAmount: the fee percentage of the salary.",
                "CVs Sent: candidates whose CV was sent for the vacancy.",
                "FirstInterviews: first interviews for the vacancy.",
                "InvoiceTotal: the invoiced total of the vacancy's placements."})}
        ' DialogResult.OK lets a click close the dialog and return OK without a Click handler.
        Dim ok As New Button With {.Name = "Button1", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        ' Docking lays out the last-added control first, so the Bottom button takes its strip
        ' before the Fill text box takes the rest; in the other order the text box would lie under
        ' the button.
        Controls.Add(definitionsText)
        Controls.Add(ok)
        ' Enter presses OK, since a multiline text box without AcceptsReturn passes Enter on to
        ' the AcceptButton.
        AcceptButton = ok
    End Sub
End Class
