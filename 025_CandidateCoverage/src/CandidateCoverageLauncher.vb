Imports RSObjectModel

''' <summary>
''' Start class: adds "CandidateCoverage" to the host's Reports menu and opens Form1 as the Inspector of a
''' document tab.
''' </summary>
Public Class CandidateCoverageLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("CandidateCoverage", "Candidate Coverage", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "CandidateCoverage" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Candidate Coverage", "CandidateCoverage", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
