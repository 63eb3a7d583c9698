Imports RSObjectModel

''' <summary>
''' The start class the host constructs: a Reports menu item that opens Form1 as the Inspector of a
''' host document tab.
''' </summary>
Public Class ActivitySummaryLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("ActivitySummary", "Activity Summary", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "ActivitySummary" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Activity Summary", "ActivitySummary", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
