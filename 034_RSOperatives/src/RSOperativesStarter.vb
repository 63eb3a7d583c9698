' Adds an RSOperatives entry to the host's main menu and opens the RSOperatives screen when that
' entry is clicked. The constructor registers the item and the click handler, and Startup then
' focuses an existing tab or creates a new document.
Imports RSFunctions

Public Class RSOperativesStarter
    Public Sub New()
        Dim mMenu As RSObjectModel.Menu
        Dim siItem As RSObjectModel.MainMenuItem

        mMenu = RSObjectModel.Application.Menus(0)
        siItem = New RSObjectModel.MainMenuItem("RSOperatives", "RSOperatives", mMenu.Tag, Me)
        RSObjectModel.Application.MainMenuItems.Add(siItem)
        ' The handler is attached to the shared menu-item collection, so it runs for clicks on any
        ' item and must check the name.
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(ByVal item As RSObjectModel.MainMenuItem, ByVal source As Object)
        Dim TabToRet As RSObjectModel.Tab
        Dim NewDoc As RSObjectModel.Document
        If item.Name = "RSOperatives" Then
            'just check we dont already have an RSOperatives Tab open
            For Each TabToRet In RSObjectModel.Application.Tabs
                If TabToRet.Name = "RSOperatives" Then
                    TabToRet.Show()
                    Exit Sub
                End If
            Next
            NewDoc = RSObjectModel.Application.Documents.New("RS Operatives V4.1", "RSOperatives", "")
            NewDoc.InspectorType = Nothing
            NewDoc.DataObject = Nothing
            ' The new document has no data object; this inspector supplies the screen.
            NewDoc.Inspector = New RSOperatives.RSOpsMain
            RSObjectModel.Application.Documents.Add(NewDoc)
        End If

    End Sub

End Class
