Imports RSObjectModel

''' <summary>
''' Start class: adds "SalesCallsSummary" to the host's Reports menu and opens Form1 as the Inspector of a
''' document tab.
''' </summary>
Public Class SalesCallsSummaryLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("SalesCallsSummary", "Sales Calls Summary", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "SalesCallsSummary" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Sales Calls Summary", "SalesCallsSummary", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
