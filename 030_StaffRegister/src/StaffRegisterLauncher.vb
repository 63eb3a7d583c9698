Imports RSObjectModel

''' <summary>
''' Start class: adds "StaffRegister" to the host's Entry menu and opens the DayView dialog.
''' </summary>
Public Class StaffRegisterLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("StaffRegister", "Staff Register", RSObjectModel.Application.Menus(0).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "StaffRegister" Then
            Dim p As New DayView()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
