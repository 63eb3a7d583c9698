' Shows help text stored as an RTF resource in the form's text box on load.
Imports System.Windows.Forms

Public Class HelpForm

    Private Sub HelpForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        RichTextBox1.Rtf = My.Resources.Vacancy_Work_Flow_Report

        RichTextBox1.Show()
    End Sub
End Class
