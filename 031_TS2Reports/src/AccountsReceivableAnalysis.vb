''' <summary>
''' Holds report data with no behaviour of its own: BookingObj carries one booking's people,
''' placement, dates, rates, hours, margins and the weekdays it covers, while PerformanceObj carries
''' one consultant's totals, counts and averages. Neither class computes or checks anything, so
''' whoever fills them must keep the figures consistent.
''' </summary>
Public Class BookingObj
    Public Property ContractId As String
    Public Property Consultant As String
    Public Property CandidateOwner As String
    Public Property Team As String
    Public Property Operative As String
    Public Property Role As String
    Public Property Company As String
    Public Property Sector As String
    ''' <summary>
    ''' Date is a value type, so any of these four dates left unset reads as Date.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property Extended As Date
    Public Property RegDate As Date
    Public Property ChargeRate As Decimal
    Public Property PayRate As Decimal
    Public Property PayPlan As Integer
    Public Property Shift As String
    Public Property WorkHours As String
    Public Property ForecastHours As Decimal
    Public Property Margin As Decimal
    Public Property TrueMargin As Decimal
    Public Property Days As Decimal
    Public Property TotalDays As Decimal
    ''' <summary>
    ''' There is one flag per weekday, and each is False until set.
    ''' </summary>
    Public Property Mon As Boolean
    Public Property Tue As Boolean
    Public Property Wed As Boolean
    Public Property Thu As Boolean
    Public Property Fri As Boolean
    Public Property Sat As Boolean
    Public Property Sun As Boolean
End Class
''' <summary>
''' Every Decimal here starts at zero, even those without an explicit initialiser, so an unset total
''' counts as zero in any sum.
''' </summary>
Public Class PerformanceObj
    Public Property Consultant As String
    Public Property Team As String
    Public Property Days As Decimal = 0
    Public Property Primary As Decimal
    Public Property Secondary As Decimal
    Public Property SEN As Decimal
    Public Property Other As Decimal
    Public Property Daily As Decimal = 0
    Public Property Cover As Decimal = 0
    Public Property AMPM As Decimal = 0
    Public Property Paid As Decimal = 0
    Public Property Free As Decimal = 0
    Public Property PermEquiv As Decimal = 0
    Public Property Margin As Decimal = 0
    Public Property MarginAverage As Decimal = 0
    Public Property TrueMargin As Decimal = 0
    Public Property TrueMarginAverage As Decimal = 0
    Public Property TotalMargins As Decimal = 0
    Public Property TotalTrueMargins As Decimal = 0
    Public Property RecordsCount As Integer = 0
    Public Property MADays As Decimal = 0
End Class
