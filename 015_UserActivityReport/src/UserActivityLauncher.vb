Imports RSObjectModel

''' <summary>
''' Puts a "User Activity Report" entry under the host menu at index 2 and shows UserActivityForm as
''' a modal dialog when chosen.
''' </summary>
Public Class UserActivityLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("UserActivityReport", "User Activity Report", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler; only "UserActivityReport" opens the form,
    ''' disposed after the dialog closes.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "UserActivityReport" Then
            Dim p As New UserActivityForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
