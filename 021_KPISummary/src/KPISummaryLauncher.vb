Imports RSObjectModel

''' <summary>
''' Puts a "KPI Summary" entry under the host menu at index 2 and shows KPISummaryForm as a modal
''' dialog when chosen.
''' </summary>
Public Class KPISummaryLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("KPISummary", "KPI Summary", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Every main menu click reaches this handler; only "KPISummary" opens the form, disposed after
    ''' the dialog closes.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "KPISummary" Then
            Dim p As New KPISummaryForm()
            p.ShowDialog()
            p.Dispose()
        End If
    End Sub
End Class
