' Registers a SalesSupport main-menu item when constructed. On a click it either shows the
' existing SalesSupport tab or creates a new document whose inspector is a Form1 and adds it to
' the application.
Imports RSFunctions2
Imports RSProps2
Imports RSObjectModel
Public Class SalesSupportPlugin
  Sub New()
    Dim m As RSObjectModel.Menu
    m = RSObjectModel.Application.Menus.Item(0)
    RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("SalesSupport", "SalesSupport", m.Tag, Me))
    ' The handler is attached to the whole menu-item collection's OnClick, so Startup checks the
    ' item name.
    AddHandler RSObjectModel.Application.MainMenuItems.OnClick, New MainMenuItemClickHandler(AddressOf Startup)
  End Sub

  Private Sub Startup(ByVal item As MainMenuItem, ByVal source As Object)
    Dim t As Tab
    Dim doc As Document
    If item.Name = "SalesSupport" Then
      ' Reusing an open tab avoids creating a second SalesSupport document.
      For Each t In RSObjectModel.Application.Tabs
        If t.Name = "SalesSupport" Then
          t.Show()
          Exit Sub
        End If
      Next
      doc = RSObjectModel.Application.Documents.New("SalesSupport V8.0", "SalesSupport", "")
      doc.InspectorType = Nothing
      doc.DataObject = RSObjectModel.Application.Factory.GetDataObject
      doc.Inspector = New Form1
      RSObjectModel.Application.Documents.Add(doc)
    End If
  End Sub

End Class
