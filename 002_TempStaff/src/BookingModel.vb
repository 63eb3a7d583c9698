Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>
''' One booking (a Contracts2 row). Each property named as a Contracts2 column raises PropertyChanged
''' when set, so ContractModel can write back just the changed columns; Operative, IsNew,
''' TextOperative, Rates and Days are not columns and raise nothing.
''' </summary>
Public Class Contract
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Change raises this on every set, even when the new value equals the old one, and the event's
    ''' PropertyName is the property's own name.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Holds each column property's value under its property name. A property that was never set
    ''' has no key, and its getter then returns "" or the type's default.
    ''' </summary>
    Private ReadOnly values As New Dictionary(Of String, Object)
    ''' <summary>
    ''' The properties from here to Days are plain members kept outside values, so setting them
    ''' raises no PropertyChanged.
    ''' </summary>
    Public Property Operative As String = ""
    Public Property IsNew As Boolean
    Public Property TextOperative As Boolean
    ''' <summary>
    ''' Read-only, so the list object itself is never replaced: callers fill or clear it, and a form
    ''' bound to it must re-read it to show changes.
    ''' </summary>
    Public ReadOnly Property Rates As New List(Of RateInstance)
    Public ReadOnly Property Days As New DayList

    ''' <summary>Starts a new booking: a fresh key, today's dates, open ended, Monday to Friday.</summary>
    Public Sub NewContract()
        ' Each new booking gets its key from the host's key factory, so two blank bookings never
        ' share a ContractId.
        ContractId = RSObjectModel.Application.Factory.GetStringKey
        IsNew = True
        Username = RSObjectModel.Application.LoginName
        RegDate = Date.Today
        StartDate = Date.Today
        ' 2000-01-01 is the marker for an open-ended booking. NewBookingForm compares EndDate with
        ' the same date to tick its Open ended box.
        EndDate = Date.Parse("2000-01-01")
        ' WorkSat and WorkSun stay unset, so they read False through Value(Of Boolean).
        WorkMon = True : WorkTue = True : WorkWed = True : WorkThu = True : WorkFri = True
    End Sub

    ''' <summary>
    ''' CallerMemberName fills in the calling property's name, so ContractId's getter reads
    ''' values("ContractId"). A property name with no stored entry gives "".
    ''' </summary>
    Private Function Text(<CallerMemberName> Optional name As String = Nothing) As String
        Return If(values.ContainsKey(name), CStr(values(name)), "")
    End Function

    ''' <summary>
    ''' When the name has no entry, Nothing becomes the default of T: 0 for Integer, False for
    ''' Boolean, and Date.MinValue for Date. An unset date therefore reads as 01/01/0001, not the
    ''' 2000-01-01 open-end marker.
    ''' </summary>
    Private Function Value(Of T)(<CallerMemberName> Optional name As String = Nothing) As T
        Return If(values.ContainsKey(name), CType(values(name), T), Nothing)
    End Function

    ''' <summary>
    ''' The value is stored before the event is raised, so a handler that reads the property sees
    ''' the new value. Renaming a property renames both its key and the name the event reports.
    ''' </summary>
    Private Sub Change(v As Object, <CallerMemberName> Optional name As String = Nothing)
        values(name) = v
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    ''' <summary>
    ''' Every string property below follows this pattern. The property name is the dictionary key
    ''' and the name reported to PropertyChanged, so it must match its column name.
    ''' </summary>
    Public Property ContractId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property CompanyName As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property CompanyId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property ClientId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    ''' <summary>
    ''' Set by the booking form to the chosen client contact's name, not the candidate's.
    ''' </summary>
    Public Property DisplayName As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property PurchaseRef As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property Location As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property Username As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property Notes As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    ''' <summary>
    ''' Bound to the booking form's Job box, so typing there sets this property on each change.
    ''' </summary>
    Public Property Description As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property ReportTo As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property InvoicesTo As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property SiteName As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property ClientAccount As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property SiteReference As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    ''' <summary>
    ''' Compared with the operative loaded at start when an existing booking is saved, to decide
    ''' whether availability must be updated.
    ''' </summary>
    Public Property OperativeId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property PayRollNo As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property PAYE As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property ContractType As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property NominalCode As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property WorkHours As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property ShiftId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    Public Property UserId As String
        Get
            Return Text()
        End Get
        Set(v As String)
            Change(v)
        End Set
    End Property
    ''' <summary>
    ''' Dates are stored boxed as Date and read back with CType, so a value of any other type placed
    ''' under this key would fail on read.
    ''' </summary>
    Public Property StartDate As Date
        Get
            Return Value(Of Date)()
        End Get
        Set(v As Date)
            Change(v)
        End Set
    End Property
    Public Property EndDate As Date
        Get
            Return Value(Of Date)()
        End Get
        Set(v As Date)
            Change(v)
        End Set
    End Property
    Public Property RegDate As Date
        Get
            Return Value(Of Date)()
        End Get
        Set(v As Date)
            Change(v)
        End Set
    End Property
    Public Property Payplan As Integer
        Get
            Return Value(Of Integer)()
        End Get
        Set(v As Integer)
            Change(v)
        End Set
    End Property
    ''' <summary>
    ''' The seven Work properties are bound by name to the booking form's day check boxes, which are
    ''' named "Work" plus the day. Renaming one breaks that binding.
    ''' </summary>
    Public Property WorkMon As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkTue As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkWed As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkThu As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkFri As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkSat As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
    Public Property WorkSun As Boolean
        Get
            Return Value(Of Boolean)()
        End Get
        Set(v As Boolean)
            Change(v)
        End Set
    End Property
End Class

''' <summary>A rate attached to a booking (a RateInstances row joined to its Rates row).</summary>
Public Class RateInstance
    Public Property RateId As String
    Public Property RateInstanceId As String
    Public Property ShiftId As String
    Public Property RateName As String
    Public Property Role As String
    ''' <summary>
    ''' Unlike Contract's Payplan, this is an ordinary auto-property and raises no change events.
    ''' </summary>
    Public Property PayPlan As Integer
    Public Property PayRate As Decimal
    Public Property ChargeRate As Decimal
    Public Property StartDate As Date
    Public Property EndDate As Date
End Class

''' <summary>One availability or booking entry of an operative on one day.</summary>
Public Class Day
    Public Property OperativeId As String
    Public Property Descriptor As String
    Public Property DayDate As Date
    Public Property ContractId As String
    Public Property AvailabilityId As String
End Class

''' <summary>Days, also looked up by date: Nothing when no entry falls on it.</summary>
Public Class DayList
    Inherits List(Of Day)
    ''' <summary>
    ''' The date overload sits beside List's integer indexer, so days(0) still indexes by position.
    ''' Only the date part is compared, so an entry at 3 Mar 10:00 is found by a lookup for 3 Mar at
    ''' 00:00, and the first match wins.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(dt As Date) As Day
        Get
            Return Find(Function(d) d.DayDate.Date = dt.Date)
        End Get
    End Property
End Class

''' <summary>Contracts, also looked up by ContractId: the first match, or Nothing.</summary>
Public Class ContractList
    Inherits List(Of Contract)
    ''' <summary>
    ''' Returns the first contract with that id, or Nothing. A contract whose ContractId was never
    ''' set reads "", so it matches a lookup for "".
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(id As String) As Contract
        Get
            Return Find(Function(c) c.ContractId = id)
        End Get
    End Property
End Class

''' <summary>A temp with the contracts and personal days of the period shown.</summary>
Public Class Operative
    Public Property OperativeId As String
    Public Property DisplayName As String
    Public Property JobTitle As String
    Public Property Location As String
    Public Property Status As String
    ''' <summary>
    ''' Read-only, so an operative keeps the same lists for its whole life. Reloading a period means
    ''' clearing and refilling them.
    ''' </summary>
    Public ReadOnly Property Contracts As New ContractList
    Public ReadOnly Property Personal As New DayList
End Class

''' <summary>Operatives, also looked up by OperativeId: Nothing when absent.</summary>
Public Class OperativesCollection
    Inherits List(Of Operative)
    ''' <summary>
    ''' Matches by exact OperativeId and returns the first operative found.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(id As String) As Operative
        Get
            Return Find(Function(o) o.OperativeId = id)
        End Get
    End Property
End Class

''' <summary>One entry on a calendar day: a booking or an availability mark.</summary>
Public Class Assignment
    Public Property Assignation As String
    Public Property AvailabilityId As String
    Public Property ContractId As String
    Public Property CompanyName As String
    Public Property CompanyId As String
    Public Property ContactId As String
    Public Property WorkingDay As Boolean
End Class

''' <summary>What a workspace tab holds: its id (e.g. "Week View") and its view.</summary>
Public Class TabItem
    Public Property ItemId As String
    ''' <summary>
    ''' Holds the view Form itself. Controller.CloseTab casts it to Form, disposes it, and calls
    ''' CloseRequested or CloseForm on it by name.
    ''' </summary>
    Public Property ItemInstance As Object
End Class
