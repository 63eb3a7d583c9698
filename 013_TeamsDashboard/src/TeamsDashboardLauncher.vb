Imports RSObjectModel

''' <summary>
''' Puts a "Teams Dashboard" entry under the host menu at index 2 and shows TeamsForm as a modal
''' dialog when it is chosen.
''' </summary>
Public Class TeamsDashboardLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("TeamsDashboard", "Teams Dashboard", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler; only "TeamsDashboard" opens the form, disposed
    ''' after the dialog closes.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "TeamsDashboard" Then
            Dim p As New TeamsForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
