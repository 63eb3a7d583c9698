' Builds the gross-profit window and wires its parts to one TSGPControl. On load it creates the
' controller, two bar charts and three data panels, and hands each to the controller. It then lays
' them out as an upper chart area and a lower tabbed area, sets the start date to today, and asks
' the controller to show the chart. It follows the application's UI style through a shared event,
' and CloseForm detaches that handler.
Imports Crownwood.DotNetMagic.Controls
Public Class TSGPForm
#Region "VARIABLES"
    Private ChartPanel1 As BarCharts
    Private ChartPanel2 As BarCharts
    Private DataPanel1 As DataPanel
    Private DataPanel2 As DataPanel
    Private DataPanel3 As DataPanel
    Private Controller As TSGPControl
    Private leaf1 As Crownwood.DotNetMagic.Controls.TabGroupLeaf
    Private leaf2 As Crownwood.DotNetMagic.Controls.TabGroupLeaf
    Private leaf3 As Crownwood.DotNetMagic.Controls.TabGroupLeaf
    Private seq2 As Crownwood.DotNetMagic.Controls.TabGroupSequence
    Private WithEvents TabControl1 As Crownwood.DotNetMagic.Controls.TabControl
    Private WithEvents TabControl2 As Crownwood.DotNetMagic.Controls.TabControl

#End Region

#Region "EVENT HANDLERS"
    ''' <summary>
    ''' Order matters here: the controller must exist before the charts, because each BarCharts
    ''' constructor receives it, and every panel must exist before FormLayout places them on tab
    ''' pages.
    ''' </summary>
    Private Sub TSGPForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Style(RSObjectModel.Application.UIStyle)
        AddHandler RSObjectModel.Application.OnSetStyle, AddressOf OnUIStyleSelected
        Me.Controller = New TSGPControl

        ' The second argument sets the chart's index, 0 for the upper chart and 1 for the lower
        ' one, which matches the controller's default ActiveChart of 0.
        ChartPanel1 = New BarCharts(Me.Controller, 0)
        Me.Controller.UpperChart = ChartPanel1
        ChartPanel1.Title = "Gross Profit Margin by Consultant - Payroll Status Adjusted"
        ChartPanel1.CurrencySymbol = "£"
        ChartPanel2 = New BarCharts(Me.Controller, 1)
        ChartPanel2.Title = "Number of Work Days"
        Me.Controller.LowerChart = ChartPanel2
        DataPanel1 = New DataPanel(0)
        Me.Controller.ActiveChartObject = ChartPanel1
        Me.Controller.DataPanel = DataPanel1
        DataPanel2 = New DataPanel(1)

        Me.Controller.GPListPanel = DataPanel2
        DataPanel3 = New DataPanel(2)

        Me.Controller.DaysListPanel = DataPanel3
        FormLayout()
        ' Set before DisplayChart so ShowChart handlers get today instead of Date.MinValue.
        Me.Controller.PeriodStarting = Date.Today
        Me.Controller.DisplayChart()

    End Sub


    ''' <summary>
    ''' Any tab change raises ShowChart again, so the charts are redrawn for the page now shown.
    ''' </summary>
    Private Sub TabbedGroups1_PageChanged(tg As TabbedGroups, tp As TabPage) Handles TabbedGroups1.PageChanged
        Me.Controller.DisplayChart()

    End Sub


#End Region

#Region "METHODS"

    Private Sub FormLayout()
        TabbedGroups1.RootSequence.Clear()
        TabbedGroups1.RootDirection = Crownwood.DotNetMagic.Common.LayoutDirection.Vertical
        seq2 = TabbedGroups1.RootSequence.AddNewSequence()
        leaf1 = TabbedGroups1.RootSequence(0)
        TabControl1 = leaf1.TabControl
        ' The upper leaf always hides its tab strip, so the main chart shows without a tab header.
        TabControl1.HideTabsMode = HideTabsModes.HideAlways
        leaf2 = seq2.AddNewLeaf
        TabControl2 = leaf2.TabControl
        Dim page1 As TabPage = New TabPage("Chart", ChartPanel1)
        page1.BackColor = Color.White
        leaf1.TabPages.Add(page1)

        ' Each chart is sized from its page after the page has been added to its leaf.
        ChartPanel1.SetSize(New SizeF(page1.Width, page1.Height))
        Dim page2 As TabPage = New TabPage("Worked Days", ChartPanel2)
        leaf2.TabPages.Add(page2)
        ChartPanel2.SetSize(New SizeF(page2.Width, page2.Height))
        Dim page3 As TabPage = New TabPage("Data", DataPanel1)
        leaf2.TabPages.Add(page3)
        Dim page4 As TabPage = New TabPage("GP List", DataPanel2)
        leaf2.TabPages.Add(page4)
        Dim page5 As TabPage = New TabPage("Days List", DataPanel3)
        leaf2.TabPages.Add(page5)
    End Sub

    Public ReadOnly Property ChartControl() As TSGPControl
        Get
            Return Me.Controller
        End Get
    End Property
    Private Sub OnUIStyleSelected(source As Object, e As RSObjectModel.StringArgs)
        Style(e.Data)
    End Sub
    Private Sub Style(Style As String)
        ' The comparison is case-sensitive, so only a style name that starts with an upper-case
        ' "O" gets IDE2005, and every other name gets Office2007Blue.
        If Style.StartsWith("O") Then
            TabbedGroups1.Style = Crownwood.DotNetMagic.Common.VisualStyle.IDE2005
        Else
            TabbedGroups1.Style = Crownwood.DotNetMagic.Common.VisualStyle.Office2007Blue
        End If
    End Sub
    ''' <summary>
    ''' The handler was attached to an application-wide event on load, so it keeps a reference to
    ''' this form until CloseForm removes it.
    ''' </summary>
    Public Sub CloseForm()
        RemoveHandler RSObjectModel.Application.OnSetStyle, AddressOf OnUIStyleSelected
    End Sub
#End Region
End Class
