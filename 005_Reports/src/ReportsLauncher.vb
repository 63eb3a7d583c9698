Imports RSObjectModel

''' <summary>
''' Start class: adds "Logs Analysis V3.2" to the host's Reports menu and opens ReportForm as the Inspector
''' of a document tab (its Load reads the ActiveDocument).
''' </summary>
Public Class ReportsLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("Reports", "Logs Analysis V3.2", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "Reports" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Logs Analysis V3.2", "Reports", "")
            doc.Inspector = New ReportForm
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
