' Jobs of 022_ConsultantPerformance, run from the host's Reports menu as a dialog; the workbook is
' read back from the CSV that the Excel stand-in writes to My Documents.
Imports Xunit

Public Class ConsultantPerformanceTests
    ''' <summary>
    ''' Create and Sheet share this one path, so each test reads back the file that the report
    ''' writes under My Documents.
    ''' </summary>
    Private Shared ReadOnly SheetFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Performance Reporting.csv")

    ''' <summary>Jo (short user JO) with one row for each section in March 2024, and rows of Bo's or
    ''' outside March that the report must leave out.</summary>
    Private Shared Sub Seed()
        Db.Reset("Placements", "Offers", "CandidatesList2", "Contacts", "Vacancies", "Journal", "Interviews", "Attachments",
                 "SkillInstances", "DiaryTable", "LogItems", "Status")
        ' Keeps admin and adds jo, bo and the suspended user gone, whom the consultant list must
        ' leave out.
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser, Suspended) VALUES ('u1','jo','JO',0), ('u2','bo','BO',0), ('u3','gone','GO',1)")
        ' These are status type 8 values. Their BackColour values 21 and 22 equal the Tag of the
        ' log items below, which pair the assessment update with Cara and the lead with Clive.
        Db.Exec("INSERT INTO Status (StatusId, StatusType, StatusValue, BackColour) VALUES ('s1',8,'Candidate Assessment',21), ('s2',8,'Lead Found',22)")
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, Company, JobTitle, UserName, RegDate, ContactStatus, ContactSource, Discipline, CurrentSalary) VALUES " &
                "('cand',2,'Cara Cand','Cand','Old Co','Welder','jo','2024-03-04','Active','Web','Eng',30000), " &
                "('cli',1,'Clive Client','Client','Acme','Boss','jo','2024-02-01','Live','Call','Mgmt',NULL), " &
                "('late',2,'Lee Late','Late','X','Y','jo','2024-04-01','Active','Web','Eng',1)")
        Db.Exec("INSERT INTO SkillInstances VALUES ('k1','s1','cand'), ('k2','s2','cand')")
        ' v1 is jo's March vacancy and appears as both live and new. v2 is also jo's but was
        ' registered in December 2023, so it appears as live only. v3 is bo's and appears in
        ' neither.
        Db.Exec("INSERT INTO Vacancies (JobNumber, Company, JobTitle, DisplayName, Location, Username, Status, RegDate, Fee) VALUES " &
                "('v1','Acme','Welder','Clive Client','Leeds','jo',0,'2024-03-02',5000), ('v2','Bolt','Fitter','Bea','York','jo',0,'2023-12-01',0), ('v3','Acme','Driver','Bo Client','Hull','bo',0,'2024-03-02',0)")
        ' p1, at 17:00 on 31 March, still falls in a period that ends on 31 March, while p2 on 1
        ' April does not. The fee of 4500 is written as 4500.0000.
        Db.Exec("INSERT INTO Placements (PlacementId, Username, RegDate, DisplayName, Company, ClientName, Position, InvoiceTotal) VALUES " &
                "('p1','jo','2024-03-31 17:00','Cara Cand','Acme','Clive Client','Welder',4500), ('p2','jo','2024-04-01','Nope','Acme','','',1)")
        ' Both rows belong to v1, which matches the 2 under CVs Sent for Acme Welder. Only sl1,
        ' which has CVSent 1, is listed under CVs sent this period.
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, JobNumber, ContactId, DisplayName, Company, ClientName, Username, CVSent, DateCVSent) VALUES " &
                "('sl1','v1','cand','Cara Cand','Acme','Clive Client','jo',1,'2024-03-05'), ('sl2','v1','cand','Cara Cand','Acme','Clive Client','jo',0,'2024-03-06')")
        ' The offer on sl1 appears with the vacancy's fee of 5000, written as 5000.00.
        Db.Exec("INSERT INTO Offers (OfferId, ShortListId, CandidateId, Username, Position, DateOffered) VALUES ('o1','sl1','cand','jo','Welder','2024-03-20')")
        ' j1 falls in January and j2 is bo's, so neither reaches jo's report. j3, an event 9 by jo
        ' on 7 March, matches the one spec CV row.
        Db.Exec("INSERT INTO Journal (EventId, Event, Type, EntityId, Name, Text, Username, EventDate) VALUES " &
                "('j1',27,'v1','cand','cli','','jo','2024-01-05'), ('j2',27,'v1','cand','cli','','bo','2024-03-05'), " &
                "('j3',9,'','cand','cli','','jo','2024-03-07'), ('j4',21,'','v1','Welder','Acme','jo','2024-03-30')")
        ' i1 is interview number 1 and i2 has IsFinalInterview 1, which gives one row each to the
        ' first and final interview sections.
        Db.Exec("INSERT INTO Interviews (InterviewId, VacancyId, CandidateName, Company, Job, ClientName, Username, InterviewDate, InterviewNo, IsFinalInterview) VALUES " &
                "('i1','v1','Cara Cand','Acme','Welder','Clive Client','jo','2024-03-10',1,0), ('i2','v1','Cara Cand','Acme','Welder','Clive Client','jo','2024-03-12',2,1)")
        ' a1, at 09:00 on 4 March, is the one row under New CVs. The last test moves it to
        ' midnight to check that the start day counts.
        Db.Exec("INSERT INTO Attachments (AttachmentId, Id, AttachmentType, DateAttached) VALUES ('a1','cand',4,'2024-03-04 09:00'), ('a2','cand',1,'2024-03-04')")
        Db.Exec("INSERT INTO DiaryTable (DiaryId, Username, ContactId, Icon, Type, ItemDate) VALUES ('d1','jo','cli',2,10,'2024-03-08 10:00'), ('d2','jo','cand',2,10,'2024-03-09 10:00')")
        ' l3 is BO's, so Leads generated holds only l2, followed by a blank row.
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, ShortUser, Type, Icon, Tag, LogDate, Subject) VALUES " &
                "('l1','cand','JO',5,14,21,'2024-03-11','assessed'), ('l2','cli','JO',5,14,22,'2024-03-12','wants staff'), ('l3','cli','BO',5,14,22,'2024-03-12','not jo''s')")
    End Sub

    ''' <summary>Opens the dialog from its menu item, sets consultant and period, clicks Create Excel Report and closes.</summary>
    Private Shared Sub Create(consultant As String, first As Date, last As Date)
        ' Deleting first means any file found afterwards can only come from this run, which the
        ' refusal test relies on. File.Delete raises no error when the file is absent.
        IO.File.Delete(SheetFile)
        ' The handler is set before the menu click that opens the dialog. Button2 creates the
        ' workbook and Button1 closes the dialog.
        OnDialog(Sub(f)
                     Find(Of ComboBox)(f, "ComboBox1").Text = consultant
                     Find(Of DateTimePicker)(f, "DateTimePicker1").Value = first
                     Find(Of DateTimePicker)(f, "DateTimePicker2").Value = last
                     Find(Of Button)(f, "Button2").PerformClick()
                     Find(Of Button)(f, "Button1").PerformClick()
                 End Sub)
        ClickMenu("ConsultantPerformance")
    End Sub

    ''' <summary>The sheet's rows with empty trailing cells dropped, each a "|"-joined line.</summary>
    Private Shared Function Sheet() As List(Of String)
        ' TrimEnd drops the trailing empty cells, so a blank row becomes "". The first column is
        ' empty, so data rows start with "|". A value that held a comma would be split into two
        ' cells by the Replace.
        Return IO.File.ReadAllLines(SheetFile).Select(Function(l) l.TrimEnd(","c).Replace(",", "|")).ToList
    End Function

    <Fact>
    Public Sub CreateExcelReport_WritesEverySectionForTheConsultantAndPeriod()
        Seed()
        Create("jo", New Date(2024, 3, 1), New Date(2024, 3, 31))
        Dim rows = Sheet()
        ' The header row holds the consultant and both dates as dd MMM yyyy, each date after three
        ' spaces.
        Assert.Equal("|jo|Start Date   01 Mar 2024|End Date   31 Mar 2024", rows(0))
        Dim expected = {
            "|PLACEMENTS THIS PERIOD", "|Candidate Name|Placed Company|Client Contact|Role|Placement Fee", "|Cara Cand|Acme|Clive Client|Welder|4500.0000", "", "",
            "|OFFER PIPELINE", "|Candidate Name|Offered Company|Client Contact|Role|Placement Fee", "|Cara Cand|Acme|Clive Client|Welder|5000.00", "", "",
            "|KEY ACTIVITY METRICS", "|LIVE VACANCIES", "|Company|Role|Client Contact|Location|CVs Sent", "|Acme|Welder|Clive Client|Leeds|2", "|Bolt|Fitter|Bea|York|0", "", "",
            "|CVs SENT THIS PERIOD", "|Candidate Name|Client Company|Role|Client Contact|CV Source", "|Cara Cand|Acme|Welder|Clive Client|Web", "", "",
            "|SPEC CVs SENT THIS PERIOD", "|Candidate Name|Client Contact", "|Cara Cand|Clive Client", "", "",
            "|NEW VACANCIES", "|Company|Role|Client Contact|Location|CVs Sent", "|Acme|Welder|Clive Client|Leeds|2", "", "",
            "|1st INTERVIEWS THIS PERIOD"}
        ' The block is compared from the row after FINANCIAL METRICS. If that heading were
        ' missing, IndexOf would give -1, at would be 0, and the comparison would start from the
        ' top row and fail.
        Dim at = rows.IndexOf("|FINANCIAL METRICS") + 1
        Assert.Equal(expected, rows.Skip(at).Take(expected.Length))
        ' Later sections are checked by the second row after their heading, which skips the row of
        ' column titles.
        Assert.Equal("|Cara Cand|Acme|Welder|Clive Client", rows(rows.IndexOf("|1st INTERVIEWS THIS PERIOD") + 2))
        Assert.Equal("|Cara Cand|Acme|Welder|Clive Client", rows(rows.IndexOf("|FINAL INTERVIEWS THIS PERIOD") + 2))
        Assert.Equal("|Cara Cand|Old Co|Web|2|Active", rows(rows.IndexOf("|NEW CVs THIS PERIOD") + 2))
        Assert.Equal("|Clive Client|Acme|Boss|Mgmt|0|Live", rows(rows.IndexOf("|CLIENT MEETINGS THIS PERIOD") + 2))
        Assert.Equal("|Cara Cand|Old Co|Welder|Eng|2|Active|30000.00", rows(rows.IndexOf("|CANDIDATE MEETINGS THIS PERIOD") + 2))
        ' The heading is looked up with its trailing space, so the text must match exactly. The
        ' blank after Cara shows that Lee, registered on 1 April, is left out.
        Assert.Equal({"|Cara Cand|Old Co|Welder|Eng|2|Active|30000.00", ""}, rows.Skip(rows.IndexOf("|NEW CANDIDATES ADDED ") + 2).Take(2))
        ' Clive was registered on 1 February, so this section has no data row.
        Assert.Equal("", rows(rows.IndexOf("|NEW CLIENTS ADDED") + 2))
        Assert.Equal("|Cara Cand|Old Co|Welder|Eng|2|Active|30000.00", rows(rows.IndexOf("|CANDIDATE ASSESSMENT UPDATES") + 2))
        Assert.Equal({"|Clive Client|Acme|wants staff", ""}, rows.Skip(rows.IndexOf("|LEADS GENERATED THIS PERIOD") + 2).Take(2))
        Assert.Equal("|Welder|Acme|Clive Client|2|1", rows(rows.IndexOf("|CLOSED VACANCIES THIS PERIOD") + 2))
        Assert.DoesNotContain("|NEW CANDIDATE ASSESSMENTS", rows)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheDialog()
        Seed()
        Dim shown As Form = Nothing
        OnDialog(Sub(f)
                     shown = f
                     Find(Of Button)(f, "Button1").PerformClick()
                 End Sub)
        ClickMenu("ConsultantPerformance")
        ' Button1 alone closes the dialog, and once the menu call returns the form is disposed.
        Assert.True(shown.IsDisposed)
    End Sub

    <Fact>
    Public Sub CreateExcelReport_RefusesAnEndDateBeforeTheStartAndOffersOnlyActiveConsultants()
        Seed()
        Dim names As New List(Of String)
        OnDialog(Sub(f)
                     ' Records the consultant names and closes without creating anything. The list
                     ' holds admin, bo and jo, but not gone, who is suspended.
                     names.AddRange(Find(Of ComboBox)(f, "ComboBox1").Items.Cast(Of String))
                     f.Close()
                 End Sub)
        ClickMenu("ConsultantPerformance")
        ' An end of 1 March before a start of 2 March must be refused with a message and no file.
        Create("jo", New Date(2024, 3, 2), New Date(2024, 3, 1))
        Assert.Equal({"admin", "bo", "jo"}, names)
        Assert.Equal("End date is before Start date !", Messages.Last)
        Assert.False(IO.File.Exists(SheetFile))
        ' A name that is not in the list counts as no consultant chosen, and no file is written.
        Create("nobody", New Date(2024, 3, 1), New Date(2024, 3, 31))
        Assert.Equal("Please select a Consultant", Messages.Last)
        Assert.False(IO.File.Exists(SheetFile))
    End Sub

    <Fact>
    Public Sub CreateExcelReport_ListsCVsAndCandidateMeetingsAtMidnightOfTheStartDay()
        Seed()
        ' Both rows move to midnight on 4 March, the first day of the period, so each must still
        ' be listed.
        Db.Exec("UPDATE Attachments SET DateAttached='2024-03-04' WHERE AttachmentId='a1'")
        Db.Exec("UPDATE DiaryTable SET ItemDate='2024-03-04' WHERE DiaryId='d2'")
        Create("jo", New Date(2024, 3, 4), New Date(2024, 3, 31))
        Dim rows = Sheet()
        Assert.Equal("|Cara Cand|Old Co|Web|2|Active", rows(rows.IndexOf("|NEW CVs THIS PERIOD") + 2))
        Assert.Equal("|Cara Cand|Old Co|Welder|Eng|2|Active|30000.00", rows(rows.IndexOf("|CANDIDATE MEETINGS THIS PERIOD") + 2))
    End Sub
End Class
