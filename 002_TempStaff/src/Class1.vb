' Adds a "Temp Staff" item to the main menu and opens a single Temp Staff document when it is
' clicked. The constructor registers the item and hooks Startup to the shared click event. Startup
' then brings forward an existing "Temp Staff" tab, or builds a new document with a TempsMain
' inspector and adds it.
Option Explicit On

Imports RSObjectModel
Public Class Class1
    Sub New()
        Dim Menu As RSObjectModel.Menu = RSObjectModel.Application.Menus(0)   '0 is Entry, 1 is Exit, 2 is Reports, 3 is Administration
        RSObjectModel.Application.MainMenuItems.Add(New RSObjectModel.MainMenuItem("Temp Staff", "Test", Menu.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(ByVal item As RSObjectModel.MainMenuItem, ByVal source As Object)
        Dim doc As RSObjectModel.Document
        ' The click event is shared by every main menu item, so only clicks on this item's name
        ' are handled.
        If item.Name = "Temp Staff" Then
            ' A tab already named "Temp Staff" is reused, which keeps at most one of these
            ' documents open through this path.
            For Each t As Tab In RSObjectModel.Application.Tabs
                If t.Name = "Temp Staff" Then
                    t.Show()
                    Exit Sub
                End If
            Next
            ' The document's properties are set before it is added to the collection, so it is
            ' complete when added.
            doc = RSObjectModel.Application.Documents.New("Temp Staff", "TempStaff", "")
            doc.InspectorType = Nothing
            doc.DataObject = RSObjectModel.Application.Factory.GetDataObject
            doc.Inspector = New TempStaff.TempsMain
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
