Imports RSObjectModel

''' <summary>
''' Puts a "Pipeline" entry under the host menu at index 2 and shows PipelineForm as a modal dialog
''' when it is chosen.
''' </summary>
Public Class PipelineLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("Pipeline", "Pipeline", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler; only "Pipeline" opens the form, disposed once
    ''' the dialog closes.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "Pipeline" Then
            Dim p As New PipelineForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
