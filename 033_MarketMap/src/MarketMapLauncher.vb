Imports RSObjectModel

''' <summary>
''' Start class: adds "MarketMap" to the host's Entry menu and opens Form1 as the Inspector of a
''' document tab.
''' </summary>
Public Class MarketMapLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("MarketMap", "Market Map", RSObjectModel.Application.Menus(0).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "MarketMap" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Market Map", "MarketMap", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
