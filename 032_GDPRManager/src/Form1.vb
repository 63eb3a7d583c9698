Imports System.ComponentModel
Imports DevExpress
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors.Repository
Imports RSDatasave
Imports RSObjectModel
Imports System.Net.Mail
Imports System.Security

Imports Microsoft.VisualBasic
Imports DevExpress.XtraEditors
Imports System.Drawing


Public Class Form1

    Dim startDate As Date
    Dim endDate As Date
    Dim team As String = ""
    Dim hasTeams As Boolean = False
    Dim selectedTeam As String = ""
    Dim buttonTag As Integer

    Dim declinedOrDeleted As Boolean = False
    Dim cannotDelete As Boolean = False

    Dim DataModel1 As New DataModel

    Dim statuses As String() = New String() _
    {"Not Known", "Requested Consents", "Consents Agreed",
    "Consents Denied", "Legitimate Interest", "Delete Pending"}

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ThisWeek()

        With DataGridView1
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
            .GridColor = Color.Gainsboro
            .AllowDrop = True
            .BackgroundColor = SystemColors.Window

            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .RowHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = SystemColors.WindowText
            .ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 9.5, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .ContextMenuStrip = Nothing

        End With
        If Application.Settings.IsAdministrator Or Application.Settings.IsDBAdmin Then
            BarButtonItem12.Enabled = True
        Else
            BarButtonItem12.Enabled = False
        End If
    End Sub
    Sub ThisWeek()

        Dim myOffset As Integer
        Try
            Select Case Date.Today.DayOfWeek
                Case DayOfWeek.Monday
                    myOffset = 0
                Case DayOfWeek.Tuesday
                    myOffset = -1
                Case DayOfWeek.Wednesday
                    myOffset = -2
                Case DayOfWeek.Thursday
                    myOffset = -3
                Case DayOfWeek.Friday
                    myOffset = -4
                Case DayOfWeek.Saturday
                    myOffset = -5
                Case DayOfWeek.Sunday
                    myOffset = -6
            End Select
            startDate = Date.Today.AddDays(myOffset)
            endDate = startDate.AddDays(6)
            BarEditItem1.EditValue = startDate
            BarEditItem2.EditValue = endDate
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub BarEditItem1_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem1.EditValueChanged
        startDate = CDate(BarEditItem1.EditValue)
    End Sub
    Private Sub BarEditItem2_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem2.EditValueChanged
        endDate = CDate(BarEditItem2.EditValue)
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        buttonTag = BarButtonItem1.Tag

        cannotDelete = True

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing
        Dim mytable As DataTable = DataModel1.ConsentsRequested(startDate, endDate)

        If mytable Is Nothing OrElse mytable.Rows.Count = 0 Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next

        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("Name").Visible = True
            .Columns("ContactId").Visible = False
            .Columns("EventId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Title").Visible = False
            .Columns("Restricted").Visible = False

            .ContextMenuStrip = Nothing

        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")


    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        buttonTag = BarButtonItem2.Tag

        cannotDelete = False

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing
        Dim mytable As DataTable = DataModel1.ManuallySet(startDate, endDate)

        If mytable IsNot Nothing Then

            ContextMenuStrip1.Items.Clear()

            Dim mystatusList() As DataRow = Application.CustomTables.Tables("Status").Select("StatusType=12")

            If mystatusList.Length > 0 Then
                For Each dr As DataRow In mystatusList
                    ContextMenuStrip1.Items.Add(dr.Item("StatusValue").ToString, My.Resources.LegendHS, AddressOf OnStatusSelected)
                Next
            Else

                For Each statusStr As String In statuses
                    Me.ContextMenuStrip1.Items.Add(statusStr, My.Resources.LegendHS, AddressOf OnStatusSelected)
                Next
            End If


            ContextMenuStrip1.Items.Add("Cancel Filter", Nothing, AddressOf OnStatusSelected)

            For Each drContact As DataRow In mytable.Rows
                If drContact.IsNull("Restricted") Then
                    drContact.Item("Restricted") = False
                End If
                drContact.EndEdit()
            Next

            Me.DataGridView1.Columns.Clear()

            BindingSource1.DataSource = mytable

            Me.DataGridView1.DataSource = BindingSource1

            With Me.DataGridView1
                .Columns("Name").Visible = True
                .Columns("ContactId").Visible = False
                .Columns("EventId").Visible = False
                .Columns("Descriptor").Visible = False
                .Columns("FirstName").Visible = False
                .Columns("LastName").Visible = False
                .Columns("Title").Visible = False
                .Columns("Restricted").Visible = False
                .ContextMenuStrip = ContextMenuStrip1


            End With

            RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")
        End If

    End Sub
    Private Sub OnStatusSelected(ByVal sender As Object, ByVal e As EventArgs)
        If String.Equals(sender.text.ToString.ToLower, "cancel filter") Then
            BindingSource1.RemoveFilter()
        Else
            BindingSource1.Filter = String.Format("GDPRStatus='{0}'", sender.text)
        End If

    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        buttonTag = 3

        cannotDelete = False

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing

        Dim mytable As DataTable = DataModel1.Accepted(startDate, endDate)
        If mytable Is Nothing Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next

        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("Name").Visible = True
            .Columns("ContactId").Visible = False
            .Columns("EventId").Visible = False
            .Columns("Value").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Title").Visible = False
            .Columns("Restricted").Visible = False

            .ContextMenuStrip = Nothing
        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

    End Sub

    Private Sub BarButtonItem4_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        buttonTag = BarButtonItem4.Tag

        cannotDelete = False

        declinedOrDeleted = True

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing

        Dim mytable As DataTable = DataModel1.Declined(startDate, endDate)
        If mytable Is Nothing Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next

        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("Name").Visible = True
            .Columns("ContactId").Visible = False
            .Columns("EventId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Title").Visible = False
            .Columns("Restricted").Visible = False
            .ContextMenuStrip = Nothing
        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        BindingSource1.RemoveFilter()
        Try
            buttonTag = BarButtonItem5.Tag

            cannotDelete = False

            declinedOrDeleted = False

            BindingSource1.DataSource = Nothing

            Dim mytable As DataTable = DataModel1.NoReply(startDate, endDate)
            If mytable Is Nothing Then
                Exit Sub
            End If

            For Each drContact As DataRow In mytable.Rows
                If drContact.IsNull("Restricted") Then
                    drContact.Item("Restricted") = False
                End If
                drContact.EndEdit()
            Next

            Me.DataGridView1.Columns.Clear()

            BindingSource1.DataSource = mytable

            Me.DataGridView1.DataSource = BindingSource1

            With Me.DataGridView1
                .Columns("Name").Visible = True
                .Columns("ContactId").Visible = False
                .Columns("EventId").Visible = False
                .Columns("Descriptor").Visible = False
                .Columns("FirstName").Visible = False
                .Columns("LastName").Visible = False
                .Columns("Title").Visible = False
                .Columns("Restricted").Visible = False
                .ContextMenuStrip = Nothing
            End With

            RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        BindingSource1.RemoveFilter()

        Try
            buttonTag = BarButtonItem6.Tag

            cannotDelete = True

            declinedOrDeleted = True

            BindingSource1.DataSource = Nothing
            Dim mytable As DataTable = DataModel1.Deleted(startDate, endDate)
            If mytable Is Nothing Then
                Exit Sub
            End If

            Me.DataGridView1.Columns.Clear()

            BindingSource1.DataSource = mytable

            Me.DataGridView1.DataSource = BindingSource1

            With Me.DataGridView1
                .Columns("ContactId").Visible = False
                .Columns("EventId").Visible = False
                .ContextMenuStrip = Nothing
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

    End Sub

    Private Sub BarButtonItem9_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        buttonTag = BarButtonItem9.Tag

        cannotDelete = True

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing

        Dim mytable As DataTable = DataModel1.CandidatesNoGDPR()
        If mytable Is Nothing Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next

        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("FirstName").DisplayIndex = 0
            .Columns("LastName").DisplayIndex = 1
            .Columns("Name").Visible = True
            .Columns("ContactId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("Title").Visible = False
            .Columns("Restricted").Visible = False

            .ContextMenuStrip = Nothing

        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Candidates")

    End Sub

    Private Sub BarButtonItem7_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        buttonTag = BarButtonItem7.Tag

        cannotDelete = True

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing

        Dim mytable As DataTable = DataModel1.NewCandidates(startDate, endDate)
        If mytable Is Nothing Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next


        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("ContactId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("Title").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("Restricted").Visible = False

            .ContextMenuStrip = Nothing
        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        buttonTag = BarButtonItem8.Tag

        cannotDelete = False

        declinedOrDeleted = False

        BindingSource1.RemoveFilter()

        BindingSource1.DataSource = Nothing

        Dim mytable As DataTable = DataModel1.Unsubscribed(startDate, endDate)
        If mytable Is Nothing Then
            Exit Sub
        End If

        For Each drContact As DataRow In mytable.Rows
            If drContact.IsNull("Restricted") Then
                drContact.Item("Restricted") = False
            End If
            drContact.EndEdit()
        Next

        Me.DataGridView1.Columns.Clear()

        BindingSource1.DataSource = mytable

        Me.DataGridView1.DataSource = BindingSource1

        With Me.DataGridView1
            .Columns("Name").Visible = True
            .Columns("ContactId").Visible = False
            .Columns("EventId").Visible = False
            .Columns("Descriptor").Visible = False
            .Columns("FirstName").Visible = False
            .Columns("LastName").Visible = False
            .Columns("Title").Visible = False
            .Columns("Restricted").Visible = False

        End With

        RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " Contacts")

    End Sub


    Private Sub BarButtonItem10_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If declinedOrDeleted Then
            MessageBox.Show("You cannot E-Mail a deleted contact or contact with status of Declined")
            Exit Sub
        End If
        Try
            Dim myMailer = Application.Factory.OpenEmailTab
            myMailer.MailSubject("Data Protection Consent Request")
            myMailer.CreateCallBacks = False
            myMailer.isGDPR = True
            myMailer.IsMailShot = True
            myMailer.SearchMailObj = Nothing
            myMailer.RecipObj.IsGDPR = True

            For Each gridRow As DataGridViewRow In Me.DataGridView1.SelectedRows
                If Not String.IsNullOrEmpty(BindingSource1(gridRow.Index).Item("Email").ToString) Then
                    myMailer.Recipient(BindingSource1(gridRow.Index).Item("ContactId").ToString, BindingSource1(gridRow.Index).Item("Email").ToString)
                End If

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)

        End Try



    End Sub

    Private Sub BarButtonItem11_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If declinedOrDeleted Then
            MessageBox.Show("You cannot E-Mail a deleted contact or contact with status of Declined")
            Exit Sub
        End If
        Try
            Dim SendGridMailer = Application.Factory.SendGridMailer

            Cursor.Current = Cursors.WaitCursor
            Dim myRowView As DataRowView

            For Each gridRow As DataGridViewRow In Me.DataGridView1.SelectedRows
                myRowView = BindingSource1(gridRow.Index)
                If Not String.IsNullOrEmpty(myRowView("Email").ToString.Trim) Then
                    SendGridMailer.AddRecipients(myRowView("ContactId").ToString, myRowView("Email").ToString.Trim, myRowView("Title").ToString, myRowView("Name").ToString, myRowView("FirstName").ToString, myRowView("LastName").ToString)
                End If
            Next

            SendGridMailer.Send()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    Private Sub BarButtonItem12_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If Not Application.Settings.isAdministrator Then
            MessageBox.Show("You must be an Administrator to delete contacts")
            Exit Sub
        End If

        If cannotDelete Then
            MessageBox.Show("You cannot delete a contact from this list.")
            Exit Sub
        End If

        If buttonTag = 3 Then
            Dim todeleteResp As DialogResult

            todeleteResp = MessageBox.Show("Are you sure you want to delete from the Accepted list?", "Delete Contacts", MessageBoxButtons.YesNo)

            If todeleteResp = DialogResult.No Then

                Exit Sub

            End If
        End If

        Dim deleteResp As DialogResult

        deleteResp = MessageBox.Show("Are you sure you want to delete these contacts? They CANNOT be recovered after deletion",
                                         "Delete Contacts Permanently", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)


        If deleteResp = DialogResult.No Then

            Exit Sub

        End If



        Try
            For Each gridRow As DataGridViewRow In Me.DataGridView1.SelectedRows

                If buttonTag = 2 Or buttonTag = 8 Then

                    DataModel1.DeleteContactNoReply(BindingSource1(gridRow.Index).Item("ContactId"), BindingSource1(gridRow.Index).Item("Name").ToString)

                Else
                    DataModel1.DeleteContact(BindingSource1(gridRow.Index).Item("EventId"), BindingSource1(gridRow.Index).Item("ContactId"))
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


        MessageBox.Show("Contacts will be deleted within an hour")

        If buttonTag = 3 Then
            BarButtonItem3.PerformClick()
        ElseIf buttonTag = 4 Then
            BarButtonItem4.PerformClick()
        ElseIf buttonTag = 5 Then
            BarButtonItem5.PerformClick()
        End If

    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        Dim rowIndex As Integer = DataGridView1.SelectedRows(0).Index

        If BindingSource1.Current("Restricted") Then
            If Not HasRestricted() Then
                MessageBox.Show("This contact Is Restricted - you do Not have permission to open it")
                Exit Sub
            End If

        End If

        Application.Factory.ShowContact(BindingSource1(rowIndex).Item("ContactId").ToString, BindingSource1(rowIndex).Item("Name").ToString, CInt(BindingSource1(rowIndex).Item("Descriptor")))

    End Sub

    Private Function HasRestricted() As Boolean


        Dim drUser() As DataRow = Application.CustomTables.Tables("Users").Select(String.Format("Username='{0}'", Application.LoginName))

        If drUser.Length = 0 Then
            Return False
        End If

        If drUser(0).IsNull("AllowRestrictedAccess") Then
            Return False
        End If

        Return CBool(drUser(0).Item("AllowRestrictedAccess"))

    End Function

    Private Sub BarButtonItem13_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem13.ItemClick

        ContextMenuStrip1.Items.Clear()

        Dim mystatusList() As DataRow = Application.CustomTables.Tables("Status").Select("StatusType=12")

        If mystatusList.Length > 0 Then
            For Each dr As DataRow In mystatusList
                ContextMenuStrip1.Items.Add(dr.Item("StatusValue").ToString, My.Resources.LegendHS, AddressOf OnStatusChanged)
            Next
        Else

            For Each statusStr As String In statuses
                Me.ContextMenuStrip1.Items.Add(statusStr, My.Resources.LegendHS, AddressOf OnStatusChanged)
            Next
        End If

        ContextMenuStrip1.Show(Me.DataGridView1, New Point(50, 100))

    End Sub
    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim journalCmd As String = "Insert Into Journal (EventId, EventDate,Event, Username,Text,Value, EntityId, Name) Values
                                    ('{0}','{1}',45,'{2}','{3}',0,'{4}','{5}')"

        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        For Each gridRow As DataGridViewRow In Me.DataGridView1.SelectedRows
            Dim rowIndex As Integer = gridRow.Index

            If Not Application.DataService.Datasave.SQLNonQuery(String.Format("Update Contacts Set GDPRStatus='{0}' Where ContactId='{1}'", sender.text.ToString.Replace("'", "''"), BindingSource1(rowIndex).Item("ContactId").ToString.Replace("'", "''"))) Then
                MessageBox.Show("There was an error updating the status")
                Exit Sub
            End If

            Dim Key As String = Application.Factory.GetStringKey

            If Not Application.DataService.Datasave.SQLNonQuery(String.Format(journalCmd, Key, Date.Now.ToString("yyyy-MM-ddTHH:mm:00", System.Globalization.CultureInfo.InvariantCulture), Application.LoginName.Replace("'", "''"), sender.text.ToString.Replace("'", "''"), BindingSource1(rowIndex).Item("ContactId").ToString.Replace("'", "''"), BindingSource1(rowIndex).Item("Name").ToString.Replace("'", "''"))) Then
                MessageBox.Show("There was an error updating the status")
                Exit Sub
            End If
        Next

        If buttonTag = 3 Then
            BarButtonItem3.PerformClick()
        ElseIf buttonTag = 4 Then
            BarButtonItem4.PerformClick()
        ElseIf buttonTag = 5 Then
            BarButtonItem5.PerformClick()
        ElseIf buttonTag = 7 Then
            BarButtonItem7.PerformClick()
        ElseIf buttonTag = 2 Then
            BarButtonItem2.PerformClick()
        ElseIf buttonTag = 9 Then
            BarButtonItem9.PerformClick()
        ElseIf buttonTag = 8 Then
            BarButtonItem8.PerformClick()
        End If

    End Sub


End Class
