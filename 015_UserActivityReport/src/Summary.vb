' Holds one user's name and event counters for the summary report. GetSummary.ProcessData creates
' one per active user and increments its counters. GetSummary.ToDataTable reads the properties by
' reflection, and each property becomes a column with the same name and type, so renaming or
' adding a property changes the report's columns. The counters start at zero, the Integer default.
Imports System
Public Class Summary
    Public Sub New()

    End Sub
    Private _Username As String
    Property Username() As String
        Get
            Return _Username
        End Get
        Set(value As String)
            _Username = value
        End Set
    End Property

    Private _LogIns As Integer
    ''' <summary>
    ''' Counts event 1 rows.
    ''' </summary>
    Property LogIns() As Integer
        Get
            Return _LogIns
        End Get
        Set(value As Integer)
            _LogIns = value
        End Set
    End Property
    Private _ClientsOpened As Integer
    ''' <summary>
    ''' Counts event 3 rows with Descriptor 1.
    ''' </summary>
    Property ClientsOpened() As Integer
        Get
            Return _ClientsOpened
        End Get
        Set(value As Integer)
            _ClientsOpened = value
        End Set
    End Property

    Private _CandidatesOpened As Integer
    ''' <summary>
    ''' Counts event 3 rows with Descriptor 2.
    ''' </summary>
    Property CandidatesOpened() As Integer
        Get
            Return _CandidatesOpened
        End Get
        Set(value As Integer)
            _CandidatesOpened = value
        End Set
    End Property

    Private _VacanciesOpened As Integer
    ''' <summary>
    ''' Counts event 7 rows.
    ''' </summary>
    Property VacanciesOpened() As Integer
        Get
            Return _VacanciesOpened
        End Get
        Set(value As Integer)
            _VacanciesOpened = value
        End Set
    End Property

    Private _CompaniesOpened As Integer
    ''' <summary>
    ''' Counts event 5 rows.
    ''' </summary>
    Property CompaniesOpened() As Integer
        Get
            Return _CompaniesOpened
        End Get
        Set(value As Integer)
            _CompaniesOpened = value
        End Set
    End Property

    Private _DBSetupOpens As Integer
    ''' <summary>
    ''' Counts event 9 rows.
    ''' </summary>
    Property DBSetupOpens() As Integer
        Get
            Return _DBSetupOpens
        End Get
        Set(value As Integer)
            _DBSetupOpens = value
        End Set
    End Property

    Private _DBUpdateOpens As Integer
    ''' <summary>
    ''' Counts event 10 rows.
    ''' </summary>
    Property DBUpdateOpens() As Integer
        Get
            Return _DBUpdateOpens
        End Get
        Set(value As Integer)
            _DBUpdateOpens = value
        End Set
    End Property

    Private _ContactPreviews As Integer
    ''' <summary>
    ''' Counts event 11 rows.
    ''' </summary>
    Property ContactPreviews() As Integer
        Get
            Return _ContactPreviews
        End Get
        Set(value As Integer)
            _ContactPreviews = value
        End Set
    End Property
End Class
