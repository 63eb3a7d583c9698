Imports RSObjectModel

''' <summary>
''' Start class: adds "VacancyWorkFlow" to the host's Reports menu and opens Form1 as the Inspector of a
''' document tab.
''' </summary>
Public Class VacancyWorkFlowLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("VacancyWorkFlow", "Vacancy Work Flow", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "VacancyWorkFlow" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("Vacancy Work Flow", "VacancyWorkFlow", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
