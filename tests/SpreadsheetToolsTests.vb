' Jobs of the spreadsheet tools 004_DeadAddresses, 026_DeadMobiles and 016_ImportUpdates, each run from
' the host's menu item with a spreadsheet the test writes and picks in the open-file dialog.
Imports System.IO.Compression
Imports Xunit

''' <summary>Writes the test's spreadsheets and answers the open-file dialog with one of them.</summary>
Public Module Sheets
    ''' <summary>An .xlsx file whose first sheet holds the rows given (text cells; Nothing leaves a cell empty).</summary>
    Public Function Xlsx(ParamArray rows()() As String) As String
        ' Each call gets a new GUID file name in the temp folder, so no test overwrites another's
        ' sheet; the file is left there afterwards.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xlsx")
        ' Common stem for the workbook's r prefix and both relationship types, so the
        ' officeDocument and worksheet links share one base.
        Const rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Dim cells As New Text.StringBuilder
        For i = 0 To rows.Length - 1
            ' Sheet rows are 1-based, so rows(0) becomes row r="1".
            cells.Append("<row r=""" & (i + 1) & """>")
            For j = 0 To rows(i).Length - 1
                ' Each cell reference is one letter plus the row number, so i=1, j=1 gives "B2";
                ' ChrW(65 + j) yields only the letters A to Z, which limits a row to 26 values.
                ' Inline strings keep the text inside the cell, so the package needs no
                ' shared-strings part. Escape turns &, < and > into entities. A Nothing value
                ' writes no c element at all, so that cell is simply absent.
                If rows(i)(j) IsNot Nothing Then cells.Append("<c r=""" & ChrW(65 + j) & (i + 1) & """ t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(rows(i)(j)) & "</t></is></c>")
            Next
            cells.Append("</row>")
        Next
        ' The five parts form one chain: content types, the root link to xl/workbook.xml, the
        ' workbook naming one sheet with r:id rId1, and the workbook's links resolving rId1 to
        ' worksheets/sheet1.xml, which holds the rows. Changing an Id or Target on one side needs
        ' the same change on the other.
        Dim parts As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/>" &
                "<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""" & rel & """><sheets><sheet name=""Sheet1"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>" & cells.ToString & "</sheetData></worksheet>"}}
        ' Disposing the archive writes its central directory, so the path is returned only after
        ' this block, once the file is complete.
        Using zip = ZipFile.Open(path, ZipArchiveMode.Create)
            For Each p In parts
                ' Each entry is written as text through a StreamWriter, which uses UTF-8 by
                ' default. The inner Using flushes and closes the entry before the next one is
                ' created, because a Create-mode archive allows only one open entry at a time.
                Using w As New IO.StreamWriter(zip.CreateEntry(p.Key).Open)
                    w.Write(p.Value)
                End Using
            Next
        End Using
        Return path
    End Function

    ''' <summary>Opens a part from its menu item, browses for the file with the button named and does the work on the form.</summary>
    Public Sub OpenWithSheet(menu As String, button As String, file As String, work As Action(Of Form))
        ' Runs on the part's form. The browse click opens the file dialog that Pick answers, so
        ' work sees the loaded sheet. Closing the form afterwards ends the dialog.
        OnDialog(Sub(f)
                     Find(Of Button)(f, button).PerformClick()
                     work(f)
                     f.Close()
                 End Sub)
        ' Registered after the form's handler, in the order the dialogs open: the form first, then
        ' the file dialog its browse button shows.
        Pick(file)
        ' Everything above only registers answers; the dialogs open from here.
        ClickMenu(menu)
    End Sub

    ''' <summary>Answers the next open-file dialog with the file, as the user would: types its name and clicks Open.</summary>
    Public Sub Pick(file As String)
        OnDialog(Sub(f)
                     Dim controls = f.Controls.Cast(Of Control)
                     ' The file-name box is the combo box with DropDownStyle DropDown, which takes
                     ' typed text. First throws if the dialog has no such box, which fails the
                     ' test at this point.
                     controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                     controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                 End Sub)
    End Sub
End Module

Public Class DeadAddressesTests
    ''' <summary>
    ''' c1 has Descriptor 1, and c2 and c3 have Descriptor 2. The addresses of both c1 and c2
    ''' contain "ann", which the partial-match tests rely on. The log and journal tables are reset
    ''' too, so each test counts only its own rows.
    ''' </summary>
    Private Shared Sub Contacts()
        Db.Reset("Contacts", "LogItems", "LogData", "LogDataIndex", "Journal")
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, Email) VALUES " &
                "('c1',1,'Ann Lee','Lee','ann@example.com'), ('c2',2,'Annie Ross','Ross','annie@example.com'), ('c3',2,'Bob Hay','Hay','bob@example.com')")
    End Sub

    ''' <summary>
    ''' Reads one contact's current Email; Rows(0) throws when the id is absent.
    ''' </summary>
    Private Shared Function Email(id As String) As String
        Return Db.Query("SELECT Email FROM Contacts WHERE ContactId=@p0", id).Rows(0)(0).ToString
    End Function

    <Fact>
    Public Sub Browse_ShowsTheFirstSheetInTheGrid()
        Contacts()
        Dim cells As New List(Of String)
        Dim read = Sub(f As Form)
                       For Each r As DataGridViewRow In Find(Of DataGridView)(f, "DataGridView1").Rows
                           cells.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString)))
                       Next
                   End Sub
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address", "Note"}, {"ann@example.com", "Bounced"}, {"bob@example.com", Nothing}), read)
        ' The grid holds a third column beyond the sheet's two, showing False on each row; bob's
        ' missing Note shows as an empty cell.
        Assert.Equal({"ann@example.com|Bounced|False", "bob@example.com||False"}, cells)

        ' The same browse button also loads a comma-separated file, written here with a header row
        ' and one data row.
        Dim csv = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".csv")
        IO.File.WriteAllText(csv, "Address,Note" & vbCrLf & "ann@example.com,Bounced" & vbCrLf)
        cells.Clear()
        OpenWithSheet("DeadAddresses", "Button3", csv, read)
        Assert.Equal({"ann@example.com|Bounced|False"}, cells)
        ' Neither load raised a message box.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Run_MarksTheAddressesOfUpToThreeMatchingContactsDead()
        Contacts()
        Dim status = ""
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address", "Note"}, {"ann", "Gone"}, {"bob@example.com", Nothing}, {"zed@example.com", Nothing}),
               Sub(f)
                   Find(Of Button)(f, "Button4").PerformClick()
                   status = CType(Field(f, "ToolStripStatusLabel1"), ToolStripStatusLabel).Text
               End Sub)
        ' A dead address keeps its text with "!" put in front.
        Assert.Equal("!ann@example.com", Email("c1"))
        Assert.Equal("!annie@example.com", Email("c2"))
        Assert.Equal("!bob@example.com", Email("c3"))
        Assert.Equal("Completed: 3 Contacts updated", status)
    End Sub

    <Fact>
    Public Sub Special_JournalsAndDeletesTheContactsWithTheExactAddress()
        Contacts()
        Dim status = ""
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address"}, {"ann@example.com"}),
               Sub(f)
                   ' Button2 acts on the exact address only, so only c1 is touched.
                   Find(Of Button)(f, "Button2").PerformClick()
                   status = CType(Field(f, "ToolStripStatusLabel1"), ToolStripStatusLabel).Text
               End Sub)
        Dim journal = Db.Query("SELECT Event, Username, Text, Value, EntityId, Name FROM Journal").Rows
        ' A single journal entry is written, carrying the contact's last name as Text, together
        ' with its id and display name.
        Assert.Equal({17, "Admin", "Lee", 1, "c1", "Ann Lee"}, journal.Cast(Of DataRow).Single.ItemArray)
        ' The contact row is kept, with its Descriptor set to 99; the status calls this deleted.
        Assert.Equal({"c1"}, Db.Query("SELECT ContactId FROM Contacts WHERE Descriptor=99").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Equal("Completed: 1 Contacts deleted", status)
    End Sub

    <Fact>
    Public Sub SaveAndClose_SavesALogNoteWithTheSheetsNoteText()
        Contacts()
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address", "Note"}, {"bob@example.com", "Bounced twice"}),
               Sub(f)
                   Find(Of Button)(f, "Button4").PerformClick()
                   ' Button1, pressed after the run, writes a log item for each updated contact,
                   ' and the Note cell becomes its log text.
                   Find(Of Button)(f, "Button1").PerformClick()
               End Sub)
        ' The joins need the LogDataIndex link between an item and its text, so a note saved
        ' without text gives no row here.
        Dim log = Db.Query("SELECT i.ItemId, i.Subject, i.HasLogData, d.LogText FROM LogItems i JOIN LogDataIndex x ON x.LogItemId = i.LogItemId JOIN LogData d ON d.LogDataId = x.LogDataId").Rows
        Assert.Equal({"c3", "The E-Mail address bob@example.com is not available.", True, "Bounced twice"}, log.Cast(Of DataRow).Single.ItemArray)
    End Sub

    <Fact>
    Public Sub RunAndSpecial_SayThereIsNoDataBeforeASheetIsLoaded()
        Contacts()
        ' There is no browse click, so no file dialog needs an answer; both buttons are tried with
        ' nothing loaded.
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button4").PerformClick()
                     Find(Of Button)(f, "Button2").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("DeadAddresses")
        ' One message comes from each button.
        Assert.Equal({"There is no data available", "There is no data available"}, Messages)
    End Sub

    <Fact>
    Public Sub Run_SkipsAnAddressMatchingMoreThanThreeContacts()
        Contacts()
        ' With c4 and c5 added, "ann" now matches four contacts: ann, annie, ann1 and ann2.
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, Email) VALUES ('c4',1,'ann1@example.com'), ('c5',1,'ann2@example.com')")
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address"}, {"ann"}), Sub(f) Find(Of Button)(f, "Button4").PerformClick())
        ' None of the four is marked, as the first and the last of them show.
        Assert.Equal("ann@example.com", Email("c1"))
        Assert.Equal("ann2@example.com", Email("c5"))
    End Sub

    <Fact>
    Public Sub Run_WithASheetOfAddressesOnly_SavesLogNotesWithoutText()
        Contacts()
        OpenWithSheet("DeadAddresses", "Button3", Xlsx({"Address"}, {"ann"}),
               Sub(f)
                   Find(Of Button)(f, "Button4").PerformClick()
                   Find(Of Button)(f, "Button1").PerformClick()
               End Sub)
        ' Two notes are written, for c1 and c2 matched by "ann", both flagged as having no log
        ' data. There are no LogData rows because the sheet has no Note column.
        Assert.Equal(2, Db.Query("SELECT * FROM LogItems WHERE HasLogData = 0").Rows.Count)
        Assert.Equal(0, Db.Query("SELECT * FROM LogData").Rows.Count)
    End Sub

    <Fact>
    Public Sub Browse_AfterARun_ClearsThatRunsUnsavedLogNotes()
        Contacts()
        OnDialog(Sub(f)
                     ' The clicks are browse, run, browse again, run again, then save. Each browse
                     ' click opens a file dialog, and the Pick calls below answer them in order.
                     For Each b In {"Button3", "Button4", "Button3", "Button4", "Button1"}
                         Find(Of Button)(f, b).PerformClick()
                     Next
                 End Sub)
        Pick(Xlsx({"Address"}, {"ann@example.com"}))
        Pick(Xlsx({"Address"}, {"bob@example.com"}))
        ClickMenu("DeadAddresses")
        ' Only c3 from the second sheet is logged, so the second browse dropped the unsaved note
        ' for c1 from the first run.
        Assert.Equal({"c3"}, Db.Query("SELECT ItemId FROM LogItems ORDER BY ItemId").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub Menu_RefusesAUserWhoIsNoAdministrator()
        Contacts()
        ' The setting is restored in Finally, so later tests run as an administrator even if the
        ' click throws.
        RSObjectModel.Application.Settings.IsAdministrator = False
        Try
            ClickMenu("DeadAddresses")
        Finally
            RSObjectModel.Application.Settings.IsAdministrator = True
        End Try
        Assert.Equal({"You must have Administrator permission to use this utility"}, Messages)
    End Sub
End Class

Public Class DeadMobilesTests
    ''' <summary>
    ''' A header row is followed by delivery results. 447700900003 appears twice, with "Timed Out"
    ''' in different cases, and 447700900001 is the only completed one.
    ''' </summary>
    Private Shared ReadOnly Report As String()() = {New String() {"Status", "destination"},
        New String() {"Complete", "447700900001"}, New String() {"Failed", "447700900002"},
        New String() {"Timed Out", "447700900003"}, New String() {"timed out", "447700900003"}, New String() {"Timed Out", "447700900004"}}

    Private Shared Sub Contacts()
        Db.Reset("Contacts", "LogItems")
        ' The stored numbers take other forms than the report's: c1 and c2 have a leading 0 and a
        ' space, c3 has no prefix, and c4 is already in the 44 form. The tests show each one is
        ' matched to its report destination.
        Db.Exec("INSERT INTO Contacts (ContactId, MobileTel, MobileTelTemplate) VALUES " &
                "('c1','07700 900001','t'), ('c2','07700 900002','t'), ('c3','7700900003','t'), ('c4','447700900004','t')")
    End Sub

    Private Shared Function Mobiles() As List(Of String)
        ' Builds one string per contact: id, MobileTel, ImportKey and MobileTelTemplate joined by
        ' "|", with nulls as "".
        Return Db.Query("SELECT ContactId, MobileTel, ImportKey, MobileTelTemplate FROM Contacts ORDER BY ContactId").Rows.Cast(Of DataRow).Select(
            Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString))).ToList
    End Function

    <Fact>
    Public Sub Browse_ListsTheFailedDestinationsWithTheirCounts()
        Contacts()
        Dim listed As New List(Of String)
        OpenWithSheet("DeadMobiles", "Button3", Xlsx(Report),
               Sub(f)
                   For Each r As DataGridViewRow In Find(Of DataGridView)(f, "DataGridView1").Rows
                       listed.Add(r.Cells("MobileTel").Value & "|" & r.Cells("Status").Value & "|" & r.Cells("Count").Value)
                   Next
               End Sub)
        ' Complete rows are left out. Both cases of "Timed Out" count toward 447700900003, giving
        ' a count of 2.
        Assert.Equal({"447700900002|Failed|1", "447700900003|Timed Out|2", "447700900004|Timed Out|1"}, listed)
    End Sub

    <Fact>
    Public Sub Run_ClearsFailedNumbersAndTimeoutsThatReachTheLimit()
        Contacts()
        OpenWithSheet("DeadMobiles", "Button3", Xlsx(Report),
               Sub(f)
                   ' With the limit at 2, c2's Failed number goes whatever its count. c3, with 2
                   ' timeouts, reaches the limit; c4, with 1, does not.
                   Find(Of NumericUpDown)(f, "NumericUpDown1").Value = 2
                   Find(Of Button)(f, "Button4").PerformClick()
               End Sub)
        ' A removed number moves into ImportKey, and both MobileTel and the template are emptied;
        ' c1 and c4 are left untouched.
        Assert.Equal({"c1|07700 900001||t", "c2||07700 900002|", "c3||7700900003|", "c4|447700900004||t"}, Mobiles())
        Assert.Equal({"Complete. 2 mobile tels removed"}, Messages)
    End Sub

    <Fact>
    Public Sub Close_SavesTheLogNotesOfTheRun()
        Contacts()
        OpenWithSheet("DeadMobiles", "Button3", Xlsx(Report),
               Sub(f)
                   ' At the default limit only the Failed number is removed, so the log holds c2
                   ' alone.
                   Find(Of Button)(f, "Button4").PerformClick()
                   Find(Of Button)(f, "Button1").PerformClick()
               End Sub)
        Dim log = Db.Query("SELECT ItemId, Subject FROM LogItems").Rows.Cast(Of DataRow).Single
        Assert.Equal({"c2", "The mobile number has been removed - reason: Failed"}, log.ItemArray)
    End Sub

    <Fact>
    Public Sub Run_AgainWithALowerLimit_KeepsTheNumbersClearedBefore()
        Contacts()
        OpenWithSheet("DeadMobiles", "Button3", Xlsx(Report),
               Sub(f)
                   ' The first run uses the default limit and removes only c2; lowering the limit
                   ' to 1 then brings in c3 and c4.
                   Find(Of Button)(f, "Button4").PerformClick()
                   Find(Of NumericUpDown)(f, "NumericUpDown1").Value = 1
                   Find(Of Button)(f, "Button4").PerformClick()
               End Sub)
        ' c2 stays cleared after the second run, with its old number still in ImportKey.
        Assert.Equal({"c1|07700 900001||t", "c2||07700 900002|", "c3||7700900003|", "c4||447700900004|"}, Mobiles())
        ' The second run reports 2 removed, c3 and c4, without counting c2 again.
        Assert.Equal({"Complete. 1 mobile tels removed", "Complete. 2 mobile tels removed"}, Messages)
    End Sub
End Class

Public Class ImportUpdatesTests
    ''' <summary>Browse's OLE DB connection fails half-built here; its finalizer throws later, which the host
    ''' (Host.exe.config, which the test run uses too) reports and goes on.</summary>
    <Fact>
    Public Sub Browse_OnAnXlsShowsItsErrorsAndTheHostGoesOnThroughItsFinalizer()
        Db.Reset()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xls")
        ' An empty file with the .xls extension, which the spreadsheet open fails on.
        IO.File.WriteAllText(file, "")
        ' Button1 browses. The file dialog is answered by Pick, and the message box raised by the
        ' failed open is answered by the AcceptButton handler below, in that order.
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button1").PerformClick()
                     f.Close()
                 End Sub)
        Pick(file)
        OnDialog(Sub(box) box.AcceptButton.PerformClick())
        ClickMenu("ImportUpdates")
        ' Makes the half-built connection's finalizer run now, inside the test, rather than at
        ' some later collection.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' Opening the part again and closing it checks that the menu still works after the
        ' finalizer ran.
        OnDialog(Sub(f) f.Close())
        ClickMenu("ImportUpdates")
        Assert.Equal({"Error opening spreadsheet - Check the WorkSheet name", "Error reading spreadsheet"}, Messages)
        Assert.True(Window.Visible)
    End Sub

    ' Browse cannot read the sheet here: Mono's System.Data.OleDb throws NotImplementedException and the Jet
    ' provider is a Windows DLL. The table Browse would read is put in its place, with the columns Browse adds.
    ' Its Nickname column is a column of the Contacts table of another database only, which Update skips.
    <Fact>
    Public Sub FindAndUpdate_WriteTheSheetsColumnsIntoTheContactsFound()
        ' Ann Lee is c1, Bob Hay is c2 and Cat Day is c3.
        Db.Reset("Contacts")
        Db.Exec("INSERT INTO Contacts (ContactId, FirstName, LastName, JobTitle, Email) VALUES ('c1','Ann','Lee','Clerk','a@x.com'), ('c2','Bob','Hay','Cook','b@x.com'), ('c3','Cat','Day','Vet','c@x.com')")
        ' A second database is named after the current one plus "_other". It is created here and
        ' dropped in Finally, so its Contacts table exists only during the run.
        Dim other = Db.Query("SELECT DATABASE()").Rows(0)(0).ToString & "_other"
        Db.Exec("CREATE DATABASE IF NOT EXISTS " & other)
        Db.Exec("CREATE TABLE IF NOT EXISTS " & other & ".Contacts (ContactId VARCHAR(50), Nickname VARCHAR(50))")
        Dim sheet As New DataTable("Contacts")
        For Each c In {"FirstName", "LastName", "JobTitle", "Email", "Nickname"}
            sheet.Columns.Add(c)
        Next
        ' Cat Day and Ann Lee match c3 and c1, while Bob Smith shares only a first name with c2.
        ' Blank cells are written as "".
        sheet.Rows.Add("Cat", "Day", "", "", "")
        sheet.Rows.Add("Ann", "Lee", "Manager", "", "Annie")
        sheet.Rows.Add("Bob", "Smith", "Chef", "bob@new.com", "Bobby")
        sheet.Columns.Add("Found", GetType(Boolean), "False")
        sheet.Columns.Add("ContactId", GetType(String), "")
        Dim found As New List(Of String)
        OnDialog(Sub(f)
                     Dim input As New DataSet
                     input.Tables.Add(sheet)
                     ' Puts a DataSet holding the sheet into the form's private dsInput field by
                     ' reflection, before any lookup click.
                     f.GetType.GetField("dsInput", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, input)
                     ' With no box checked, the lookup only shows the first message.
                     Find(Of Button)(f, "Button4").PerformClick()
                     Find(Of CheckBox)(f, "CheckBox1").Checked = True
                     Find(Of CheckBox)(f, "CheckBox2").Checked = True
                     ' With both boxes checked, the lookup fills ContactId for the rows it finds:
                     ' c3, then c1, and nothing for Bob Smith.
                     Find(Of Button)(f, "Button4").PerformClick()
                     found.AddRange(sheet.Rows.Cast(Of DataRow).Select(Function(r) r("ContactId").ToString))
                     ' Button3 updates the found contacts from their rows.
                     Find(Of Button)(f, "Button3").PerformClick()
                     f.Close()
                 End Sub)
        Try
            ClickMenu("ImportUpdates")
        Finally
            Db.Exec("DROP DATABASE " & other)
        End Try
        Assert.Equal({"c3", "c1", ""}, found)
        Assert.Equal({"Manager", "a@x.com"}, Db.Query("SELECT JobTitle, Email FROM Contacts WHERE ContactId='c1'").Rows(0).ItemArray)
        ' c2 was not found, so Bob's Chef row changes nothing.
        Assert.Equal("Cook", Db.Query("SELECT JobTitle FROM Contacts WHERE ContactId='c2'").Rows(0)(0))
        Assert.Equal({"Please check the data items for contact lookup", "Contacts with green dots were found in the database." & Environment.NewLine &
                      "Click Update to update found contacts with data from spreadsheet.", "Update complete"}, Messages)
    End Sub
End Class
