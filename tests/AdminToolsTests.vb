' Jobs of the admin tools 001_SkillsConsolidator, 017_RecoverDeletedItems and 028_ValidateEMailAddresses,
' each run from the host's menu item as the user would.
Imports Xunit

''' <summary>
''' Checks three admin tools and the T-SQL rewriter by driving them as a user would. Each tool test
''' resets its tables and registers an OnDialog handler that clicks the form's buttons and closes
''' it. It then opens the tool with ClickMenu and checks the rows, files and last message left
''' behind. The handler must be registered before ClickMenu, since it runs against the form the menu
''' item shows, and any Yes/No reply is queued in Answers beforehand. SqlRewriteTests compares
''' ToMariaDb output with expected text and runs one rewritten query against the database.
''' </summary>
Public Class SkillsConsolidatorTests
    <Fact>
    Public Sub Start_MergesSkillsOfTheChosenTypeThatShareAName()
        Db.Reset("Skills", "SkillInstances")
        ' The third value is a skill type. The two type-0 java rows share a name and merge, while
        ' the sql rows differ in type and stay apart, leaving 3 of the 4 rows.
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0), ('s2','java',0), ('s3','sql',0), ('s4','sql',1)")
        Db.Exec("INSERT INTO SkillInstances VALUES ('1a','s2','c1'), ('1b','s3','c1')")
        Dim listed As New List(Of String)
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     Find(Of Button)(f, "Button2").PerformClick()
                     ' The list is read after the second Button2 click and holds java alone.
                     listed.AddRange(Find(Of ListBox)(f, "ListBox1").Items.Cast(Of Object).Select(Function(o) o.ToString))
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Assert.Equal({"java"}, listed)
        Assert.Equal(3, Db.Query("SELECT * FROM Skills").Rows.Count)
        ' Instance 1a, which pointed at the removed s2, now points at the surviving s1. 1b on s3
        ' is untouched.
        Assert.Equal("s1", Db.Query("SELECT SkillId FROM SkillInstances WHERE SkillInstId='1a'").Rows(0)(0))
        Assert.StartsWith("Consolidation complete", Messages.Last)
    End Sub

    <Fact>
    Public Sub Start_SaysSoWhenNoSkillsNeedMerging()
        Db.Reset("Skills", "SkillInstances")
        ' The names match but the types differ, so nothing merges and both rows remain.
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0), ('s2','java',1)")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Assert.Equal("There were no skills requiring consolidation", Messages.Last)
        Assert.Equal(2, Db.Query("SELECT * FROM Skills").Rows.Count)
    End Sub

    <Fact>
    Public Sub Start_SaysSoWhenTheSkillsTableIsEmpty()
        ' An empty table gives the same message as one with nothing to merge.
        Db.Reset("Skills", "SkillInstances")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Assert.Equal("There were no skills requiring consolidation", Messages.Last)
    End Sub

    <Fact>
    Public Sub ExportButtons_WriteTheTablesAsXmlToMyDocuments()
        Db.Reset("Skills", "SkillInstances")
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0)")
        ' The instance ids start with 1 and 9. As the assertions show, each is written to a file
        ' named by that first character, SkillInstances1.xml and SkillInstances9.xml, beside
        ' Skills.xml.
        Db.Exec("INSERT INTO SkillInstances VALUES ('1a','s1','c1'), ('9z','s1','c2')")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                     Find(Of Button)(f, "Button4").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Dim docs = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Assert.Contains("1a", IO.File.ReadAllText(IO.Path.Combine(docs, "SkillInstances1.xml")))
        Assert.Contains("9z", IO.File.ReadAllText(IO.Path.Combine(docs, "SkillInstances9.xml")))
        Assert.Contains("java", IO.File.ReadAllText(IO.Path.Combine(docs, "Skills.xml")))
    End Sub
End Class

Public Class RecoverDeletedItemsTests
    Private Shared Sub Deleted()
        Db.Reset("Contacts", "Companies", "Vacancies", "Journal", "LogItems")
        ' Descriptor 99 marks the deleted contacts. c3, with Descriptor 1, is live and never
        ' listed.
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Descriptor) VALUES ('c1','Ann Client',99), ('c2','Bob Candidate',99), ('c3','Live Client',1)")
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName, AccessList) VALUES ('co1','Gone Ltd','x')")
        Db.Exec("INSERT INTO Vacancies (JobNumber, JobTitle, Status) VALUES ('v1','Welder',99)")
        ' Each Journal row records one deleted item. As the listings assert, event 17 with Value 1
        ' lands in the client list and with Value 2 in the candidate list, 19 in the company list
        ' and 39 in the vacancy list.
        Db.Exec("INSERT INTO Journal (EventId, EventDate, Event, Username, Value, EntityId) VALUES " &
                "('j1','2024-01-02',17,'admin',1,'c1'), ('j2','2024-01-02',17,'admin',2,'c2'), ('j3','2024-01-02',19,'admin',0,'co1'), ('j4','2024-01-02',39,'admin',0,'v1')")
    End Sub

    ''' <summary>Clicks a list button; returns the grid's visible columns, then the listed names.</summary>
    Private Shared Function Listed(f As Form, button As String) As List(Of String)
        Find(Of Button)(f, button).PerformClick()
        Dim grid = Find(Of DataGridView)(f, "DataGridView1")
        ' The vacancy list has no Name column, so its title is read from Position.
        Dim column = If(button = "Button2", "Position", "Name")
        ' Hidden columns are left out, so the header string shows only what the user sees.
        Dim columns = String.Join(" ", grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name))
        Return {columns}.Concat(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(column).Value.ToString)).ToList
    End Function

    <Fact>
    Public Sub ListButtons_ShowTheDeletedItemsOfEachKind_OneAfterAnother()
        Deleted()
        Dim lists As New List(Of List(Of String))
        OnDialog(Sub(f)
                     ' Button1 comes again at the end and its list must match the first, so
                     ' switching kinds rebuilds the columns each time.
                     For Each b In {"Button1", "Button4", "Button3", "Button2", "Button1"}
                         lists.Add(Listed(f, b))
                     Next
                     f.Close()
                 End Sub)
        ClickMenu("RecoverDeletedItems")
        Assert.Equal({"Name Company JobTitle Owner DeletedBy DateDeleted EventId", "Ann Client"}, lists(0))
        Assert.Equal({"Name JobTitle Owner DeletedBy DateDeleted EventId", "Bob Candidate"}, lists(1))
        Assert.Equal({"Name Owner DeletedBy DateDeleted EventId", "Gone Ltd"}, lists(2))
        Assert.Equal({"Company Position Client Owner DeletedBy DateDeleted EventId", "Welder"}, lists(3))
        Assert.Equal(lists(0), lists(4))
    End Sub

    <Fact>
    Public Sub RecoverSelected_RestoresTheClientLogsItAndDropsTheJournalRow()
        Deleted()
        Dim after As List(Of String) = Nothing
        OnDialog(Sub(f)
                     Listed(f, "Button1")
                     ' The selected row is what Button5 acts on. Afterwards the grid is read again
                     ' and must be empty.
                     Find(Of DataGridView)(f, "DataGridView1").Rows(0).Selected = True
                     Find(Of Button)(f, "Button5").PerformClick()
                     after = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value.ToString).ToList
                     f.Close()
                 End Sub)
        ClickMenu("RecoverDeletedItems")
        Assert.Empty(after)
        ' Recovery sets Descriptor back to 1, the value of the live contact c3. It also deletes j1
        ' and writes a log item on c1.
        Assert.Equal(1, Db.Query("SELECT Descriptor FROM Contacts WHERE ContactId='c1'").Rows(0)(0))
        Assert.Equal(0, Db.Query("SELECT * FROM Journal WHERE EventId='j1'").Rows.Count)
        Assert.Equal("Item recovered - was previously deleted", Db.Query("SELECT Subject FROM LogItems WHERE ItemId='c1'").Rows(0)(0))
        Assert.Equal("Deleted item(s) recovered", Messages.Last)
    End Sub

    <Theory>
    <InlineData(False, "Yes", 1)>
    <InlineData(True, "No", 1)>
    <InlineData(True, "Yes", 0)>
    Public Sub FullyDelete_NeedsDeletePermissionAndConfirmation(allowDelete As Boolean, answer As String, vacanciesLeft As Integer)
        Deleted()
        ' There are three cases. No permission keeps the vacancy and shows the permission message;
        ' permission with No keeps it; permission with Yes removes it.
        Db.Exec("UPDATE Users SET AllowDelete=@p0 WHERE Username='admin'", allowDelete)
        ' The reply is queued before the dialog opens and answers the confirmation asked on
        ' Button6.
        Answers.Enqueue(If(answer = "Yes", DialogResult.Yes, DialogResult.No))
        OnDialog(Sub(f)
                     Listed(f, "Button2")
                     Find(Of DataGridView)(f, "DataGridView1").Rows(0).Selected = True
                     Find(Of Button)(f, "Button6").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("RecoverDeletedItems")
        Assert.Equal(vacanciesLeft, Db.Query("SELECT * FROM Vacancies").Rows.Count)
        If Not allowDelete Then Assert.Equal("You do not have Delete permission", Messages.Last)
        ' AllowDelete goes back to 1 for the tests that follow.
        Db.Exec("UPDATE Users SET AllowDelete=1 WHERE Username='admin'")
    End Sub
End Class

Public Class ValidateEMailAddressesTests
    <Fact>
    Public Sub Validate_MarksInvalidAddressesCorrectsSpacesAndCloseSavesTheLogNotes()
        Db.Reset("Contacts", "LogItems")
        ' c2 lacks an @, c3 has a space inside, c4 has two @ and c5 is blank. c1 is well formed.
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Email, Descriptor) VALUES " &
                "('c1','Good','ann@example.com',1), ('c2','No At','bob.example.com',2), ('c3','Spaced','c ox@example.com',2), ('c4','Bad','dee@@x',1), ('c5','Blank','',2)")
        Dim stats As New Dictionary(Of String, String)
        Dim invalid As New List(Of String)
        OnDialog(Sub(f)
                     Find(Of CheckBox)(f, "CheckBox1").Checked = True
                     Find(Of Button)(f, "Button1").PerformClick()
                     For Each r As DataGridViewRow In Find(Of DataGridView)(f, "DataGridView2").Rows
                         ' Stats are keyed by the label in the first cell. Rows without a label
                         ' are skipped, and a null value is stored as empty.
                         If r.Cells(0).Value IsNot Nothing Then stats(r.Cells(0).Value.ToString) = If(r.Cells(1).Value, "").ToString
                     Next
                     invalid.AddRange(Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DisplayName").Value.ToString))
                     ' Button2 closes the tool, and the log notes are checked only after it has
                     ' done so.
                     Find(Of Button)(f, "Button2").PerformClick()
                 End Sub)
        ClickMenu("ValidateEMailAddresses")
        Dim email = Function(id As String) Db.Query("SELECT Email FROM Contacts WHERE ContactId=@p0", id).Rows(0)(0).ToString
        Assert.Equal("ann@example.com", email("c1"))
        ' Invalid addresses are kept but prefixed with a question mark, as for c4. The space in c3
        ' is removed instead, making it the one corrected address.
        Assert.Equal("?bob.example.com", email("c2"))
        Assert.Equal("cox@example.com", email("c3"))
        Assert.Equal("?dee@@x", email("c4"))
        ' Only c2 and c4 are listed as invalid. The blank c5 is neither listed nor counted as
        ' corrected, though it is among the 5 scanned.
        Assert.Equal({"No At", "Bad"}, invalid)
        Assert.Equal("5", stats("Total Contacts Scanned"))
        Assert.Equal("1", stats("Corrected Email Addresses"))
        ' There is one log note per invalid address, so two.
        Assert.Equal(2, Db.Query("SELECT * FROM LogItems WHERE Subject LIKE 'The E-Mail address % may not be valid.%'").Rows.Count)
    End Sub

    <Fact>
    Public Sub Validate_WithNoContactsFinishesTheScan()
        Db.Reset("Contacts", "LogItems")
        Dim corrected As Object = Nothing
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button1").PerformClick()
                     ' Row index 11 of the stats grid must read "0" when no contacts exist,
                     ' showing the scan still fills its results.
                     corrected = Find(Of DataGridView)(f, "DataGridView2").Rows(11).Cells(1).Value
                     Find(Of Button)(f, "Button2").PerformClick()
                 End Sub)
        ClickMenu("ValidateEMailAddresses")
        Assert.Equal("0", corrected)
    End Sub
End Class

Public Class SqlRewriteTests
    ''' <summary>
    ''' Each pair maps one T-SQL form to its MariaDB text. TOP 1 becomes a trailing LIMIT 1, and
    ''' quoted 'True' and 'false' become 1 and 0. Written dates become yyyy-MM-dd HH:mm:ss. UPDATE
    ''' ... FROM ... JOIN moves the join before SET and qualifies the set column. 'Topaz' stays as
    ''' it is although it contains Top. A select-list Type='Client' becomes 'Client' AS Type while
    ''' the WHERE comparison stays. information_schema.Columns is narrowed to the current schema.
    ''' </summary>
    <Theory>
    <InlineData("Select top 1 EventDate From Journal Order By EventDate DESC", "Select EventDate From Journal Order By EventDate DESC LIMIT 1")>
    <InlineData("SELECT * FROM Vacancies WHERE CVSent = 'True' AND Offered='false'", "SELECT * FROM Vacancies WHERE CVSent = 1 AND Offered= 0")>
    <InlineData("Select * From LogItems Where LogDate >= '1 Jan 2019' And LogDate < '15 February 2019 14:30'", "Select * From LogItems Where LogDate >= '2019-01-01 00:00:00' And LogDate < '2019-02-15 14:30:00'")>
    <InlineData("UPDATE Contracts2 SET Sector = Companies.Sector FROM Contracts2 INNER JOIN Companies ON Contracts2.CompanyId = Companies.CompanyId WHERE Contracts2.Sector IS NULL",
                "UPDATE Contracts2 INNER JOIN Companies ON Contracts2.CompanyId = Companies.CompanyId SET Contracts2.Sector = Companies.Sector WHERE Contracts2.Sector IS NULL")>
    <InlineData("Select Name From Teams Where Name = 'Topaz'", "Select Name From Teams Where Name = 'Topaz'")>
    <InlineData("SELECT Username, Type='Client', Name FROM A WHERE Type='x' Union SELECT Username, Type ='RS Log In' , '' FROM B",
                "SELECT Username, 'Client' AS Type, Name FROM A WHERE Type='x' Union SELECT Username, 'RS Log In' AS Type , '' FROM B")>
    <InlineData("Select Column_Name FROM information_schema.Columns Where Table_Name = 'Contracts2' AND Column_Name='WorkHours'",
                "Select Column_Name FROM (SELECT * FROM information_schema.Columns WHERE TABLE_SCHEMA = DATABASE()) AS Columns Where Table_Name = 'Contracts2' AND Column_Name='WorkHours'")>
    Public Sub TSqlFormsAreRewrittenForMariaDb(tsql As String, expected As String)
        Assert.Equal(expected, RSObjectModel.SqlRewrite.ToMariaDb(tsql))
    End Sub

    <Fact>
    Public Sub RewrittenFormsRunOnTheDatabase()
        Db.Reset("Teams")
        Db.Exec("INSERT INTO Teams (TeamId, TeamName) VALUES ('1','a'), ('2','b'), ('3','c')")
        ' (TeamId = '3') = 'False' keeps teams a and b, ORDER BY TeamName DESC puts b first, and
        ' TOP 1 keeps only b.
        Assert.Equal("b", Db.Query("SELECT TOP 1 TeamName FROM Teams WHERE (TeamId = '3') = 'False' ORDER BY TeamName DESC").Rows(0)(0))
    End Sub
End Class
