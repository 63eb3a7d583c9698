' Jobs of 025_CandidateCoverage, run from its host menu item in the "CandidateCoverage" document tab.
Imports Xunit

Public Class CandidateCoverageTests
    ''' <summary>
    ''' Rebuilds the data for each test: four candidates whose CVs and interviews fall inside or
    ''' outside 4 to 10 March, so each is kept or dropped by one rule. The listed tables are reset
    ''' first, so the counts come only from these rows.
    ''' </summary>
    Private Shared Sub Candidates()
        Db.Reset("Contacts", "Candidates", "CandidatesList2", "Interviews", "Journal", "Teams")
        ' Every user but UserId '1' is deleted before ann of North and bob of South are added.
        Db.Exec("DELETE FROM Users WHERE UserId<>'1'")
        Db.Exec("INSERT INTO Teams (TeamId, TeamName) VALUES ('t1','North'), ('t2','South')")
        Db.Exec("INSERT INTO Users (UserId, Username, TeamId) VALUES ('u2','ann','t1'), ('u3','bob','t2')")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, JobTitle, RegDate, Descriptor, UserName) VALUES " &
                "('c1','Cara','Welder','2024-01-01',2,'ann'), ('c2','Dan','Fitter','2024-01-01',2,'ann'), ('c3','Eve','Turner','2024-03-05',2,'bob'), ('c4','Fay','Old','2024-02-01',2,'bob')")
        Db.Exec("INSERT INTO Candidates (ContactId, Placed) VALUES ('c1',1), ('c2',0)")
        ' Fay's CV went out on 2 February, before the period, and she has no interviews, so she is
        ' not listed. Eve's CV went out on 4 March, the first day of the period, and that lets her
        ' be listed without any interview.
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, ContactId, CVSent, DateCVSent) VALUES " &
                "('s1','c1',1,'2024-03-01'), ('s2','c2',1,'2024-03-02'), ('s3','c3',1,'2024-03-04'), ('s4','c4',1,'2024-02-02')")
        ' Cara's interviews 1 and 2 on 5 and 7 March give FirstInterviews 1 and DateLastInterview
        ' 7 March. Dan's first interview on 6 March counts, while his other number 1 on 6 April is
        ' outside the period. Both of Dan's interviews are booked by bob, although his contact
        ' belongs to ann.
        Db.Exec("INSERT INTO Interviews (InterviewId, CandidateId, CandidateName, CandidateStatusRecord, Username, InterviewDate, InterviewNo) VALUES " &
                "('i1','c1','Cara','s1','ann','2024-03-05 10:00',1), ('i2','c1','Cara','s1','ann','2024-03-07 10:00',2), ('i3','c2','Dan','s2','bob','2024-03-06 10:00',1), " &
                "('i4','c2','Dan','s2','bob','2024-04-06 10:00',1)")
        ' Cara has two event 9 rows and one event 27 row, which line up with her expected SpecCVs
        ' of 2 and TargetedCVs of 1.
        Db.Exec("INSERT INTO Journal (EventId, Event, EntityId) VALUES ('j1',9,'c1'), ('j2',9,'c1'), ('j3',27,'c1')")
    End Sub

    ''' <summary>Opens the report, sets the period 4 to 10 March 2024 and shows it.</summary>
    Private Shared Function Shown() As Form
        ' Each date is picked before its button is pressed: Button1 takes the start and Button2
        ' the end, then Button3 fills the grid.
        Dim f = OpenTab("CandidateCoverage")
        PickDate(#3/4/2024#)
        Press(f, "Button1")
        PickDate(#3/10/2024#)
        Press(f, "Button2")
        Press(f, "Button3")
        Return f
    End Function

    Private Shared Function Listed(f As Form) As List(Of String)
        Return Cells(Find(Of DataGridView)(f, "DataGridView1"), "Candidate")
    End Function

    <Fact>
    Public Sub ShowReport_SummarisesInterviewsPerCandidateAndAddsTheSentButNeverInterviewed()
        Candidates()
        Dim names As List(Of String) = Nothing
        Dim cara As Object() = Nothing
        Dim later As List(Of String) = Nothing
        Run(Sub()
                Dim f = Shown()
                names = Listed(f)
                ' Row 0 is Cara, the first name in the expected list, so her typed cell values are
                ' read from it.
                Dim r = Find(Of DataGridView)(f, "DataGridView1").Rows(0)
                cara = {r.Cells("Username").Value, r.Cells("Team").Value, r.Cells("JobTitle").Value, r.Cells("FirstInterviews").Value, r.Cells("SpecCVs").Value,
                        r.Cells("TargetedCVs").Value, r.Cells("DateLastInterview").Value, r.Cells("Placed").Value}
                ' From 6 March Cara's only interview is her second: Dan 1 first interview, Cara 0.
                PickDate(#3/6/2024#)
                Press(f, "Button1")
                Press(f, "Button3")
                ' Cells returns the column as text, so this list is compared with "1" and "0",
                ' while the row read above holds typed values.
                later = Cells(Find(Of DataGridView)(f, "DataGridView1"), "FirstInterviews")
            End Sub)
        Assert.Equal({"Cara", "Dan", "Eve"}, names)
        Assert.Equal({"ann", "North", "Welder", 1, 2, 1, #3/7/2024 10:00:00 AM#, True}, cara)
        Assert.Equal({"1", "0"}, later)
    End Sub

    <Fact>
    Public Sub ShowReport_SaysSoWhenThePeriodHasNoInterviews()
        Candidates()
        ' With every interview gone, Cara's and Dan's CVs of 1 and 2 March fall before the period,
        ' which leaves only Eve, whose CV went out on 4 March.
        Db.Exec("DELETE FROM Interviews")
        Dim names As List(Of String) = Nothing
        Run(Sub() names = Listed(Shown()))
        Assert.Equal("There are no interviews in this period", Messages.Last)
        Assert.Equal({"Eve"}, names)
    End Sub

    <Fact>
    Public Sub TeamFilter_ShowsTheCandidatesOfTheTeamChosen()
        Candidates()
        Dim names As List(Of String) = Nothing
        Run(Sub()
                Dim f = Shown()
                Dim teams As ComboBox = Field(f, "WindowsComboBox3").ComboBox
                ' South is bob's team. Eve's contact is bob's, and Dan comes in through the
                ' interviews bob booked, while Cara, whose rows are all ann's, drops out. Setting
                ' SelectedIndex is enough to refilter; no button is pressed.
                teams.SelectedIndex = teams.Items.IndexOf("South")
                names = Listed(f)
            End Sub)
        Assert.Equal({"Dan", "Eve"}, names)
    End Sub

    <Fact>
    Public Sub ConsultantFilter_UsesTheHostsUserPickerAndRemoveFiltersShowsAllAgain()
        Candidates()
        Dim picked, cleared As List(Of String)
        Run(Sub()
                Dim f = Shown()
                ' The dialog handler is set before Button4 opens the user picker; it picks ann and
                ' clicks the dialog's first button. Only Cara remains, because Dan's interviews
                ' and Eve's contact belong to bob.
                OnDialog(Sub(d)
                             Field(d, "Users").SelectedItem = "ann"
                             d.Controls.OfType(Of Button).First.PerformClick()
                         End Sub)
                Press(f, "Button4")
                picked = Listed(f)
                ' Button5 removes the consultant filter, so all three candidates come back.
                Press(f, "Button5")
                cleared = Listed(f)
            End Sub)
        Assert.Equal({"Cara"}, picked)
        Assert.Equal({"Cara", "Dan", "Eve"}, cleared)
    End Sub
End Class
