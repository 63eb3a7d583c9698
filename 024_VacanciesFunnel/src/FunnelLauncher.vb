Imports RSObjectModel

''' <summary>
''' Menus(2).Tag places the item in that host menu, and the launcher passes itself as the item's
''' owner.
''' </summary>
Public Class FunnelLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("VacanciesFunnel", "Vacancies Funnel", m.Tag, Me))
        ' OnClick is one event for every main menu item, so Startup acts only when the clicked
        ' item's Name matches.
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "VacanciesFunnel" Then
            Dim p As New FunnelForm()
            p.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so each click builds a
            ' new FunnelForm and disposes it once the dialog returns.
            p.Dispose()
        End If
    End Sub
End Class
