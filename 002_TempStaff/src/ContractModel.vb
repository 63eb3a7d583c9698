' Loads one booking row, with its operative's display name, into a Contract object, records which
' of its properties are edited, and writes the booking back either as new rows or as per-column
' updates. GetContract must run before edits are tracked, because it resets the change list and
' subscribes to PropertyChanged. UpdateBooking then turns each recorded property name into an
' UPDATE of the column with that name. Saving a new booking also inserts its rate instances,
' replaces open availability with a Booked row and, when asked, texts the operative and logs the
' reply across three log tables. All SQL is built with String.Format, and text values pass through
' SqlText to double their quotes.
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms

Public Class ContractModel

    ''' <summary>
    ''' Taken from the active document's DataObject at construction; only ConfirmationTexts uses it,
    ''' to send the text message.
    ''' </summary>
    Private Controller As Controller

    Public Sub New()

        Controller = RSObjectModel.Application.ActiveDocument.DataObject
    End Sub

    Public Sub New(ByVal bk As Contract)

        ' Wrapping an existing Contract neither creates updatedFields nor subscribes to its
        ' PropertyChanged, so edits to it are tracked only once GetContract has loaded a contract.
        booking1 = bk
        Controller = RSObjectModel.Application.ActiveDocument.DataObject

    End Sub
    ''' <summary>
    ''' Detaches the change handler before dropping the references so the Contract no longer calls
    ''' back into this model; RemoveHandler reads booking1, so a booking is expected to be held.
    ''' </summary>
    Public Sub CloseObject()
        RemoveHandler booking1.PropertyChanged, AddressOf OnPropertyChanged
        booking1 = Nothing
        Controller=Nothing
    End sub
    ''' <summary>
    ''' The single contract this model works on; every save, availability, rate and text method
    ''' reads it, and GetContract replaces it.
    ''' </summary>
    Dim booking1 As Contract = Nothing
    ''' <summary>
    ''' Filled by GetClearances, which replaces the table on each call.
    ''' </summary>
    Private dtClearances As DataTable

    Public ReadOnly Property Booking As Contract
        Get
            Return booking1
        End Get
    End Property

    Public ReadOnly Property Clearances As DataTable
        Get
            Return dtClearances
        End Get

    End Property
    Public Function GetContract(ByVal contractId As String) As Contract

        ' The RIGHT JOIN keeps the contract row even when no contact matches OperativeId;
        ' Operative is then DBNull and becomes an empty string below.
        Dim sql As String = "SELECT Contracts2.*, Contacts.DisplayName AS Operative " & _
            "FROM Contacts RIGHT JOIN  Contracts2 ON Contacts.ContactId = Contracts2.OperativeId " & _
            " Where ContractId='{0}'"

        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlText(contractId)))

        ' Both a Nothing result and an empty table return Nothing and leave booking1 as it was.
        If dt Is Nothing Then
            Return Nothing
        ElseIf dt.Rows.Count = 0 Then
            Return Nothing
        End If

        ' Only the first row is read; any further rows are ignored.
        Dim dr As DataRow = dt.Rows(0)

        booking1 = New Contract

        With booking1
            ' Column 0 is the first column of Contracts2.*, since that list comes first in the
            ' SELECT.
            .ContractId = dr(0).ToString
            .CompanyName = dr("CompanyName").ToString
            .CompanyId = dr("CompanyId").ToString
            .ClientId = dr("ClientId").ToString
            .DisplayName = dr("DisplayName").ToString

            .Operative = dr("Operative").ToString
            ' There is no Try here, so a DBNull in StartDate, EndDate or a Work day column makes
            ' CDate or CBool throw out of GetContract; for PayPlan, DBNull.ToString gives an empty
            ' string, which CInt cannot convert.
            .StartDate = CDate(dr("StartDate"))
            .EndDate = CDate(dr("EndDate"))
            .PurchaseRef = dr("PurchaseRef").ToString
            .Location = dr("Location").ToString
            .Username = dr("Username").ToString
            .Payplan = CInt(dr("PayPlan").ToString)
            .Notes = dr("Notes").ToString
            .Description = dr("Description").ToString
            .ReportTo = dr("ReportTo").ToString
            .InvoicesTo = dr("InvoicesTo").ToString
            .SiteName = dr("SiteName").ToString
            .ClientAccount = dr("ClientAccount").ToString
            .SiteReference = dr("SiteReference").ToString
            .OperativeId = dr("OperativeId").ToString
            .PayRollNo = dr("PayRollNo").ToString

            .WorkMon = CBool(dr("WorkMon"))
            .WorkTue = CBool(dr("WorkTue"))
            .WorkWed = CBool(dr("WorkWed"))
            .WorkThu = CBool(dr("WorkThu"))
            .WorkFri = CBool(dr("WorkFri"))
            .WorkSat = CBool(dr("WorkSat"))
            .WorkSun = CBool(dr("WorkSun"))
            .PAYE = dr("PAYE").ToString
            .ContractType = dr("ContractType").ToString
            .NominalCode = dr("NominalCode").ToString
            .WorkHours = dr("WorkHours").ToString

        End With
        ' The change list is created fresh and the handler is attached only after every property
        ' is set, so the loading assignments are not counted as edits.
        updatedFields = New List(Of String)
        AddHandler booking1.PropertyChanged, AddressOf OnPropertyChanged
        dt.Dispose()

        Return Me.booking1

    End Function

    Private updatedFields As List(Of String)
    ''' <summary>
    ''' Keeps each property name once, in the order it first changed; editing Notes, then StartDate,
    ''' then Notes again leaves Notes and StartDate.
    ''' </summary>
    Private Sub OnPropertyChanged(ByVal sender As System.Object, ByVal e As PropertyChangedEventArgs)

        If updatedFields.Contains(e.PropertyName) Then Exit Sub
        updatedFields.Add(e.PropertyName)
    End Sub
    Public Function SaveData() As Boolean
        ' Only a new booking whose insert succeeded can send texts; an update never sends one.
        If booking1.IsNew Then
            If Not SaveNewBooking() Then Return False
            If booking1.TextOperative Then ConfirmationTexts()
        Else
            UpdateBooking()
        End If
        ' Errors are reported by message boxes inside the save routines. The result is False only
        ' when a new booking's insert failed.
        Return True

    End Function

    ''' <summary>
    ''' Writes the contract row, then each attached rate instance, then the availability rows; it
    ''' returns True only if all of that ran without an exception.
    ''' </summary>
    Private Function SaveNewBooking() As Boolean

        Dim sql As New StringBuilder
        sql.Append("Insert Into Contracts2 (ContractId, CompanyName, CompanyId, ClientId, DisplayName,")
        sql.Append("StartDate, EndDate, PurchaseRef, Location, Username, PayPlan, ")
        sql.Append("Notes, Description, ReportTo, InvoicesTo, SiteName, ClientAccount, SiteReference, OperativeId, PayRollNo, ")
        sql.Append("WorkMon, WorkTue, WorkWed, WorkThu, WorkFri, WorkSat, WorkSun,")
        sql.Append("PAYE, ShiftId, ContractType, RegDate, NominalCode, WorkHours)")
        ' The 33 placeholders, {0} to {32}, match the 33 arguments in order. Only {10} (PayPlan)
        ' is unquoted, so it lands as a number, and only CompanyName and DisplayName get the N
        ' prefix for Unicode literals. The seven day flags are formatted by String.Format as the
        ' text True or False inside quotes.
        sql.Append(" Values('{0}',N'{1}','{2}','{3}',N'{4}','{5}','{6}','{7}','{8}','{9}',{10},")
        sql.Append("'{11}','{12}','{13}','{14}','{15}','{16}','{17}','{18}','{19}', ")
        sql.Append("'{20}','{21}','{22}','{23}','{24}','{25}','{26}', ")
        sql.Append("'{27}','{28}','{29}','{30}','{31}','{32}')")

        Try
            Cursor.Current = Cursors.WaitCursor

            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(sql.ToString, _
                            SqlText(booking1.ContractId), _
                            SqlText(booking1.CompanyName), _
                            SqlText(booking1.CompanyId), _
                            SqlText(booking1.ClientId), _
                            SqlText(booking1.DisplayName), _
                            booking1.StartDate.ToString("yyyy-MM-dd"), _
                            booking1.EndDate.ToString("yyyy-MM-dd"), _
                            SqlText(booking1.PurchaseRef), _
                            SqlText(booking1.Location), _
                            SqlText(booking1.Username), _
                            booking1.Payplan, _
                            SqlText(booking1.Notes), _
                            SqlText(booking1.Description), _
                            SqlText(booking1.ReportTo), _
                            SqlText(booking1.InvoicesTo), _
                            SqlText(booking1.SiteName), _
                            SqlText(booking1.ClientAccount), _
                            SqlText(booking1.SiteReference), _
                            SqlText(booking1.OperativeId), _
                            SqlText(booking1.PayRollNo), _
                            booking1.WorkMon, _
                            booking1.WorkTue, _
                            booking1.WorkWed, _
                            booking1.WorkThu, _
                            booking1.WorkFri, _
                            booking1.WorkSat, _
                            booking1.WorkSun, _
                            SqlText(booking1.PAYE), _
                            SqlText(booking1.ShiftId), _
                            SqlText(booking1.ContractType), _
                            booking1.RegDate.ToString("yyyy-MM-dd"), _
                           SqlText(booking1.NominalCode), _
                           SqlText(booking1.WorkHours)))


            ' Save any assigned rates
            For Each rt As RateInstance In booking1.Rates
                ' Each rate gets a fresh key written back onto the RateInstance, so a later
                ' UpdateBooking sees a non-empty RateInstanceId and does not insert it again. The
                ' dates stored are the fixed startDate and expiry fields, not the rate's own
                ' StartDate and EndDate.
                rt.RateInstanceId = RSObjectModel.Application.Factory.GetStringKey
                RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(sqlRateInstance, rt.RateInstanceId,
                                          SqlText(booking1.ContractId), SqlText(rt.RateId), SqlText(booking1.OperativeId), expiry.ToString("yyyy-MM-dd"), startDate.ToString("yyyy-MM-dd")))
            Next
            ' Runs only after the contract and rate inserts succeed. UpdateAvailability catches
            ' and reports its own errors, so a failure there still lets this method report the
            ' booking as saved.
            UpdateAvailability()

            MessageBox.Show("Booking saved")
            Return True
        Catch ex As Exception
            ' Statements are sent one at a time, so an exception after the contract insert leaves
            ' the rows already written, and the method falls through to return False.
            MessageBox.Show("SaveNewBooking " & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default

        End Try
        Return False

    End Function
    ''' <summary>
    ''' Fixed bounds used as the expiry and start date of every rate instance inserted here, and as
    ''' fallbacks when a loaded rate instance has null dates.
    ''' </summary>
    Private expiry As Date = Date.Parse("1 jan 2030")
    Private startDate As Date = Date.Parse("1 jan 2000")
    ''' <summary>
    ''' Placeholders in order: new key, contract, rate, operative, expiry, start.
    ''' </summary>
    Private sqlRateInstance As String = "Insert Into RateInstances (RateInstanceId, ContractId, RateId, OperativeId, ExpiryDate, StartDate) Values('{0}','{1}','{2}','{3}','{4}','{5}')"

    ''' <summary>
    ''' Saves an existing booking. It first inserts any rates added since loading (those with an
    ''' empty RateInstanceId), then sends one UPDATE per changed property name.
    ''' </summary>
    Private Sub UpdateBooking()
        Dim dt As Date
        Try
            Cursor.Current = Cursors.WaitCursor
            ' testing if need to create a rateinstance
            For Each ri As RateInstance In booking1.Rates
                If String.IsNullOrEmpty(ri.RateInstanceId) Then
                    ' Need to create one
                    ri.RateInstanceId = RSObjectModel.Application.Factory.GetStringKey
                    RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(sqlRateInstance, ri.RateInstanceId,
                                        SqlText(booking1.ContractId), SqlText(ri.RateId), SqlText(booking1.OperativeId), expiry.ToString("yyyy-MM-dd"), startDate.ToString("yyyy-MM-dd")))

                End If
            Next
            ' Exit Sub inside the Try still runs Finally, so the cursor is restored, but no status
            ' message shows when only rates were added.
            If updatedFields.Count = 0 Then Exit Sub
            ' Each name is used directly as a Contracts2 column, so every tracked property needs a
            ' column of the same name, or the UPDATE fails and the Catch reports it. The list is
            ' not cleared here, so a second SaveData on the same model sends these updates again.
            For Each field As String In updatedFields
                ' handle changes

                If field = "StartDate" OrElse field = "EndDate" Then
                    ' Date properties are written as yyyy-MM-dd; the general branch would instead
                    ' use the culture's default date text.
                    dt = CDate(booking1.GetType().GetProperty(field, GetType(Date)).GetValue(booking1, Nothing))
                    RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Update Contracts2 Set {0}='{1}' Where ContractId='{2}'", field, dt.ToString("yyyy-MM-dd"),
                                                                                             SqlText(booking1.ContractId)))

                Else
                    ' Other values go through ToString and are always quoted, so a Boolean is
                    ' stored as 'True' or 'False' and a number as text. A property holding Nothing
                    ' makes ToString throw, which lands in the Catch below.
                    RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Update Contracts2 Set {0}='{1}' Where ContractId='{2}'", field,
                                     SqlText(booking1.GetType().GetProperty(field).GetValue(booking1, Nothing).ToString), SqlText(booking1.ContractId)))

                End If
            Next
            RSObjectModel.Application.ShowStatus(Me, "Changes Saved")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Clears the operative's open availability for the booking period and adds one Booked row
    ''' covering it; rows whose Designator is Booked or anything outside the three patterns are
    ''' kept.
    ''' </summary>
    Public Sub UpdateAvailability()
        ' Remove any open availability information for the period; bookings are not touched.
        Dim sql As String = "Delete From Availability Where (Designator like 'Available%' OR Designator = 'Unknown' OR Designator='Unavailable') AND (OperativeId = '{0}') AND (StartDate >= '{1}T00:00:00') AND (EndDate <= '{2}T23:59:59')"
        ' The same delete without the end bound, used when the booking has no end date.
        Dim sql1 As String = "Delete From Availability Where (Designator like 'Available%' OR Designator = 'Unknown' OR Designator='Unavailable') AND (OperativeId = '{0}') AND (StartDate >= '{1}T00:00:00')"

        ' {1} fills both DateAvailable and StartDate, and {3} fills both ContactId and
        ' OperativeId; {0} is the new key, {2} the end, {4} the contract and {5} the company.
        Dim sql2 As String = "Insert Into Availability (AvailabilityId, DateAvailable, Designator, ContactId, OperativeId, StartDate,EndDate,AllocatedTo, ContractId, CompanyId) Values('{0}', '{1}','Booked','{3}','{3}','{1}','{2}',2,'{4}','{5}')"
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Comparing a Date with Nothing tests for the Date default value. With an end date, a
            ' row is deleted only if it starts at or after the start day's midnight and ends by
            ' 23:59:59 of the end day, so a row that begins before the start or runs past the end
            ' is kept. With no end date, every open row from the start day onward goes.
            If booking1.EndDate <> Nothing Then
                RSObjectModel.Application.DataService.Datasave.SQLNonQuery(
                    String.Format(sql, SqlText(booking1.OperativeId), booking1.StartDate.ToString("yyyy-MM-dd"), booking1.EndDate.ToString("yyyy-MM-dd")))
            Else
                RSObjectModel.Application.DataService.Datasave.
                    SQLNonQuery(String.Format(sql1, SqlText(booking1.OperativeId), booking1.StartDate.ToString("yyyy-MM-dd")))
            End If


            ' Add a booked row for the period.
            Dim id As String = RSObjectModel.Application.Factory.GetStringKey


            ' The end is written at T00:00:00 of the end day, and with no end date it is the
            ' default Date's text. The invariant culture keeps the digits and separators fixed
            ' whatever the user's culture.
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(
                 String.Format(sql2, id, booking1.StartDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture),
                booking1.EndDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture), SqlText(booking1.OperativeId), SqlText(booking1.ContractId), SqlText(booking1.CompanyId)))


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Unlike UpdateAvailability, this deletes every availability row of the operative inside the
    ''' period whatever its Designator, including Booked rows. Dates are written as yyyyMMdd
    ''' followed by a time, and there is no Try, so errors reach the caller.
    ''' </summary>
    Public Sub RemoveAvailability()

        Dim sql As String = "Delete from Availability where (OperativeId = '{0}') AND (StartDate >= '{1} 00:00:00') AND (EndDate <= '{2} 23:59:59')"
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(sql, SqlText(booking1.OperativeId),
                                                                       booking1.StartDate.ToString("yyyyMMdd"), booking1.EndDate.ToString("yyyyMMdd")))

    End Sub


    Public Sub GetRateInstances(ByVal ContractId As String)
        ' Retrieves any rate instances that apply to this contract. Only one of these so it will 
        'go into the Rates collection. Important of Booking is not empty

        Dim sql As String = "SELECT Rates.RateId, RateInstances.RateInstanceId, Rates.ShiftId, Rates.RateName, Rates.PayPlan, Rates.PayRate, Rates.ChargeRate, Rates.Role, RateInstances.StartDate, RateInstances.ExpiryDate " & _
                            "FROM Rates INNER JOIN  RateInstances ON Rates.RateId = RateInstances.RateId Where ContractId='{0}' "

        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sql, SqlText(ContractId)))

        If dt Is Nothing Then Exit Sub
        If dt.Rows.Count = 0 Then Exit Sub

        ' Each row is appended to booking1.Rates without clearing it first, so calling this twice
        ' adds duplicates. Null numeric columns become zero, and null dates fall back to the
        ' startDate and expiry fields.
        Dim rate As RateInstance

        For Each dr As DataRow In dt.Rows

            rate = New RateInstance
            rate.RateId = dr("RateId").ToString
            rate.RateInstanceId = dr("RateInstanceId").ToString
            rate.ShiftId = dr("ShiftId").ToString
            rate.RateName = dr("RateName").ToString
            rate.Role = dr("Role").ToString
            If dr.IsNull("PayPlan") Then
                rate.PayPlan = 0
            Else
                rate.PayPlan = CInt(dr("PayPlan"))
            End If
            If dr.IsNull("PayRate") Then
                rate.PayRate = 0D
            Else
                rate.PayRate = CDec(dr("PayRate"))
            End If
            If dr.IsNull("ChargeRate") Then
                rate.ChargeRate = 0D
            Else
                rate.ChargeRate = CDec(dr("ChargeRate"))
            End If
            If dr.IsNull("StartDate") Then
                rate.StartDate = startDate
            Else
                rate.StartDate = CDate(dr("StartDate"))
            End If

            If dr.IsNull("ExpiryDate") Then
                rate.EndDate = expiry
            Else
                rate.EndDate = CDate(dr("ExpiryDate"))
            End If
            booking1.Rates.Add(rate)

        Next
        dt.Dispose()


    End Sub
    Public Sub DeleteRateInstance(ByVal rateIndex As Integer)
        'Called when a rate instance is removed from the grid.
        Dim sqlDelete As String = "Delete From RateInstances Where RateInstanceId ='{0}'"

        ' rateIndex must be a valid index into booking1.Rates. A rate with no RateInstanceId has
        ' never been saved and is only removed from the list; a saved one is deleted from
        ' RateInstances at once, without waiting for SaveData.
        Dim code As String = booking1.Rates(rateIndex).RateInstanceId

        If Not String.IsNullOrEmpty(code) Then RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(sqlDelete, SqlText(code)))

        booking1.Rates.RemoveAt(rateIndex)

    End Sub


    ''' <summary>
    ''' Loads the certificate names and expiry dates for the current booking's OperativeId into
    ''' Clearances; errors are shown in a message box rather than thrown.
    ''' </summary>
    Public Sub GetClearances()

        Dim sqlClear As String = "SELECT Certificates.Certificate, Certifications.ExpiryDate " & _
                                    "FROM Contacts INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId" & _
                                    " INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId"
        Dim sqlClear2 As String = " WHERE (Contacts.ContactId = '{0}')"

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Only the WHERE part goes through String.Format; the joined SELECT is appended
            ' unchanged.
            dtClearances = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlClear & String.Format(sqlClear2, SqlText(booking1.OperativeId)))

            dtClearances.TableName = "Clearances"

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub ConfirmationTexts()
        'Called when Operative is confirmed and texted is checked.

        Dim sb As New StringBuilder
        ' parts(0) is the text before the first space of Operative, so an operative shown as two
        ' words is greeted by the first word only; an empty Operative gives an empty greeting
        ' name.
        Dim parts As String() = booking1.Operative.Split(New [Char]() {" "c})
        Dim dtCompany As DataTable = Nothing

        ' Pick up details of client
        Dim sqlCompany As String = "SELECT Companies.CompanyName, Addresses.Address1, Addresses.Address2, Addresses.Address3, Addresses.City, Addresses.Postcode " & _
                        "FROM Companies INNER JOIN Addresses ON Companies.CompanyId = Addresses.ContactId Where CompanyId ='{0}'"
        Try

            ' The company query runs only when CompanyId is set; otherwise dtCompany stays Nothing
            ' and the booking's CompanyName line is used instead. When the query runs but finds no
            ' row, no company lines are added at all.
            If Not String.IsNullOrEmpty(booking1.CompanyId) Then
                dtCompany = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(sqlCompany, SqlText(booking1.CompanyId)))
            End If


            sb.Append("Hi " & parts(0) & Environment.NewLine & "Shift Confirmation" & Environment.NewLine & Environment.NewLine)
            If dtCompany IsNot Nothing Then
                If dtCompany.Rows.Count > 0 Then
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!CompanyName.ToString) Then sb.Append(dtCompany.Rows(0)!CompanyName.ToString & Environment.NewLine)
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!Address1.ToString) Then sb.Append(dtCompany.Rows(0)!Address1.ToString & Environment.NewLine)
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!Address2.ToString) Then sb.Append(dtCompany.Rows(0)!Address2.ToString & Environment.NewLine)
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!Address3.ToString) Then sb.Append(dtCompany.Rows(0)!Address3.ToString & Environment.NewLine)
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!City.ToString) Then sb.Append(dtCompany.Rows(0)!City.ToString & Environment.NewLine)
                    If Not String.IsNullOrEmpty(dtCompany.Rows(0)!Postcode.ToString) Then sb.Append(dtCompany.Rows(0)!Postcode.ToString & Environment.NewLine)
                End If
            Else
                sb.Append(booking1.CompanyName & Environment.NewLine)
            End If
            sb.Append(Environment.NewLine & booking1.Description & Environment.NewLine)
            ' Needs at least one rate: with Rates empty, Rates(0) throws, the outer Catch reports
            ' it and no text is sent. C2 formats the pay rate as the current culture's currency
            ' with two decimals.
            sb.Append(booking1.Rates(0).PayRate.ToString("C2") & Environment.NewLine)
            sb.Append(Environment.NewLine & booking1.StartDate.ToString("dd MMM yyyy") & Environment.NewLine)
            ' This sets WorkHours on the booking itself, not only in the message, so the
            ' placeholder text stays on the Contract after sending.
            If String.IsNullOrEmpty(booking1.WorkHours) Then booking1.WorkHours = "Hours not specified"

            sb.Append(booking1.WorkHours & Environment.NewLine & Environment.NewLine)
            If Not String.IsNullOrEmpty(booking1.Notes) Then sb.Append(booking1.Notes.Trim & Environment.NewLine & Environment.NewLine)
            sb.Append("Please reply to confirm receipt" & Environment.NewLine)
            ' all done. Send Text

            Dim response As String

            ' A send failure gets its own message and leaves before any log is written.
            Try
                response = Controller.SendText(booking1.OperativeId, sb.ToString)

            Catch ex As Exception
                MessageBox.Show("Cannot send text " & ex.ToString)
                Exit Sub
            End Try

            ' Only a non-empty reply from SendText is logged. The company name comes from the
            ' queried row when one was found, and from the booking otherwise.
            If Not String.IsNullOrEmpty(response) Then
                ' Write the response out
                Dim companyName As String = booking1.CompanyName
                If dtCompany IsNot Nothing AndAlso dtCompany.Rows.Count > 0 Then companyName = dtCompany.Rows(0)!CompanyName.ToString
                SMSLog(booking1.OperativeId, response, companyName)

            End If

        Catch ex As Exception
            MessageBox.Show("Texting " & ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Writes a LogItems row, stores the text in LogData and links the two through LogDataIndex;
    ''' code and id carry the keys between the three inserts. Empty text writes nothing.
    ''' </summary>
    Private Sub SMSLog(ByVal operativeId As String, ByVal text As String, ByVal company As String)

        If Not String.IsNullOrEmpty(text) Then
            Dim code As String = RSObjectModel.Application.Factory.GetStringKey

            ' LogDate is cut to the minute, with seconds written as 00, in the invariant culture;
            ' HasLogData is True because the item is linked to the LogData row below.
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Insert Into LogItems (LogItemId, ItemId, LogDate, Subject, Type, ShortUser, Icon, HasLogData) Values('{0}', '{1}', '{2}', N'{3}', 5, '{4}', 4, '{5}')",
                                                                                        code, SqlText(operativeId), Date.Now.ToString("yyyy-MM-ddTHH:mm:00", System.Globalization.CultureInfo.InvariantCulture), SqlText("Booking confirmation with " & company & " sent by SMS"),
                                                                                        RSObjectModel.Application.ShortUser, True))

            Dim id As String = RSObjectModel.Application.Factory.GetStringKey

            ' The quote doubling here matches SqlText for a non-Nothing string, and the N prefix
            ' keeps Unicode text.
            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Insert Into LogData (LogDataId, Text, SeqNo) Values('{0}',N'{1}',0)", id, text.Replace("'", "''")))

            RSObjectModel.Application.DataService.Datasave.
                SQLNonQuery(String.Format("Insert Into LogDataIndex (LogDataIndexId, LogItemId, LogDataId) Values ('{0}', '{1}', '{2}')",
                                          RSObjectModel.Application.Factory.GetStringKey, code, id))
        End If

    End Sub


    ''' <summary>
    ''' Writes one LogItems row describing the booking passed in, not booking1, with HasLogData
    ''' False, so no LogData rows are added. StartDate and EndDate are joined as the current
    ''' culture's default Date text.
    ''' </summary>
    Public Sub BookingLog(ByVal booking As Contract)

        Dim code As String = RSObjectModel.Application.Factory.GetStringKey
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Insert Into LogItems (LogItemId, ItemId, LogDate, Subject, Type, ShortUser, Icon, HasLogData) Values('{0}', '{1}', '{2}', N'{3}', 5, '{4}', 4, '{5}')",
                                                                                        code, SqlText(booking.OperativeId), Date.Now.ToString("yyyy-MM-ddTHH:mm:00", System.Globalization.CultureInfo.InvariantCulture), SqlText("Contracted to " & booking.CompanyName &
                                                                                        " as " & booking.Description & ". Starting " & booking.StartDate & " ending " & booking.EndDate _
                                                                                        & ". Site " & booking.SiteName),
                                                                                        RSObjectModel.Application.ShortUser, False))
    End Sub

    ''' <summary>
    ''' Same layout as BookingLog, but the subject records only the new EndDate, company,
    ''' description and site.
    ''' </summary>
    Public Sub BookingEndChanged(ByVal booking As Contract)

        Dim code As String = RSObjectModel.Application.Factory.GetStringKey
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format("Insert Into LogItems (LogItemId, ItemId, LogDate, Subject, Type, ShortUser, Icon, HasLogData) Values('{0}', '{1}', '{2}', N'{3}', 5, '{4}', 4, '{5}')",
                                                                                        code, SqlText(booking.OperativeId), Date.Now.ToString("yyyy-MM-ddTHH:mm:00", System.Globalization.CultureInfo.InvariantCulture), SqlText("Contract End date changed at " & booking.CompanyName &
                                                                                        " as " & booking.Description & ". Now ending " & booking.EndDate _
                                                                                        & ". Site " & booking.SiteName),
                                                                                        RSObjectModel.Application.ShortUser, False))
    End Sub

    ''' <summary>
    ''' Doubles quotes so that it's becomes it''s, and Nothing becomes an empty string. Other values
    ''' are passed as their ToString text with quotes doubled.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        ' Doubles single quotes so a value can sit inside a quoted SQL literal.
        If value Is Nothing Then Return String.Empty
        Return value.ToString.Replace("'", "''")
    End Function
End Class
