Imports RSObjectModel

Public Class ValidateLauncher
    Public Sub New()
        ' Menus(3) is the host menu that the DeadMobiles and GDPR Manager items also join.
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(3)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("ValidateEMailAddresses", "ValidateEMailAddresses", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        ' The shared OnClick event reaches this handler for every main menu item, so the Name test
        ' picks this one.
        If item.Name = "ValidateEMailAddresses" Then
            Dim p As New Validate()
            p.ShowDialog()
            ' ShowDialog leaves the closed form undisposed, so it is disposed here and each click
            ' creates a new Validate.
            p.Dispose()
        End If
    End Sub
End Class
