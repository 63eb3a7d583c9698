' Adds an "RSReports" item to the main menu. When it is clicked, the handler brings an existing
' RSReports tab to the front, or otherwise creates a document whose inspector is a new
' ReportForm1.
Imports RSObjectModel
Public Class ReportsMenuHandler

    Sub New()
        Dim Mnu As Menu = Application.Menus.Item(0)
        Application.MainMenuItems.Add(New MainMenuItem("RSReports", "Test", Mnu.Tag, Me))
        AddHandler Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub
    Private Sub Startup(ByVal item As MainMenuItem, ByVal source As Object)
        If item.Name = "RSReports" Then
            Dim Tab As Tab
            ' Reusing a tab with the same name keeps repeated clicks from opening duplicate report
            ' documents.
            For Each Tab In Application.Tabs
                If Tab.Name = "RSReports" Then
                    Tab.Show()
                    Exit Sub
                End If
            Next
            Dim Doc As Document = Application.Documents.New("RSReports", "RSReports", "")
            Doc.InspectorType = Nothing
            Doc.DataObject = Application.Factory.GetDataObject
            Doc.Inspector = New ReportForm1()
            Application.Documents.Add(Doc)

        End If
    End Sub

End Class
