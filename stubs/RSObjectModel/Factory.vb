' Stand-in for the host's RSObjectModel.Factory: keys, data objects and the host's own screens.
' The host screens (contact, company, vacancy, log item, user picker, column selector, mailers,
' market map) are plain stand-ins that show what they were handed; Factory.Opened keeps each call.
Namespace RSObjectModel

    Public Class Factory
        ''' <summary>What the host was asked to open or send, newest last ("Contact|id|name", ...).</summary>
        Public ReadOnly Property Opened As New List(Of String)

        Public Function GetStringKey() As String
            Return Guid.NewGuid().ToString("N")
        End Function

        Public Function GetDataObject() As Object
            Return New DocumentData
        End Function

        Public Sub ShowContact(contactId As Object, displayName As Object, descriptor As Object)
            Show("Contact", contactId, displayName, descriptor)
        End Sub

        Public Sub ShowCompany(companyId As Object, companyName As Object)
            Show("Company", companyId, companyName)
        End Sub

        Public Sub ShowVacancy(jobNumber As Object, company As Object)
            Show("Vacancy", jobNumber, company)
        End Sub

        ''' <summary>The host's SMS sender: records "SMS|number|text" and returns the sent receipt.</summary>
        Public Function SendSMS(mobile As String, text As String) As String
            Opened.Add("SMS|" & mobile & "|" & text)
            Return "SMS sent to " & mobile & ": " & text
        End Function

        Public Function GetLogItem2(logItemId As String, editable As Boolean, caption As String) As Form
            Opened.Add("LogItem|" & logItemId & "|" & caption)
            Return New HostScreen("Log item " & caption, logItemId)
        End Function

        Public Function GetMarketMap(contactId As String) As Form
            Opened.Add("MarketMap|" & contactId)
            Return New HostScreen("Market map", contactId)
        End Function

        Public Function GetUsersExplorer() As UsersExplorerDialog
            Return New UsersExplorerDialog
        End Function

        Public Function GetColumnSelector(columns As Dictionary(Of String, Boolean)) As ColumnSelectorDialog
            Return New ColumnSelectorDialog(columns)
        End Function

        ''' <summary>The e-mail tab opened last, with what it was handed.</summary>
        Public Property EmailTab As MailTab

        Public Function OpenEmailTab() As MailTab
            Dim tab As New MailTab
            Opened.Add("EmailTab")
            EmailTab = tab
            Return tab
        End Function

        Public ReadOnly Property SendGridMailer As New MailTab
        Public ReadOnly Property RSOutlookMailerObj As New OutlookMailer

        Private Sub Show(kind As String, ParamArray values() As Object)
            Dim text = kind & "|" & String.Join("|", values.Select(Function(v) If(v, "").ToString))
            Opened.Add(text)
            Application.ShowStatus(Me, "Open " & text)
        End Sub
    End Class

    ''' <summary>The data object the host hands a document: its DataSet holds every table's schema.</summary>
    Public Class DocumentData
        Private _ds As DataSet
        Public Function GetDataset() As DataSet
            If _ds Is Nothing Then _ds = Application.DataService.DataServer.GetEmptyDataSet()
            Return _ds
        End Function
    End Class

    ''' <summary>A host screen stand-in: shows its title and what it was handed.</summary>
    Public Class HostScreen
        Inherits Form
        Public Sub New(title As String, text As String)
            Me.Text = title
            Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill})
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.Add(ok)
            AcceptButton = ok
            Size = New Size(320, 160)
        End Sub
    End Class

    ''' <summary>The host's user picker: a list of the users; SelectedUser is the chosen name.</summary>
    Public Class UsersExplorerDialog
        Inherits Form
        Public ReadOnly Property Users As New ListBox With {.Dock = DockStyle.Fill}
        Public Property SelectedUser As String = ""
        Public Sub New()
            Text = "Users"
            For Each r As DataRow In Application.CustomTables.Tables("Users").Rows
                Users.Items.Add(r("Username").ToString)
            Next
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            AddHandler ok.Click, Sub() SelectedUser = If(Users.SelectedItem, "").ToString
            Controls.Add(Users)
            Controls.Add(ok)
        End Sub
    End Class

    ''' <summary>The host's column selector: ticks write back into the dictionary, saved to
    ''' My Documents\RSFormSettings\FileName as "name,True/False" lines.</summary>
    Public Class ColumnSelectorDialog
        Inherits Form
        Public Property FileName As String = ""
        Public ReadOnly Property Columns As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Public Sub New(selection As Dictionary(Of String, Boolean))
            Text = "Select Columns"
            For Each kv In selection
                Columns.Items.Add(kv.Key, kv.Value)
            Next
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            AddHandler ok.Click,
                Sub()
                    Dim lines As New List(Of String)
                    For i = 0 To Columns.Items.Count - 1
                        selection(Columns.Items(i).ToString) = Columns.GetItemChecked(i)
                        lines.Add(Columns.Items(i).ToString & "," & Columns.GetItemChecked(i).ToString)
                    Next
                    If FileName <> "" Then
                        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "RSFormSettings")
                        IO.Directory.CreateDirectory(folder)
                        IO.File.WriteAllLines(IO.Path.Combine(folder, FileName), lines)
                    End If
                End Sub
            Controls.Add(Columns)
            Controls.Add(ok)
        End Sub
    End Class

    ''' <summary>The host's e-mail tab and bulk mailer: keeps the subject and recipients it is handed.</summary>
    Public Class MailTab
        Public Property Subject As String = ""
        Public Property CreateCallBacks As Boolean
        Public Property isGDPR As Boolean
        Public Property IsMailShot As Boolean
        Public Property SearchMailObj As Object
        Public Property RecipObj As New MailRecipients
        Public ReadOnly Property Recipients As New List(Of String)
        Public Property Sent As Boolean

        Public Sub MailSubject(subject As String)
            Me.Subject = subject
        End Sub

        Public Sub Recipient(contactId As String, email As String)
            Recipients.Add(contactId & "|" & email)
            Application.Factory.Opened.Add("Recipient|" & contactId & "|" & email)
        End Sub

        Public Sub AddRecipients(contactId As String, email As String, title As String, name As String, firstName As String, lastName As String)
            Recipients.Add(contactId & "|" & email & "|" & name)
        End Sub

        Public Sub Send()
            Sent = True
            Application.Factory.Opened.Add("Send|" & Recipients.Count)
        End Sub
    End Class

    Public Class MailRecipients
        Public Property IsGDPR As Boolean
    End Class

    Public Class OutlookMailer
        Public ReadOnly Property FormObj As New MailForm
    End Class

    Public Class MailForm
        Public ReadOnly Property Recipients As New List(Of String)
        Public Sub AddRecipient(contactId As String, displayName As String, firstName As String, lastName As String, email As String)
            Recipients.Add(contactId & "|" & email)
        End Sub
    End Class

End Namespace
