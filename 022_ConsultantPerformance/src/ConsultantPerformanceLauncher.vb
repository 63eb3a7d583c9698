Imports RSObjectModel

''' <summary>
''' The start class the host constructs: a Reports menu item that opens Form1 as a dialog.
''' </summary>
Public Class ConsultantPerformanceLauncher
    Public Sub New()
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("ConsultantPerformance", "Consultant Performance", RSObjectModel.Application.Menus(2).Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "ConsultantPerformance" Then
            Using f As New Form1
                f.ShowDialog()
            End Using
        End If
    End Sub
End Class
