''' <summary>
''' Holds the shared selection state (chart index and type, period dates, selected user, log filter,
''' checkbox flags, data objects) and relays caller actions to subscribers as events. Each action
''' method either just raises its event or first stores the argument in the matching property and
''' then raises it, so handlers that read the properties see the new value. The log filter keeps one
''' index into three parallel arrays, with -1 meaning every type. The DataSet is created once in the
''' constructor and shared through a read-only property.
''' </summary>
Public Class ObjectModel

    ''' <summary>
    ''' Assigned only in the constructor, so every reader of Dataset gets the same instance for this
    ''' object's lifetime.
    ''' </summary>
    Private dsData As DataSet
    Private chartSelected As Integer = 0            'Index of the current chart selected
    Private chartType As Integer = 0                'The type of chart currently selected
    Private barsInChart As Integer
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue, which is what PeriodStarting returns until
    ''' StartDate or the property setter runs.
    ''' </summary>
    Private periodStarts As Date = Nothing   'The start of the two dates selected
    Private periodEnds As Date
    Private currentUser As String = ""              'The username selected
    Private userHashTable As Dictionary(Of String, String)
    Private activeChartRef As ChartPanel
    Private monthlyChart As Boolean = True
    Private allUsers As Boolean = False

    ' Data Objects
    Private Data1 As GetData
    Private logs1 As LogData

    ' Logs Filter private variables
    Private logIndexValue As Integer = -1

    ' List of log types
    Private logTypesList() As Integer = {1, 2, 13, 14}
    ''' <summary>
    ''' These arrays line up by position with logTypesList: index 1 gives type 2, text "Phone Calls"
    ''' and label "Tels".
    ''' </summary>
    Private logTypes() As String = {"Log Notes", "Phone Calls", "Meetings", "Sales Calls"}
    Private logLabels() As String = {"Notes", "Tels", "Meets", "Sales"}

    ''' <summary>
    ''' These flags are plain storage behind the *Checked properties; setting them raises no event.
    ''' </summary>
    Private clientsButton As Boolean = False
    Private candidatesButton As Boolean = False
    Private cvsSentButton As Boolean = False
    Private interviewsButton As Boolean = False
    Private vacanciesButton As Boolean = False
    Private logsButton As Boolean = False


    Public Sub New()
        dsData = New DataSet()
    End Sub

#Region "Logs Filter Objects"

#Region "Get / Set Properties"

    ''' <summary>
    ''' The setter takes any integer without checking it. A value other than -1 and outside 0 to 3
    ''' only fails later, with an IndexOutOfRangeException, when LogType, LogText or LogLabel is
    ''' read.
    ''' </summary>
    Public Property LogIndex() As Integer
        Get
            Return Me.logIndexValue
        End Get
        Set(ByVal Value As Integer)
            Me.logIndexValue = Value
        End Set
    End Property

    ' Log Type property
    Public ReadOnly Property LogType() As Integer
        Get
            ' For example, a LogIndex of 2 gives 13 here, "Meetings" from LogText and "Meets" from
            ' LogLabel.
            If Me.logIndexValue = -1 Then
                Return -1
            Else
                Return Me.logTypesList(logIndexValue)
            End If
        End Get
    End Property

    Public ReadOnly Property LogText() As String
        Get
            If Me.logIndexValue = -1 Then
                Return "All Log Types"
            Else
                Return Me.logTypes(logIndexValue)
            End If
        End Get
    End Property

    ''' <summary>
    ''' This overload looks up any index passed in and ignores the stored selection, with the same
    ''' -1 rule.
    ''' </summary>
    Public ReadOnly Property LogText(ByVal index As Integer) As String
        Get
            If index = -1 Then
                Return "All Log Types"
            Else
                Return Me.logTypes(index)
            End If
        End Get
    End Property

    Public ReadOnly Property LogLabel() As String
        Get
            If Me.LogIndex = -1 Then
                Return "All"
            Else
                ' VB names are case-insensitive, so logIndex here is the LogIndex property, which
                ' returns logIndexValue.
                Return Me.logLabels(logIndex)
            End If
        End Get

    End Property

    ''' <summary>
    ''' This overload ignores the stored selection: -1 gives "All", and 0 to 3 give "Notes", "Tels",
    ''' "Meets" or "Sales".
    ''' </summary>
    Public ReadOnly Property LogLabel(ByVal index As Integer) As String
        Get
            If index = -1 Then
                Return "All"
            Else
                Return Me.logLabels(index)
            End If
        End Get
    End Property

    Public Property LogData1() As LogData
        Get
            Return Me.logs1
        End Get
        Set(ByVal Value As LogData)
            Me.logs1 = Value
        End Set
    End Property

#End Region

#End Region

    ' Data functions Property
    Public Property Data() As GetData
        Get
            Return Me.Data1
        End Get
        Set(ByVal Value As GetData)
            Me.Data1 = Value
        End Set
    End Property

    Public Property LogsChecked() As Boolean
        Get
            Return logsButton
        End Get
        Set(ByVal Value As Boolean)
            logsButton = Value
        End Set
    End Property

    Public Property ClientsChecked() As Boolean
        Get
            Return clientsButton
        End Get
        Set(ByVal Value As Boolean)
            clientsButton = Value
        End Set
    End Property

    Public Property CandidatesChecked() As Boolean
        Get
            Return candidatesButton
        End Get
        Set(ByVal Value As Boolean)
            candidatesButton = Value
        End Set
    End Property

    Public Property CVsSentChecked() As Boolean
        Get
            Return cvsSentButton
        End Get
        Set(ByVal Value As Boolean)
            cvsSentButton = Value
        End Set
    End Property
    Public Property InterviewsChecked() As Boolean
        Get
            Return interviewsButton
        End Get
        Set(ByVal Value As Boolean)
            interviewsButton = Value
        End Set
    End Property
    Public Property VacanciesChecked() As Boolean
        Get
            Return vacanciesButton
        End Get
        Set(ByVal Value As Boolean)
            vacanciesButton = Value
        End Set
    End Property
    Public Property AllConsultants() As Boolean
        Get
            Return allUsers
        End Get
        Set(ByVal Value As Boolean)
            allUsers = Value
        End Set
    End Property
    Public Property ActiveChartObject() As ChartPanel
        Get
            Return activeChartRef
        End Get
        Set(ByVal Value As ChartPanel)
            activeChartRef = Value
        End Set
    End Property

    ''' <summary>
    ''' The dictionary is stored by reference, so changes the caller makes after setting it are
    ''' visible through this property.
    ''' </summary>
    Public Property UserTable() As Dictionary(Of String, String)
        Get
            Return userHashTable
        End Get
        Set(ByVal Value As Dictionary(Of String, String))
            userHashTable = Value
        End Set
    End Property

    Public Property ChartTypeProperty() As Integer
        Get
            Return chartType
        End Get
        Set(ByVal Value As Integer)
            chartType = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, but callers can still add or change tables and rows in the returned
    ''' DataSet.
    ''' </summary>
    Public ReadOnly Property Dataset() As DataSet
        Get
            Return dsData
        End Get
    End Property
    Public Property ActiveChart() As Integer
        Get
            Return chartSelected
        End Get
        Set(ByVal Value As Integer)
            chartSelected = Value
        End Set
    End Property
    Public Property PeriodStarting() As Date
        Get
            Return periodStarts
        End Get
        Set(ByVal Value As Date)
            periodStarts = Value
        End Set
    End Property
    Public Property PeriodEnd() As Date
        Get
            Return periodEnds
        End Get
        Set(ByVal Value As Date)
            periodEnds = Value
        End Set
    End Property

    Public Property SelectedUser() As String
        Get
            Return currentUser
        End Get
        Set(ByVal Value As String)
            currentUser = Value
        End Set
    End Property

    Public Property Monthly() As Boolean
        Get
            Return monthlyChart
        End Get
        Set(ByVal Value As Boolean)
            monthlyChart = Value
        End Set
    End Property

#Region "Chart Events"

    Public Event ChartClients()
    Public Event ChartCandidates()
    Public Event ChartCVsSent()
    Public Event ChartInterviews()
    Public Event ChartVacancies()

#End Region

    Public Event DoPrint()
    Public Event ConsultantSelected(ByVal user As String)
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

    ''' <summary>
    ''' This method and the other raise-only methods below store nothing. Subscribers must read
    ''' whatever state they need from the properties.
    ''' </summary>
    Public Sub DisplayChart()
        RaiseEvent ShowChart()
    End Sub

    Public Sub CreateData()
        RaiseEvent CreateChartData()
    End Sub

    Public Sub Print()
        RaiseEvent DoPrint()
    End Sub

    ''' <summary>
    ''' SelectedUser is set before the event is raised, so a ConsultantSelected handler reading
    ''' SelectedUser sees the same name as its argument.
    ''' </summary>
    Public Sub UserSelected(ByVal user As String)
        Me.SelectedUser = user
        RaiseEvent ConsultantSelected(user)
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

    ''' <summary>
    ''' ActiveChart is updated first so ChartSelect handlers can read it.
    ''' </summary>
    Public Sub SelectChart(ByVal chartNo As Integer)
        ActiveChart = chartNo
        RaiseEvent ChartSelect(chartNo)
    End Sub

    Public Sub SelectChartType(ByVal chart As Integer)
        ' This is an assignment to ChartTypeProperty, made before ChartTypeSelected is raised so
        ' handlers see the new type.
        ChartTypeProperty() = chart
        RaiseEvent ChartTypeSelected(chart)
    End Sub

    ''' <summary>
    ''' The date is stored in PeriodStarting before StartingDate is raised. PeriodEnd is not touched
    ''' here.
    ''' </summary>
    Public Sub StartDate(ByVal start As Date)
        PeriodStarting = start      'SHOULD NEVER BE CACULALTED FROM HERE
        RaiseEvent StartingDate(start)
    End Sub

    ''' <summary>
    ''' Id and table are passed to ChartData handlers unchanged, and nothing is stored.
    ''' </summary>
    Public Sub ShowData(ByVal Id As String, ByVal table As String)
        RaiseEvent ChartData(Id, table)
    End Sub

    Public Sub ClearChart()
        RaiseEvent ClearChartsEvent()
    End Sub

    ''' <summary>
    ''' Unlike StartDate, this does not store the date, so handlers get it only through the event
    ''' argument.
    ''' </summary>
    Public Sub DateSelected(ByVal dt As Date)
        RaiseEvent DateFromCalendar(dt)
    End Sub

End Class
