' Loads everything held about one contact into a single DataSet and writes edits back. The
' constructor builds a DataSet holding four tables. GetContactData empties it and refills it from
' four queries keyed on one id, setting ContactId and DisplayName along the way. Callers then edit
' ContactData and call SaveChanges, which hands that same DataSet to the save service.
Imports RSFunctions
Public Class ContactModel
    Private Datasource As Object
    ''' <summary>
    ''' Created once in the constructor and reused for every contact loaded; ContactData returns
    ''' this same instance, so a reload also empties what callers hold.
    ''' </summary>
    Private dsData As DataSet
    Private _ContactId As String
    Private _DisplayName As String

    Public Sub New()
        Dim al As New ArrayList
        Datasource = RSObjectModel.Application.Factory.GetDataObject
        al.AddRange(New String() {"Contacts", "Candidates", "BankDetails", "LogItems"})
        dsData = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(al)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value fits inside the quoted literals below, e.g. O'Neil
    ''' becomes O''Neil; Nothing is passed through unchanged.
    ''' </summary>
    Private Shared Function QuoteSql(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function

    Public Sub GetContactData(ByVal Id As String)
        Dim strSQLMain As String = "Select * from Contacts Where ContactId='{0}'"
        Dim strSQLCandidate As String = "Select * From Candidates Where ContactId='{0}'"
        Dim strSQLBankdetails As String = "Select * From BankDetails Where BankDetailsId='{0}'"
        Dim strSQLLogs As String = "Select * From LogItems Where ItemId='{0}' Order By LogDate DESC"
        Dim dt As DataTable
        Dim dr As DataRow
        Dim safeId As String = QuoteSql(Id)

        ' Removes the previous contact's rows so the tables only hold data for this id.
        dsData.Clear()
        ContactId = Id
        DisplayName = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            'get Contact
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(strSQLMain, safeId))
            dt.TableName = "Contacts"
            dsData.Tables("Contacts").Merge(dt, False)
            dt.Dispose()
            ' Find searches by the table's primary key using the raw id rather than the quoted
            ' one; with no match DisplayName stays empty.
            dr = dsData.Tables("Contacts").Rows.Find(Id)
            If Not dr Is Nothing Then
                DisplayName = dr("DisplayName").ToString
            End If

            'get Candidate data if any
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(strSQLCandidate, safeId))
            dt.TableName = "Candidates"
            dsData.Tables("Candidates").Merge(dt, False)
            dt.Dispose()

            'get bankdetails
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(strSQLBankdetails, safeId))
            dt.TableName = "BankDetails"
            dsData.Tables("BankDetails").Merge(dt, False)
            dt.Dispose()

            'get logitems
            dt = RSObjectModel.Application.DataService.DataServer.SQLQuery(String.Format(strSQLLogs, safeId))
            dt.TableName = "LogItems"
            dsData.Tables("LogItems").Merge(dt, False)
            dt.Dispose()
            ' Marks every loaded row as unchanged, so only edits made after loading count as
            ' pending changes.
            dsData.AcceptChanges()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Sub SaveChanges()
        ' The save service's reply must equal OK exactly; any other text, including a different
        ' letter case, is reported as an error.
        If String.Equals(RSObjectModel.Application.DataService.Datasave.SaveData(dsData), "OK") Then
            MessageBox.Show("Changes Saved")
        Else
            MessageBox.Show("Error in save")
        End If

    End Sub

    Public ReadOnly Property ContactData() As DataSet
        Get
            Return dsData
        End Get
    End Property

    Public Property ContactId() As String
        Get
            Return _ContactId
        End Get
        Set(ByVal value As String)
            _ContactId = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property

End Class
