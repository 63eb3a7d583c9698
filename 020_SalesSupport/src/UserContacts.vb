''' <summary>
''' One consultant and one contact name: DALDARAComms keeps one per distinct pair it has counted.
''' </summary>
Public Class UserContacts
    Public Property Username As String
    Public Property Name As String
    Public Sub New(username As String, name As String)
        Me.Username = username
        Me.Name = name
    End Sub
End Class
