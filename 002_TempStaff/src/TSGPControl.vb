''' <summary>
''' Acts as a hub between the TempStaff gross-profit form, its two bar charts and its three data
''' panels. It holds references to the charts and panels, the reporting period, the active chart and
''' display flags, so any holder of the controller can reach them. Each public method does nothing
''' but raise one matching event, and the objects that subscribe do the work. The upper chart starts
''' as the active chart object when the form sets it, and PeriodStarting should be set before
''' DisplayChart so handlers see a real date.
''' </summary>
Public Class TSGPControl
#Region "EVENTS"
    Public Event ShowCalendar()
    Public Event ScrollLeft()
    Public Event ScrollRight()
    Public Event ChartSelect(ByVal chartNo As Integer)
    Public Event ChartTypeSelected(ByVal chartType As Integer)
    Public Event StartingDate(ByVal start As Date)
    Public Event ShowChart()
    Public Event ChartData(ByVal Id As String, ByVal table As String)
    Public Event ClearChartsEvent()
    Public Event CreateChartData()
    Public Event DateFromCalendar(ByVal dt As Date)
    Public Event BarsOnChart(ByVal count As Integer)


#End Region

#Region "VARIABLES"
    Private Chart1 As BarCharts
    Private Chart2 As BarCharts
    ''' <summary>
    ''' Stays at Date.MinValue until a caller sets PeriodStarting; the form sets it to today before
    ''' its first DisplayChart call.
    ''' </summary>
    Private periodStarts As Date = Date.MinValue
    Private periodEnds As Date
    ''' <summary>
    ''' Defaults to True, so Monthly reads True until a caller changes it.
    ''' </summary>
    Private monthlyChart As Boolean = True
    ''' <summary>
    ''' Kept separately from activeChartNo, so setting ActiveChart does not change
    ''' ActiveChartObject, or the reverse; callers must keep the two in step.
    ''' </summary>
    Private activeChartRef As BarCharts
    Private DataPanel1 As DataPanel
    Private DataPanel2 As DataPanel
    Private DataPanel3 As DataPanel
    ''' <summary>
    ''' Zero matches the index the form passes to the upper chart's constructor, while the lower
    ''' chart gets 1.
    ''' </summary>
    Private activeChartNo As Integer = 0
    Private payrollStatus1 As Boolean = False
    Private showForecast1 As Boolean = True

#End Region

#Region "PROPERTIES"

    Property ShowForecast() As Boolean
        Get
            Return showForecast1
        End Get
        Set(ByVal value As Boolean)
            showForecast1 = value
        End Set
    End Property

    Property PayrollStatus() As Boolean
        Get
            Return payrollStatus1
        End Get
        Set(ByVal value As Boolean)
            payrollStatus1 = value
        End Set
    End Property

    Property UpperChart() As BarCharts
        Get
            Return Chart1
        End Get
        Set(ByVal value As BarCharts)
            Chart1 = value
        End Set
    End Property
    Property LowerChart() As BarCharts
        Get
            Return Chart2
        End Get
        Set(ByVal value As BarCharts)
            Chart2 = value
        End Set
    End Property

    Property ActiveChart() As Integer
        Get
            Return activeChartNo
        End Get
        Set(ByVal value As Integer)
            activeChartNo = value
        End Set
    End Property

    Property DataPanel() As DataPanel
        Get
            Return DataPanel1
        End Get
        Set(ByVal value As DataPanel)
            DataPanel1 = value
        End Set
    End Property
    Property GPListPanel() As DataPanel
        Get
            Return DataPanel2
        End Get
        Set(ByVal value As DataPanel)
            DataPanel2 = value
        End Set
    End Property
    Property DaysListPanel() As DataPanel
        Get
            Return DataPanel3
        End Get
        Set(ByVal value As DataPanel)
            DataPanel3 = value
        End Set
    End Property

    Property PeriodStarting() As Date
        Get
            Return periodStarts
        End Get
        Set(ByVal Value As Date)
            periodStarts = Value
        End Set
    End Property

    Property PeriodEnd() As Date
        Get
            Return periodEnds
        End Get
        Set(ByVal Value As Date)
            periodEnds = Value
        End Set
    End Property
    Property Monthly() As Boolean
        Get
            Return monthlyChart
        End Get
        Set(ByVal Value As Boolean)
            monthlyChart = Value
        End Set
    End Property

    Property ActiveChartObject() As BarCharts
        Get
            Return activeChartRef
        End Get
        Set(ByVal value As BarCharts)
            activeChartRef = value
        End Set
    End Property


#End Region

#Region "CONSTRUCTORS"
    ''' <summary>
    ''' In spite of the region name, these methods are relays: each raises one event synchronously
    ''' on the caller's thread, and when no handler is attached the call has no effect.
    ''' </summary>
    Public Sub BarsInChart(ByVal count As Integer)

        RaiseEvent BarsOnChart(count)
    End Sub

    Public Sub DateSelected(ByVal dt As Date)
        RaiseEvent DateFromCalendar(dt)
    End Sub
    Public Sub DisplayChart()
        RaiseEvent ShowChart()
    End Sub
    Public Sub CalendarClicked()
        RaiseEvent ShowCalendar()
    End Sub
    Public Sub ScrollLeftClicked()
        RaiseEvent ScrollLeft()
    End Sub
    Public Sub ScrollRightClicked()
        RaiseEvent ScrollRight()
    End Sub
    Public Sub CreateData()
        RaiseEvent CreateChartData()
    End Sub

    Public Sub ClearChart()
        RaiseEvent ClearChartsEvent()
    End Sub
    ''' <summary>
    ''' A GetGPData is built with this controller, but the local reference is not kept, so the
    ''' controller itself holds nothing that points back to it.
    ''' </summary>
    Public Sub New()
        'create the GP data
        Dim g As New GetGPData(Me)

    End Sub
#End Region
End Class
