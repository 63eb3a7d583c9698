Imports RSObjectModel

''' <summary>
''' Puts a "Role Tracker" entry under the host menu at index 2 and shows WeekViewForm as a modal
''' dialog when it is chosen.
''' </summary>
Public Class RoleTrackerLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("RoleTracker", "Role Tracker", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler; only "RoleTracker" opens the form, which is
    ''' disposed after ShowDialog returns.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "RoleTracker" Then
            Dim p As New WeekViewForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
