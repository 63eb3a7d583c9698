' Lets the user pick one name from a list and hands it back to the caller through SelectedUser and
' the dialog result. The constructor argument decides which list is built on load: an empty string
' lists usernames from the Users table, and "AllocatedTo" lists values from the matching Settings
' rows. The user confirms with the OK button or a double-click, and either one needs an item
' selected. The other button cancels.
Imports System.Windows.Forms
Imports System.Data
Public Class UsersExplorer
    Public SelectedUser As String = ""
    Dim userType As String = ""

    Private Sub UsersExplorer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim dtgUsers As DataTable = RSObjectModel.Application.CustomTables.Tables("Users")

        ' Any value other than the two handled cases only shows an error, leaving the list empty.
        Select Case userType
            Case "" 'all users

                BindingSource1.DataSource = RSObjectModel.Application.CustomTables
                BindingSource1.DataMember = "Users"
                BindingSource1.Sort = "Username ASC"
                Dim row As DataRowView
                ' Rows are read through the binding source so the list follows its ascending
                ' Username sort.
                For Each row In BindingSource1
                    'if suspended, don't add to list

                    If dtgUsers.Columns.Contains("Suspended") AndAlso Not row.Row.IsNull("Suspended") AndAlso CBool(row("Suspended")) = True Then
                        Continue For
                    Else
                        ListBox1.Items.Add(row("UserName").ToString)
                    End If


                Next
                BindingSource1.Dispose()
            Case "AllocatedTo"

                Dim sttgs As DataRow() = RSObjectModel.Application.CustomTables.Tables("Settings").Select("Id = 124")

                ' With no matching rows the form still opens, showing an empty list after the
                ' message.
                If sttgs.Length = 0 Then
                    MessageBox.Show("There are no Users set up for this function")
                    Return
                End If

                Dim dr As DataRow
                For Each dr In sttgs
                    ListBox1.Items.Add(dr("StrValue1").ToString)
                Next


            Case Else
                MessageBox.Show("Error in User specification")
        End Select


    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        userType = ""

    End Sub
    Public Sub New(ByVal userT As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        userType = userT

    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If Not ListBox1.SelectedItems.Count = 0 Then
            ' Only the first selected item is returned.
            SelectedUser = ListBox1.SelectedItems(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub


    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If Not ListBox1.SelectedItems.Count = 0 Then

            SelectedUser = ListBox1.SelectedItems(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
