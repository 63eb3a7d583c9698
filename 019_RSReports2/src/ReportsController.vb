''' <summary>
''' Holds the report settings that a screen shares: the date range, the active report, the selected
''' team and office, and flags for teams, offices and staff days. It also passes user commands on as
''' events. StartDate and EndDate raise ReportDateChanged on every assignment, so changing both
''' fires it twice. The four command subs do no work themselves. They only raise events, so showing
''' details, exporting spreadsheets and choosing columns are left to whatever handles those events.
''' </summary>
Public Class ReportsController
    Private startReport As DateTime
    Private endReport As DateTime
    Private currentReport As String = ""
    Private team As String = ""
    ''' <summary>
    ''' Starts True, so HasTeams reports teams until a caller clears it, while staffDays starts
    ''' False and _SelectedOffice stays Nothing until set.
    ''' </summary>
    Private teamsInDB As Boolean = True
    Private staffDays As Boolean = False

    Public Property HasOffices() As Boolean
        Get
            Return _HasOffices
        End Get
        Set(ByVal value As Boolean)
            _HasOffices = value
        End Set
    End Property
    Dim _HasOffices As Boolean

    Public Property SelectedOffice() As String
        Get
            Return _SelectedOffice
        End Get
        Set(ByVal value As String)
            _SelectedOffice = value
        End Set
    End Property
    Dim _SelectedOffice As String

    Public Property HasStaffDays() As Boolean
        Get
            Return staffDays
        End Get
        Set(ByVal value As Boolean)
            staffDays = value
        End Set
    End Property

    Public Property HasTeams() As Boolean
        Get
            Return teamsInDB
        End Get
        Set(ByVal value As Boolean)
            teamsInDB = value
        End Set
    End Property

    Public Event ReportDateChanged()
    Public Property StartDate() As DateTime
        Get
            Return startReport
        End Get
        Set(ByVal value As System.DateTime)
            ' The field is stored before the event is raised, so a handler that reads StartDate
            ' sees the new value; the event fires even when the value is unchanged.
            startReport = value
            RaiseEvent ReportDateChanged()
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return endReport
        End Get
        Set(ByVal value As System.DateTime)
            endReport = value
            RaiseEvent ReportDateChanged()
        End Set
    End Property

    Public Property ActiveReport() As String
        Get
            Return currentReport
        End Get
        Set(ByVal value As String)
            currentReport = value
        End Set
    End Property

    Public Property SelectedTeam() As String
        Get
            Return team
        End Get
        Set(ByVal value As String)
            team = value
        End Set
    End Property

    Public Event ShowDetails()
    Public Sub ShowItemDetails()
        RaiseEvent ShowDetails()
    End Sub

    Public Event KPIToExcel()
    Public Sub KPISpreadSheet()
        RaiseEvent KPIToExcel()
    End Sub

    Public Event EnergizeReportToExcel()
    Public Sub EnergizeSpreadSheet()
        RaiseEvent EnergizeReportToExcel()
    End Sub

    Public Event SelectColumns()
    Public Sub ShowColumnSelector()
        RaiseEvent SelectColumns()
    End Sub

End Class
