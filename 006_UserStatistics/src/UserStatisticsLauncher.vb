Imports RSObjectModel

''' <summary>
''' Puts a "User Statistics" entry under the host menu at index 2 and shows UserStatisticsForm as a
''' modal dialog each time it is chosen.
''' </summary>
Public Class UserStatisticsLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("UserStatistics", "User Statistics", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler, so only this entry's name opens the form, which
    ''' is disposed once the dialog closes.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "UserStatistics" Then
            Dim p As New UserStatisticsForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
