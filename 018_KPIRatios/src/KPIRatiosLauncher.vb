Imports RSObjectModel

''' <summary>
''' Puts a "KPI Ratios" entry under the host menu at index 2; choosing it opens Form1 inside a new
''' host document rather than a dialog.
''' </summary>
Public Class KPIRatiosLauncher
    Public Sub New()
        Dim m As RSObjectModel.Menu = RSObjectModel.Application.Menus(2)
        RSObjectModel.Application.MainMenuItems.Add(New MainMenuItem("KPIRatios", "KPI Ratios", m.Tag, Me))
        AddHandler RSObjectModel.Application.MainMenuItems.OnClick, AddressOf Startup
    End Sub

    ''' <summary>
    ''' Only "KPIRatios" acts: each click makes a new document with Form1 as its Inspector and adds
    ''' it so the host shows it.
    ''' </summary>
    Private Sub Startup(item As MainMenuItem, source As Object)
        If item.Name = "KPIRatios" Then
            Dim doc As Document = RSObjectModel.Application.Documents.New("KPI Ratios", "KPIRatios", "")
            doc.Inspector = New Form1
            RSObjectModel.Application.Documents.Add(doc)
        End If
    End Sub
End Class
