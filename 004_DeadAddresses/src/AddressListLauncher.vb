' Adds a DeadAddresses entry under the host's first menu and, on click, opens the address list
' modally for administrators only.
Imports RSObjectModel

Public Class AddressListLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(0)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("DeadAddresses", "Test1", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Handle menu item clicks
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        ' Clicks on entries with any other name are ignored.
        If item.Name = "DeadAddresses" Then
            If Not RSObjectModel.Application.Settings.IsAdministrator Then
                MessageBox.Show("You must have Administrator permission to use this utility")
                Return
            End If
            Dim p As New AddressList()
            p.ShowDialog()
            ' ShowDialog blocks until the form closes, so disposing here is after use.
            p.Dispose()
        End If
    End Sub
End Class
