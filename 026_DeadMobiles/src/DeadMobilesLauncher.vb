Imports RSObjectModel

Public Class DeadMobilesLauncher
    Public Sub New()
        ' Menus(3) is also the menu GDPRManagerLauncher uses, not the Menus(2) that the report
        ' launchers use.
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(3)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("DeadMobiles", "DeadMobiles", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        ' Every main menu click reaches this handler; the test matches the Name given to
        ' MainMenuItem above.
        If item.Name = "DeadMobiles" Then
            Dim p As New Form1()
            p.ShowDialog()
            ' A modal form stays undisposed after closing, hence the explicit Dispose.
            p.Dispose()
        End If
    End Sub
End Class
