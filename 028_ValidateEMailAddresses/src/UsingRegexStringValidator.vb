Imports System.Configuration

''' <summary>
''' Checks an e-mail address with a RegexStringValidator; IsValid holds the result of the last Validate.
''' </summary>
Public Class UsingRegexStringValidator
    Private ReadOnly validator As New RegexStringValidator("^[A-Za-z0-9._%+\-]+@[A-Za-z0-9\-]+(\.[A-Za-z0-9\-]+)*\.[A-Za-z]{2,}$")

    Public Property IsValid As Boolean

    Public Sub Validate(value As String)
        Try
            validator.Validate(value)
            IsValid = True
        Catch ex As ArgumentException
            IsValid = False
        End Try
    End Sub
End Class
