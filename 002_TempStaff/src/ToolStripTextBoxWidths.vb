''' <summary>
''' Mono accommodation (README): Mono lays out a ToolStripTextBox by the width of its text, not by the Size
''' the designer gives it, and the hosted text box comes out 0 or 1 pixel wide. The views' toolbar text boxes
''' keep their designed width, or the width their text needs in Mono's font when that is wider.
''' </summary>
Friend Module ToolStripTextBoxWidths
    Friend Sub KeepWidth(designed As Integer, ParamArray boxes() As ToolStripTextBox)
        For Each box In boxes
            Dim fit = Sub()
                          box.TextBox.MinimumSize = New Size(Math.Max(designed, TextRenderer.MeasureText(box.Text, box.Font).Width + 8), 0)
                          box.TextBox.MaximumSize = box.TextBox.MinimumSize
                      End Sub
            fit()
            AddHandler box.TextChanged, Sub() fit()
        Next
    End Sub
End Module

Partial Class PlanForm
    Private Sub KeepTextBoxWidths() Handles MyBase.Load
        KeepWidth(150, ToolStripTextBox1)
        KeepWidth(85, ToolStripTextBox2, ToolStripTextBox3)
    End Sub
End Class

Partial Class OpAvailability
    Private Sub KeepTextBoxWidths() Handles MyBase.Load
        KeepWidth(120, ToolStripTextBox2)
    End Sub
End Class

Partial Class OpSummary
    Private Sub KeepTextBoxWidths() Handles MyBase.Load
        KeepWidth(150, ToolStripTextBox1)
    End Sub
End Class

Partial Class PendingForm
    Private Sub KeepTextBoxWidths() Handles MyBase.Load
        KeepWidth(120, ToolStripTextBox1)
    End Sub
End Class

Partial Class Accounts
    Private Sub KeepTextBoxWidths() Handles MyBase.Load
        KeepWidth(150, ToolStripTextBox1)
    End Sub
End Class
