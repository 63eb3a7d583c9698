' Jobs of 032_GDPRManager, run from the host's Administration menu in a document tab.
Imports Xunit

Public Class GDPRManagerTests
    ''' <summary>Contacts and their journal events (40 requested, 43 replied, 44 deleted, 45 set by hand, 46 unsubscribed) in the week of 4 March 2024.</summary>
    Private Shared Sub Seed()
        Db.Reset("Contacts", "Journal", "Status")
        ' Descriptor 2 marks candidates. Fay, registered on 5 March with no GDPRStatus, and Hal,
        ' whose status is empty, are the candidates without GDPR, while Bob is a candidate with a
        ' status. Hal also has Restricted 1, which the double-click test relies on.
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Title, FirstName, LastName, Descriptor, Email, RegDate, GDPRStatus, Restricted) VALUES " &
                "('c2','Bob Manual','Mr','Bob','Manual',2,'bob@x.com','2023-01-01','Legitimate Interest',0), ('c3','Cat Agreed','Ms','Cat','Agreed',1,'cat@x.com','2023-01-01',NULL,NULL)," &
                "('c4','Dan Denied','Mr','Dan','Denied',1,'dan@x.com','2023-01-01',NULL,0), ('c5','Eve Silent','Ms','Eve','Silent',1,'eve@x.com','2023-01-01',NULL,0)," &
                "('c6','Fay New','Ms','Fay','New',2,'fay@x.com','2024-03-05 09:00',NULL,0), ('c7','Gus Unsub','Mr','Gus','Unsub',1,'gus@x.com','2023-01-01',NULL,0)," &
                "('c8','Hal NoGdpr','Mr','Hal','NoGdpr',2,'','2023-01-01','',1), ('c9','Ivy Gone','Ms','Ivy','Gone',1,'ivy@x.com','2023-01-01',NULL,0)," &
                "('c10','Jon Manual','Mr','Jon','Manual',1,'jon@x.com','2023-01-01','Not Known',0)")
        ' Ivy's request of 1 February is outside the week and her denial has Value 1, so she is in
        ' no list, while Dan's denial with Value 0 puts him in Declined. Jon's entry at 23:00 on
        ' 10 March still counts, so the whole end day is included. j7 names c0, which has no
        ' contact row.
        Db.Exec("INSERT INTO Journal (EventId, EventDate, Event, Text, Value, EntityId, Name) VALUES " &
                "('j1','2024-03-05 10:00',40,'',NULL,'c5','Eve Silent'), ('j2','2024-03-04 10:00',40,'',NULL,'c3','Cat Agreed'), ('j0','2024-02-01',40,'',NULL,'c9','Ivy Gone')," &
                "('j3','2024-03-06',43,'Consents agreed',0,'c3','Cat Agreed'), ('j4','2024-03-06',43,'Consents denied',0,'c4','Dan Denied'), ('j5','2024-03-06',43,'Consents denied',1,'c9','Ivy Gone')," &
                "('j6','2024-03-07',45,'Legitimate Interest',0,'c2','Bob Manual'), ('j7','2024-03-08',44,'old@x.com',NULL,'c0','Old Contact')," &
                "('j8','2024-03-08',46,'Unsubscribed by link',NULL,'c7','Gus Unsub'), ('j9','2024-03-10 23:00',45,'Not Known',0,'c10','Jon Manual')")
    End Sub

    Private Shared Function Open() As Form
        ClickMenu("GDPRManager")
        Dim f As Form = Nothing
        Run(Sub()
                f = ActiveInspector()
                ' Every test works in the week of 4 to 10 March, set once the tab is open.
                Field(f, "BarEditItem1").EditValue = New Date(2024, 3, 4)
                Field(f, "BarEditItem2").EditValue = New Date(2024, 3, 10)
            End Sub)
        Return f
    End Function

    Private Shared Function Names(f As Form) As List(Of String)
        Return Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Name").Value.ToString).ToList
    End Function

    ''' <summary>Shows a list and selects the rows of the named contacts, the first one current.</summary>
    Private Shared Sub Pick(f As Form, button As String, ParamArray picked() As String)
        Field(f, button).PerformClick()
        Dim grid = Find(Of DataGridView)(f, "DataGridView1")
        ' The selection is cleared first. The first matching row is made current before any row is
        ' selected, so the current row is the first picked name in grid order. Names that are not
        ' in the list are skipped without error.
        grid.ClearSelection()
        For Each r As DataGridViewRow In grid.Rows
            If picked.Contains(r.Cells("Name").Value.ToString) Then
                If grid.SelectedRows.Count = 0 Then grid.CurrentCell = r.Cells("Name")
                r.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each case clicks one list button and expects the names in grid order. For BarButtonItem5,
    ''' Eve is listed because she was asked on 5 March and has not replied, while Cat's request has
    ''' a reply.
    ''' </summary>
    <Theory>
    <InlineData("BarButtonItem1", "Cat Agreed,Eve Silent")>
    <InlineData("BarButtonItem2", "Bob Manual,Jon Manual")>
    <InlineData("BarButtonItem3", "Cat Agreed")>
    <InlineData("BarButtonItem4", "Dan Denied")>
    <InlineData("BarButtonItem5", "Eve Silent")>
    <InlineData("BarButtonItem6", "Old Contact")>
    <InlineData("BarButtonItem7", "Fay New")>
    <InlineData("BarButtonItem8", "Gus Unsub")>
    <InlineData("BarButtonItem9", "Fay New,Hal NoGdpr")>
    Public Sub Listings_ShowTheContactsOfEachListInThePeriod(button As String, expected As String)
        Seed()
        Dim f = Open()
        Dim listed As List(Of String) = Nothing
        Run(Sub()
                Field(f, button).PerformClick()
                listed = Names(f)
            End Sub)
        CloseTab()
        Assert.Equal(expected.Split(","c), listed)
        ' The status text counts the rows and calls them Candidates only for BarButtonItem9.
        Assert.Equal(listed.Count & If(button = "BarButtonItem9", " Candidates", " Contacts"), RSObjectModel.Application.StatusText)
    End Sub

    <Fact>
    Public Sub Ribbon_ShowsEveryButtonWhereAMouseClickRunsIt()
        Seed()
        Dim f = Open()
        Dim clicked As New List(Of String)
        Run(Sub()
                ' Each of the 13 buttons gets a handler that records its caption, and then its
                ' single on-screen view is clicked. A caption shows up only if that click reaches
                ' the item.
                For i = 1 To 13
                    Dim item = Field(f, "BarButtonItem" & i)
                    AddHandler CType(item, DevExpress.XtraBars.BarItem).ItemClick, Sub(s, e) clicked.Add(e.Item.Caption)
                    ClickOnScreen(CType(Field(item, "Views"), List(Of Control)).Single)
                Next
                ' Change Status, the last button, opens ContextMenuStrip1, which is closed before
                ' the tab.
                CType(Field(f, "ContextMenuStrip1"), ContextMenuStrip).Close()
            End Sub)
        CloseTab()
        Assert.Equal({"Consents Requested", "Manually Entered", "Accepted", "Declined", "No Reply", "Deleted", "New Candidates", "UnSubscribes",
                      "Candidates No GDPR", "E-Mail Selected", "E-Mail SendGrid", "Delete Selected", "Change Status"}, clicked)
    End Sub

    <Fact>
    Public Sub ManuallyEntered_RightClickStatusFiltersTheList()
        Seed()
        Dim f = Open()
        Dim filtered, all As List(Of String)
        Run(Sub()
                Field(f, "BarButtonItem2").PerformClick()
                Dim menu = Find(Of DataGridView)(f, "DataGridView1").ContextMenuStrip
                ' The grid's own context menu filters by GDPR status: Legitimate Interest keeps
                ' Bob, and Cancel Filter brings Jon back.
                menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Legitimate Interest").PerformClick()
                filtered = Names(f)
                menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Cancel Filter").PerformClick()
                all = Names(f)
            End Sub)
        CloseTab()
        Assert.Equal({"Bob Manual"}, filtered)
        Assert.Equal({"Bob Manual", "Jon Manual"}, all)
    End Sub

    <Fact>
    Public Sub EMailSelected_HandsTheSelectedContactsToTheHostsEmailTab()
        Seed()
        Dim f = Open()
        Run(Sub()
                ' Cat and Eve are picked from Consents Requested before E-Mail Selected runs.
                Pick(f, "BarButtonItem1", "Cat Agreed", "Eve Silent")
                Field(f, "BarButtonItem10").PerformClick()
            End Sub)
        CloseTab()
        Dim tab = RSObjectModel.Application.Factory.EmailTab
        Assert.Equal("Data Protection Consent Request", tab.Subject)
        Assert.True(tab.isGDPR AndAlso tab.IsMailShot AndAlso tab.RecipObj.IsGDPR)
        ' Recipients are sorted before the comparison, so the order in which the tab received them
        ' does not matter.
        Assert.Equal({"c3|cat@x.com", "c5|eve@x.com"}, tab.Recipients.OrderBy(Function(r) r))
    End Sub

    <Fact>
    Public Sub EMailSendGrid_SendsTheSelectedContactsThroughTheHostsMailer()
        Seed()
        Dim f = Open()
        Dim mailer = RSObjectModel.Application.Factory.SendGridMailer
        ' The mailer is cleared first so that recipients left from another test do not count.
        mailer.Recipients.Clear()
        Run(Sub()
                Pick(f, "BarButtonItem5", "Eve Silent")
                Field(f, "BarButtonItem11").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal({"c5|eve@x.com|Eve Silent"}, mailer.Recipients)
        ' The last opened entry records a send with one recipient.
        Assert.Equal("Send|1", RSObjectModel.Application.Factory.Opened.Last)
    End Sub

    <Theory>
    <InlineData("BarButtonItem4", "BarButtonItem10")>
    <InlineData("BarButtonItem6", "BarButtonItem11")>
    Public Sub EMail_IsRefusedForDeclinedAndDeletedContacts(list As String, mail As String)
        Seed()
        Dim f = Open()
        Run(Sub()
                ' Each list holds only one of the two names, so one contact is picked: Dan from
                ' Declined or Old Contact from Deleted.
                Pick(f, list, "Dan Denied", "Old Contact")
                Field(f, mail).PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal("You cannot E-Mail a deleted contact or contact with status of Declined", Messages.Last)
        Assert.DoesNotContain("EmailTab", RSObjectModel.Application.Factory.Opened)
    End Sub

    <Fact>
    Public Sub DeleteSelected_MarksTheAcceptedReplyAndRestrictsTheContact()
        Seed()
        Dim f = Open()
        ' Two Yes answers are queued ahead of the delete, so any confirmation it asks for is
        ' accepted.
        Answers.Enqueue(DialogResult.Yes)
        Answers.Enqueue(DialogResult.Yes)
        Run(Sub()
                Pick(f, "BarButtonItem3", "Cat Agreed")
                Field(f, "BarButtonItem12").PerformClick()
            End Sub)
        CloseTab()
        ' Deletion marks Cat's accepted reply j3 with Value 1, the same value that keeps Ivy's j5
        ' out of Declined.
        Assert.Equal(1, Db.Query("SELECT Value FROM Journal WHERE EventId='j3'").Rows(0)(0))
        Assert.Equal(True, Db.Query("SELECT Restricted FROM Contacts WHERE ContactId='c3'").Rows(0)(0))
        Assert.Equal("Contacts will be deleted within an hour", Messages.Last)
    End Sub

    <Fact>
    Public Sub DeleteSelected_FromUnsubscribesWritesANoReplyEventAndRestrictsTheContact()
        Seed()
        Dim f = Open()
        Run(Sub()
                ' Gus has an unsubscribe event but no reply. Deleting him must add an event 43 'No
                ' Reply' that carries his name and Value 1.
                Pick(f, "BarButtonItem8", "Gus Unsub")
                Field(f, "BarButtonItem12").PerformClick()
            End Sub)
        CloseTab()
        Dim reply = Db.Query("SELECT Name, Value FROM Journal WHERE Event=43 AND Text='No Reply' AND EntityId='c7'")
        Assert.Equal(1, reply.Rows.Count)
        Assert.Equal({"Gus Unsub", "1"}, {reply.Rows(0)(0).ToString, reply.Rows(0)(1).ToString})
        Assert.Equal(True, Db.Query("SELECT Restricted FROM Contacts WHERE ContactId='c7'").Rows(0)(0))
    End Sub

    <Theory>
    <InlineData("BarButtonItem4", False, "Yes", "You must be an Administrator to delete contacts")>
    <InlineData("BarButtonItem1", True, "Yes", "You cannot delete a contact from this list.")>
    <InlineData("BarButtonItem4", True, "No", "Are you sure you want to delete these contacts? They CANNOT be recovered after deletion")>
    Public Sub DeleteSelected_NeedsAnAdministratorADeletableListAndConfirmation(list As String, admin As Boolean, answer As String, message As String)
        Seed()
        Dim f = Open()
        ' IsAdministrator is put back to True in Finally, because later tests run with it set.
        RSObjectModel.Application.Settings.IsAdministrator = admin
        Answers.Enqueue(If(answer = "Yes", DialogResult.Yes, DialogResult.No))
        Try
            Run(Sub()
                    ' Each list holds one of Dan and Cat. Declined is used for the
                    ' non-administrator and No-answer cases, and Consents Requested for the list
                    ' that may not be deleted from.
                    Pick(f, list, "Dan Denied", "Cat Agreed")
                    Field(f, "BarButtonItem12").PerformClick()
                End Sub)
        Finally
            RSObjectModel.Application.Settings.IsAdministrator = True
        End Try
        CloseTab()
        ' With the No answer, the last message is the confirmation question itself.
        Assert.Equal(message, Messages.Last)
        ' Nothing may change here: j5's Value 1 and c8's Restricted flag both come from the seeded
        ' rows.
        Assert.Equal(0, Db.Query("SELECT * FROM Journal WHERE Value=1 AND EventId<>'j5'").Rows.Count)
        Assert.Equal(0, Db.Query("SELECT * FROM Contacts WHERE Restricted=1 AND ContactId<>'c8'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ChangeStatus_SetsTheContactsStatusAndJournalsIt()
        Seed()
        Dim f = Open()
        Dim listed As List(Of String) = Nothing
        Run(Sub()
                Pick(f, "BarButtonItem9", "Fay New")
                Field(f, "BarButtonItem13").PerformClick()
                ' Fay gets Consents Agreed and the list is refreshed, so only Hal is left among
                ' the candidates without GDPR.
                CType(Field(f, "ContextMenuStrip1"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Consents Agreed").PerformClick()
                listed = Names(f)
                Pick(f, "BarButtonItem2", "Bob Manual", "Jon Manual")
                Field(f, "BarButtonItem13").PerformClick()
                ' Bob and Jon both get Delete Pending in one step.
                CType(Field(f, "ContextMenuStrip1"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Delete Pending").PerformClick()
            End Sub)
        CloseTab()
        Assert.Equal(2, Db.Query("SELECT * FROM Contacts WHERE GDPRStatus='Delete Pending' AND ContactId IN ('c2','c10')").Rows.Count)
        Assert.Equal("Consents Agreed", Db.Query("SELECT GDPRStatus FROM Contacts WHERE ContactId='c6'").Rows(0)(0))
        Dim j = Db.Query("SELECT Username, Text, Value, Name FROM Journal WHERE Event=45 AND EntityId='c6'")
        ' The event 45 row records the current user admin, the new status, Value 0 and the
        ' contact's name.
        Assert.Equal({"admin", "Consents Agreed", "0", "Fay New"}, j.Rows(0).ItemArray.Select(Function(v) v.ToString))
        Assert.Equal({"Hal NoGdpr"}, listed)
    End Sub

    <Theory>
    <InlineData("Fay New", "Contact|c6|Fay New|2")>
    <InlineData("Hal NoGdpr", Nothing)>
    Public Sub DoubleClick_OpensTheContactUnlessRestricted(name As String, opened As String)
        Seed()
        Dim f = Open()
        Run(Sub()
                Pick(f, "BarButtonItem9", name)
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                ' OnDoubleClick is protected and is invoked by reflection on the row picked above.
                ' Fay opens with her id, name and Descriptor 2, while Hal's Restricted flag stops
                ' the open.
                grid.GetType.GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
            End Sub)
        CloseTab()
        If opened Is Nothing Then
            ' The message is compared exactly as written, including its capital letters.
            Assert.Equal("This contact Is Restricted - you do Not have permission to open it", Messages.Last)
            Assert.DoesNotContain(RSObjectModel.Application.Factory.Opened, Function(o) o.StartsWith("Contact|"))
        Else
            Assert.Contains(opened, RSObjectModel.Application.Factory.Opened)
        End If
    End Sub
End Class
