Imports RSObjectModel

''' <summary>
''' The start class the host constructs: a Reports menu item that opens Form1 as the Inspector of a
''' host document tab.
''' </summary>
Public Class RSReports2Launcher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("RSReports2", "RS Reports 2", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "RSReports2" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("RSReports2", "RSReports2", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
