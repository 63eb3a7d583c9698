Imports RSObjectModel

''' <summary>
''' Puts a "Compliance Summary" entry under the host menu at index 2; choosing it opens Form1 inside
''' a new host document, not a dialog.
''' </summary>
Public Class ComplianceSummaryLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("ComplianceSummary", "Compliance Summary", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Only "ComplianceSummary" acts: each click builds a new document, whose tab title differs
    ''' from the menu text, sets Form1 as its Inspector and adds it for the host to show.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "ComplianceSummary" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Compliance V4.0", "ComplianceSummary", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
