Imports RSObjectModel

''' <summary>
''' The start class the host constructs: an Administration menu item that opens Form1 as the
''' Inspector of a host document tab.
''' </summary>
Public Class GDPRManagerLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("GDPRManager", "GDPR Manager", RSObjectModel.Application.Menus(3).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "GDPRManager" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("GDPR Manager", "GDPRManager", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
