Imports vbReport

' Mono's preview answers its Print button with "do print here" alone (README): the Sales Calls
' report's preview gets the Print button of the chart's.
Partial Class ReportForm

    Private Sub ReportForm_HookPreviews(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        AddHandler System.Windows.Forms.Application.Idle, AddressOf HookPreview
    End Sub

    Private Sub ReportForm_UnhookPreviews(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FormClosed
        RemoveHandler System.Windows.Forms.Application.Idle, AddressOf HookPreview
    End Sub

    Private Sub HookPreview(ByVal sender As Object, ByVal e As EventArgs)
        For Each preview In System.Windows.Forms.Application.OpenForms.OfType(Of PrintPreviewDialog)()
            If TypeOf preview.Document Is ReportDocument AndAlso preview.Tag Is Nothing Then
                preview.Tag = "Print"
                Charting.PrintButton(preview, preview.Document)
            End If
        Next
    End Sub
End Class
