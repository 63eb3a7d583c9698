' Lists contacts whose clearance records are due, by filling one of several SQL templates with a
' cutoff date worked out from today, running it on the data server and binding the resulting table
' to the grid through BindingSource1. The grid's columns are then formatted for the chosen
' clearance kind. Load takes the Controller from the active document and subscribes to its
' ClearanceStatusChanged event, so ItemSearch depends on Load having run first. OnStatusChanged
' filters the bound rows by the controller's selected status, both on that event and after each
' search. CloseRequested disposes the table and removes the subscription.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports RSObjectModel


Public Class Compliance


    ''' <summary>
    ''' Holds the last query result. When the clearance passed to ItemSearch matches no case, it
    ''' keeps its previous value, or Nothing.
    ''' </summary>
    Dim dt As DataTable
    Dim controller As Controller

    Private Sub Compliance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' CType throws InvalidCastException unless the active document's DataObject is a
        ' Controller.
        controller = CType(Application.ActiveDocument.DataObject, Controller)

        With DataGridView1
            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With

        ' One style instance is shared by every date column that ItemSearch formats.
        dateStyle.Format = "dd MMM yyyy"

        ' CloseRequested removes this handler using the same AddressOf target.
        AddHandler controller.ClearanceStatusChanged, AddressOf OnStatusChanged

    End Sub
    ''' <summary>
    ''' In each template, String.Format puts a yyyy-MM-dd cutoff in place of {0}, so only rows on or
    ''' before the cutoff are returned.
    ''' </summary>
    Dim issueQuery As String = "SELECT Contacts.ContactId, Contacts.DisplayName, Contacts.ContactStatus, Certificates.Certificate, Certifications.IssueDate FROM Contacts " _
    & "INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId " _
    & "WHERE (Certificates.Certificate = 'DBS') AND (Certifications.IssueDate <= '{0}')"

    Dim expiryQuery As String = "SELECT Contacts.ContactId, Contacts.DisplayName, Contacts.ContactStatus, Certificates.Certificate, Certifications.ExpiryDate FROM Contacts " _
    & "INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId " _
    & "WHERE (Certificates.Certificate = 'DBS') AND (Certifications.ExpiryDate <= '{0}')"

    Dim checkedQuery As String = "SELECT Contacts.ContactId, Contacts.DisplayName, Contacts.ContactStatus, Certificates.Certificate, Certifications.CheckedDate FROM Contacts " _
    & "INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId " _
    & "WHERE (Certificates.Certificate = 'Barred List') AND (Certifications.CheckedDate <= '{0}')"

    ''' <summary>
    ''' Returns more columns than the other templates; ItemSearch formats and reorders them for the
    ''' two visa cases.
    ''' </summary>
    Dim visaQuery As String = "SELECT Contacts.ContactId, Contacts.DisplayName, Contacts.ContactStatus, Certificates.Certificate, Certifications.ExpiryDate, Certifications.ValidFromDate,Certifications.CertificateReference, Certifications.CheckedDate " _
                               & " FROM Contacts INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId " _
                               & "WHERE (Certificates.Certificate = 'Visa') AND (Certifications.ExpiryDate <= '{0}')"

    Dim visaCheck As String = "SELECT Contacts.ContactId, Contacts.DisplayName, Contacts.ContactStatus, Certificates.Certificate, Certifications.ExpiryDate, Certifications.ValidFromDate,Certifications.CertificateReference, Certifications.CheckedDate " _
                               & " FROM Contacts INNER JOIN Certifications ON Contacts.ContactId = Certifications.ContactId INNER JOIN Certificates ON Certifications.CertificateId = Certificates.CertificateId " _
                               & "WHERE (Certificates.Certificate = 'Visa') AND (Certifications.CheckedDate <= '{0}')"

    Dim dateStyle As New DataGridViewCellStyle

    ''' <summary>
    ''' Picks the template and cutoff for the clearance kind, rebinds the grid, styles the columns
    ''' and then reapplies the status filter.
    ''' </summary>
    Public Sub ItemSearch(clearance As String)


        Try
            Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Select Case clearance

                Case "DBS3"
                    ' The cutoff is 1065 days back. An issue date 1100 days ago falls on or before
                    ' it and is listed; one 1000 days ago is not.
                    dt = Application.DataService.DataServer.SQLQuery(String.Format(issueQuery, DateTime.Today.Date.AddDays(-1065).ToString("yyyy-MM-dd")))

                Case "DBS1"
                    dt = Application.DataService.DataServer.SQLQuery(String.Format(issueQuery, DateTime.Today.Date.AddDays(-335).ToString("yyyy-MM-dd")))

                Case "L99", "Barred List"
                    dt = Application.DataService.DataServer.SQLQuery(String.Format(checkedQuery, DateTime.Today.Date.AddDays(-180).ToString("yyyy-MM-dd")))

                Case "VisaExpiry"
                    ' The cutoff lies 28 days ahead, so visas already expired and those expiring
                    ' within the next 28 days are both returned.
                    dt = Application.DataService.DataServer.SQLQuery(String.Format(visaQuery, DateTime.Today.Date.AddDays(+28).ToString("yyyy-MM-dd")))

                Case "VisaCheck"
                    dt = Application.DataService.DataServer.SQLQuery(String.Format(visaCheck, DateTime.Today.Date.AddDays(-335).ToString("yyyy-MM-dd")))

            End Select

            'datasource = view here incase no data returned tom dt really a datatable, if no data then return out of sub, otherwise the view ends up invalid
            If dt Is Nothing Then Exit Sub ' included as on closing an active doc but filter still fired and dt was null
            BindingSource1.DataSource = dt

        Catch ex As SocketException
            MessageBox.Show("Cannot get data from server - check your network connection")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
            ' Runs even when a Catch leaves through Exit Sub, so the wait cursor is always reset.
            Cursor.Current = Cursors.Default
        End Try

        With DataGridView1
            ' Clearing the DataSource first makes the grid build its columns again for the new
            ' table's columns.
            .DataSource = Nothing
            .DataSource = BindingSource1

            ' These names must match the column names in the SELECT lists above.
            .Columns("ContactId").Visible = False
            .Columns("DisplayName").HeaderText = "Name"
            .Columns("Certificate").HeaderText = "Clearance"
            .Columns("ContactStatus").HeaderText = "Status"


            ' Each date column gets the shared dd MMM yyyy style. For an unknown kind, the Case
            ' Else exits before the status filter is applied.
            Select Case clearance

                Case "DBS1", "DBS3"
                    .Columns("IssueDate").DefaultCellStyle = dateStyle

                Case "L99", "Barred List"
                    .Columns("CheckedDate").DefaultCellStyle = dateStyle


                Case "VisaExpiry", "VisaCheck"

                    .Columns("ExpiryDate").DefaultCellStyle = dateStyle
                    .Columns("CertificateReference").HeaderText = "Type"
                    .Columns("ValidFromDate").DefaultCellStyle = dateStyle
                    .Columns("CheckedDate").DefaultCellStyle = dateStyle
                    ' Sets the visa column order left to right, from name through expiry date.
                    .Columns("DisplayName").DisplayIndex = 0
                    .Columns("ContactStatus").DisplayIndex = 1
                    .Columns("Certificate").DisplayIndex = 2
                    .Columns("CertificateReference").DisplayIndex = 3
                    .Columns("ValidFromDate").DisplayIndex = 4
                    .Columns("CheckedDate").DisplayIndex = 5
                    .Columns("ExpiryDate").DisplayIndex = 6
                Case Else
                    MessageBox.Show("Error in compliance item")
                    Exit Sub
            End Select

        End With

        ' Reapplies the controller's current status filter to the table just bound.
        OnStatusChanged()


    End Sub

    Private Sub OnStatusChanged()

        ' A status beginning with "All C" removes the filter. Any other status keeps only the rows
        ' whose ContactStatus equals it.
        If controller.StatusInClearances.StartsWith("All C") = True Then
            BindingSource1.RemoveFilter()
        Else
            BindingSource1.Filter = String.Format("ContactStatus = '{0}'", controller.StatusInClearances)
        End If

    End Sub

    Public Sub CloseForm()

    End Sub

    Public Function CloseRequested()
        ' The table may still be Nothing if no search ever returned data.
        If dt IsNot Nothing Then dt.Dispose()
        RemoveHandler controller.ClearanceStatusChanged, AddressOf OnStatusChanged
        Return True
    End Function
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick

        ' Exit if no item is selected
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        ' Both the grid and the filter work through BindingSource1, so the selected row's index
        ' gives the matching item in the binding source.
        Dim rownbr As Integer = DataGridView1.SelectedRows(0).Index
        ' Items 0 and 1 are ContactId and DisplayName, since every SELECT lists them first and
        ' second.
        Application.Factory.ShowContact(BindingSource1(rownbr)(0), BindingSource1(rownbr)(1), 2)

    End Sub

End Class
