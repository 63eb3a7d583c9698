Imports RSObjectModel

''' <summary>
''' Start class: adds "TS2DailySummary" to the host's Reports menu and opens Form1 as the Inspector of a
''' document tab.
''' </summary>
Public Class TS2DailySummaryLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("TS2DailySummary", "TS2 Daily Summary", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "TS2DailySummary" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("TS2 Daily Summary", "TS2DailySummary", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
