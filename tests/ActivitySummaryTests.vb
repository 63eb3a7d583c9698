' Jobs of 003_ActivitySummary, run from the host's Reports menu in a document tab; the period is
' picked through the shared DateSelector that its date items open.
Imports Xunit

''' <summary>
''' Drives the ActivitySummary tab as a user would. Seed rebuilds a fixed set of rows, and Open
''' shows the tab and sets the period through the date selector. Each test then clicks bar items
''' inside Run before reading the grids. Summary and Listed turn grid rows into space-joined
''' strings, so a whole table compares in one assertion. Details moves the current cell before
''' asking for the rows behind it. Every test calls Seed before Open, and the manager test puts the
''' shared IsManager setting back in its Finally block.
''' </summary>
Public Class ActivitySummaryTests
    ''' <summary>Team Alpha (jo); bo without a team; a "Lead" column (log tag 34); jo's and bo's work in the
    ''' week of 4 March 2024 (a DTP log among it) and jo's spec CV of 12 March, outside it.</summary>
    Private Shared Sub Seed()
        ' Users is not among the reset tables, so the next line clears every user except admin.
        ' That is why admin shows up as an all-zero row in the Run tests.
        Db.Reset("Teams", "Settings", "Contacts", "Journal", "DiaryTable", "Interviews", "CandidatesList2", "Leads", "LogItems", "Placements", "Vacancies")
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Teams VALUES ('t1','Alpha')")
        ' jo belongs to Alpha, while bo has a NULL team and NULL Suspended. bo is still listed in
        ' the full summary but drops out when Alpha is picked.
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser, TeamId, Suspended) VALUES ('u1','jo','JO','t1',0), ('u2','bo','BO',NULL,NULL)")
        ' The Lead column comes from this row. Its IntValue1 of 34 matches the Tag of log item l1,
        ' so jo's Lead count is 1. The log item with tag 15 is the one listed under DTP.
        Db.Exec("INSERT INTO Settings (SettingsId, Id, UserId, StrValue1, StrValue2, IntValue1, BoolValue1) VALUES ('st1',233,'Leads','Lead','',34,1)")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Company, JobTitle, ContactStatus) VALUES ('cand','Cara Cand','Old Co','Welder','Active'), ('cli','Clive Client','Acme','Boss','Live')")
        ' By the asserted counts, event 9 rows are spec CVs: j1 inside the week for jo, j4 for bo,
        ' and j2 on 12 March only once the period runs to 31 March. Event 52 is a spec detail, 3 a
        ' CV received, and 33 and 4 are e-mails sent.
        Db.Exec("INSERT INTO Journal (EventId, Event, Username, EventDate, EntityId, Name, Text) VALUES " &
                "('j1',9,'jo','2024-03-05 10:00','cand','cli','cara.doc'), ('j2',9,'jo','2024-03-12','cand','cli','late.doc'), " &
                "('j3',52,'jo','2024-03-06','','cli','spec'), ('j4',9,'bo','2024-03-05','cand','cli','bo.doc'), " &
                "('j5',3,'jo','2024-03-05','cand','','cv.doc'), ('j6',33,'jo','2024-03-05','','Clive','clive@acme.test'), ('j7',4,'bo','2024-03-06','','Cara','cara@x.test')")
        Db.Exec("INSERT INTO Placements (PlacementId, Username, DatePlaced) VALUES ('p1','jo','2024-03-07')")
        ' Only v1 lies in 4-10 March, so jo's Roles count is 1. v2 on the 11th falls just outside.
        Db.Exec("INSERT INTO Vacancies (JobNumber, Username, RegDate) VALUES ('v1','jo','2024-03-04'), ('v2','jo','2024-03-11')")
        ' The diary item is counted by ItemDate: its 6 March ItemDate lies in the week while its 1
        ' February RegDate does not, giving jo a Meetings count of 1.
        Db.Exec("INSERT INTO DiaryTable (DiaryId, Username, ContactId, Icon, ItemDate, RegDate) VALUES ('d1','jo','cli',2,'2024-03-06 11:00','2024-02-01')")
        Db.Exec("INSERT INTO Interviews (InterviewId, Username, CandidateId, ClientId, Company, Job, InterviewDate, InterviewNo) VALUES ('i1','jo','cand','cli','Acme','Welder','2024-03-07',1)")
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, Username, RegDate, Company, Position, DisplayName) VALUES ('sl1','jo','2024-03-08','Acme','Welder','Cara Cand')")
        Db.Exec("INSERT INTO Leads (LeadId, Username1, LeadDate, Company, Position, HiringClient, Source, Status) VALUES ('le1','jo','2024-03-08','Acme','Fitter','Clive Client','Call','Open')")
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, ShortUser, Tag, LogDate, Subject) VALUES ('l1','cli','JO',34,'2024-03-09','lead log'), ('l2','cli','JO',15,'2024-03-06','dtp log')")
    End Sub

    ''' <summary>Opens the tab afresh and picks 4-10 March 2024 through the two date items.</summary>
    Private Shared Function Open() As Form
        ' Each PickDate comes before the click of the date item it feeds. The first date becomes
        ' the start in BarEditItem1 and the second the end in BarEditItem2.
        Dim f As Form = Nothing
        Run(Sub() f = OpenTab("ActivitySummary"))
        PickDate(New Date(2024, 3, 4))
        Run(Sub() Field(f, "BarEditItem1").PerformClick())
        PickDate(New Date(2024, 3, 10))
        Run(Sub() Field(f, "BarEditItem2").PerformClick())
        Return f
    End Function

    Private Shared Function Summary(f As Form) As List(Of String)
        Dim g = Find(Of DataGridView)(f, "DataGridView1")
        ' Only these seven columns are joined, in this order, and an empty cell becomes an empty
        ' string. jo's row therefore reads "jo 1 1 1 1 1 1".
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", {"Consultant", "Lead", "SpecCVs", "SpecDetails", "Meetings", "Interviews", "ShortListed"}.Select(Function(c) If(r.Cells(c).Value, "").ToString))).ToList
    End Function

    ''' <summary>Selects the summary cell of a consultant's column and clicks Show Details; returns the details grid.</summary>
    Private Shared Function Details(f As Form, consultant As String, column As String) As DataGridView
        Dim g = Find(Of DataGridView)(f, "DataGridView1")
        ' First throws if no row shows the consultant. The Show Details click acts on whichever
        ' cell is current.
        g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Consultant").Value.ToString = consultant).Cells(column)
        Field(f, "BarButtonItem2").PerformClick()
        Return Find(Of DataGridView)(f, "DataGridView2")
    End Function

    <Fact>
    Public Sub PickTeam_LimitsTheSummaryToTheTeamsConsultants()
        Seed()
        Dim f = Open()
        Dim shown As List(Of String) = Nothing, teams As List(Of Object) = Nothing
        Run(Sub()
                ' The team list is read before a team is picked. bo has no team, so only Alpha
                ' follows the All Consultants entry.
                teams = Field(f, "BarEditItem3").Edit.Items
                Field(f, "BarEditItem3").EditValue = "Alpha"
                Field(f, "BarButtonItem1").PerformClick()
                shown = Summary(f)
            End Sub)
        Assert.Equal({"All Consultants", "Alpha"}, teams)
        ' With only jo shown, the Totals row equals jo's row.
        Assert.Equal({"jo 1 1 1 1 1 1", "Totals 1 1 1 1 1 1"}, shown)
    End Sub

    <Fact>
    Public Sub PickDates_TheDateSelectorSetsThePeriodTheSummaryCounts()
        Seed()
        Dim f = Open()
        Dim texts As Object() = Nothing, shown As List(Of String) = Nothing
        ' A third date after Open moves only the end of the period, to 31 March. This brings jo's
        ' 12 March spec CV j2 into the count.
        PickDate(New Date(2024, 3, 31))
        Run(Sub()
                Field(f, "BarEditItem2").PerformClick()
                texts = {Field(f, "BarEditItem1").EditValue, Field(f, "BarEditItem2").EditValue}
                Field(f, "BarButtonItem1").PerformClick()
                shown = Summary(f)
            End Sub)
        Assert.Equal(New Object() {"04 Mar 2024", "31 Mar 2024"}, texts)
        ' jo's SpecCVs becomes 2 (j1 and j2), while the other columns stay at 1.
        Assert.Equal("jo 1 2 1 1 1 1", shown.Single(Function(r) r.StartsWith("jo ")))
    End Sub

    <Fact>
    Public Sub Run_ARowPerActiveConsultantAndTotals()
        Seed()
        Dim f = Open()
        Dim shown, counted As List(Of String)
        Run(Sub()
                Field(f, "BarButtonItem1").PerformClick()
                shown = Summary(f)
                ' These four columns are read without a null guard, so every row, Totals included,
                ' must carry a value.
                counted = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", {"CVsReceived", "Starters", "Roles", "EmailsSent"}.Select(Function(c) r.Cells(c).Value.ToString))).ToList
            End Sub)
        ' Rows come as admin, bo, jo, then Totals. SpecCVs totals 2, from bo's j4 and jo's j1.
        Assert.Equal({"admin 0 0 0 0 0 0", "bo 0 1 0 0 0 0", "jo 1 1 1 1 1 1", "Totals 1 2 1 1 1 1"}, shown)
        ' bo's one e-mail comes from j7 (event 4) and jo's from j6 (event 33), giving the Totals
        ' row 2 EmailsSent.
        Assert.Equal({"0 0 0 0", "0 0 0 1", "1 1 1 1", "1 1 1 2"}, counted)
    End Sub

    ''' <summary>The details grid's columns, then the named cells of each row.</summary>
    Private Shared Function Listed(d As DataGridView, ParamArray cells() As String) As List(Of String)
        Dim columns = String.Join(" ", d.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        ' The first element is the column names. Each further element joins the named cells of one
        ' row, and a null value joins as empty.
        Return {columns}.Concat(d.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", cells.Select(Function(c) r.Cells(c).Value)))).ToList
    End Function

    <Fact>
    Public Sub ShowDetails_ListsTheRowsBehindEachSelectedCellInTurn()
        Seed()
        Dim f = Open()
        Dim specs, dtp As List(Of String)
        Run(Sub()
                Field(f, "BarButtonItem1").PerformClick()
                ' Both details lists are taken in the same run, one after the other, so the second
                ' selection must replace the first grid's columns and rows.
                specs = Listed(Details(f, "jo", "SpecCVs"), "Consultant", "Candidate", "Client")
                dtp = Listed(Details(f, "jo", "DTP"), "Contact", "Subject")
            End Sub)
        ' The candidate and client show as display names, looked up from the Contacts ids cand and
        ' cli held in j1.
        Assert.Equal({"DateSent Consultant Text Candidate Client", "jo Cara Cand Clive Client"}, specs)
        Assert.Equal({"LogDate Contact Company JobTitle ContactStatus Subject", "Clive Client dtp log"}, dtp)
    End Sub

    <Fact>
    Public Sub LeadDetails_FromTheLogsOrFromTheLeadsTrackerAndBack()
        Seed()
        Dim f = Open()
        Dim fromLogs, fromLeads, back As List(Of String)
        Run(Sub()
                Field(f, "BarButtonItem1").PerformClick()
                fromLogs = Listed(Details(f, "jo", "Lead"), "Contact", "Subject")
                ' BarCheckItem2 takes lead details from the Leads table instead of the logs, and
                ' BarCheckItem1 switches back. back must therefore equal fromLogs.
                Field(f, "BarCheckItem2").PerformClick()
                fromLeads = Listed(Details(f, "jo", "Lead"), "Consultant", "Company", "Position")
                Field(f, "BarCheckItem1").PerformClick()
                back = Listed(Details(f, "jo", "Lead"), "Contact", "Subject")
            End Sub)
        Assert.Equal({"LogDate Contact Company JobTitle ContactStatus Subject", "Clive Client lead log"}, fromLogs)
        Assert.Equal({"LeadDate Consultant Company Position HiringClient Source Status", "jo Acme Fitter"}, fromLeads)
        Assert.Equal(fromLogs, back)
    End Sub

    <Fact>
    Public Sub ToClipboard_CopiesTheSummaryWithItsHeaders()
        Seed()
        Dim f = Open()
        Dim copied As String = Nothing
        Run(Sub()
                ' The copy is clicked once before the summary is run and again after it. Only the
                ' second copy's text is read.
                Field(f, "BarButtonItem3").PerformClick()
                Field(f, "BarButtonItem1").PerformClick()
                Field(f, "BarButtonItem3").PerformClick()
                copied = Clipboard.GetText()
                Field(f, "BarButtonItem2").PerformClick()
            End Sub)
        ' Mono's grid puts an empty row-header cell first on each line.
        Dim lines = copied.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.TrimStart(ControlChars.Tab)).ToList
        ' Headers come first, with DTP and CVsReceived after Lead. jo is at index 3, after the
        ' header, admin and bo lines.
        Assert.StartsWith("Consultant" & vbTab & "Lead" & vbTab & "DTP" & vbTab & "CVsReceived", lines(0))
        Assert.StartsWith("jo" & vbTab & "1" & vbTab, lines(3))
        Assert.Equal("Listing copied to Clipboard - paste into Excel", Messages.Last)
    End Sub

    <Fact>
    Public Sub Run_CountsAConsultantWhoseNameHasAnApostrophe()
        Seed()
        ' The doubled quote is SQL for one apostrophe, making the name jo'e. Only Users and
        ' Journal are renamed.
        Db.Exec("UPDATE Users SET Username='jo''e' WHERE Username='jo'")
        Db.Exec("UPDATE Journal SET Username='jo''e' WHERE Username='jo'")
        Dim f = Open()
        Dim shown As List(Of String) = Nothing
        Run(Sub()
                Field(f, "BarButtonItem1").PerformClick()
                shown = Summary(f)
            End Sub)
        ' jo'e keeps the Journal-based SpecCVs and SpecDetails of 1. Lead and the counts from the
        ' other tables, whose rows still say jo, read 0.
        Assert.Equal({"admin 0 0 0 0 0 0", "bo 0 1 0 0 0 0", "jo'e 0 1 1 0 0 0", "Totals 0 2 1 0 0 0"}, shown)
    End Sub

    <Fact>
    Public Sub Run_AConsultantWhoIsNoManagerSeesOnlyTheirOwnRow()
        Seed()
        ' IsManager is shared by every test, so the Finally block restores True even when the run
        ' fails.
        RSObjectModel.Application.Settings.IsManager = False
        Dim shown As List(Of String) = Nothing
        Try
            Dim f = Open()
            Run(Sub()
                    Field(f, "BarButtonItem1").PerformClick()
                    shown = Summary(f)
                End Sub)
        Finally
            RSObjectModel.Application.Settings.IsManager = True
        End Try
        ' Without manager rights the summary holds admin's row alone, with no Totals row.
        Assert.Equal({"admin 0 0 0 0 0 0"}, shown)
    End Sub
End Class
