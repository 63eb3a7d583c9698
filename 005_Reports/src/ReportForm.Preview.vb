Imports System.Drawing.Printing

' Mono's preview answers its Print button with "do print here" alone (README): while the form is open,
' the Print button of each preview that opens (the chart's and the Sales Calls report's) prints its
' document on the printer. On the printer's page Mono places text in points but lines in hundredths of
' an inch: the page is drawn in points scaled to hundredths, where the preview shows it.
Partial Class ReportForm

    Private Sub ReportForm_HookPreviews(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        AddHandler System.Windows.Forms.Application.Idle, AddressOf HookPreview
    End Sub

    Private Sub ReportForm_UnhookPreviews(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FormClosed
        RemoveHandler System.Windows.Forms.Application.Idle, AddressOf HookPreview
    End Sub

    Private Sub HookPreview(ByVal sender As Object, ByVal e As EventArgs)
        For Each preview In System.Windows.Forms.Application.OpenForms.OfType(Of PrintPreviewDialog)()
            If preview.Tag IsNot Nothing Then Continue For
            preview.Tag = "Print"
            Dim doc = preview.Document
            For Each bar In preview.Controls.OfType(Of ToolBar)()
                AddHandler bar.ButtonClick, Sub(s, args)
                                                If args.Button.ToolTipText <> "Print" Then Return
                                                Dim previewing = doc.PrintController
                                                doc.PrintController = New PrinterPageController
                                                doc.Print()
                                                doc.PrintController = previewing
                                            End Sub
            Next
        Next
    End Sub

    Private Class PrinterPageController
        Inherits StandardPrintController

        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            Dim page = MyBase.OnStartPage(document, e)
            page.PageUnit = GraphicsUnit.Point
            page.ScaleTransform(0.72F, 0.72F)
            Return page
        End Function
    End Class
End Class
