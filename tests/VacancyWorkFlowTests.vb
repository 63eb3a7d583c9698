' Jobs of 029_VacancyWorkFlow: the vacancy list by consultant, period and status, the views of one
' vacancy's work flow, opening a vacancy and the help, from the host's Reports menu as a document tab.
Imports System.Reflection
Imports Xunit

''' <summary>
''' Drives the VacancyWorkFlow tab end to end: each test seeds the tables through Open, opens the
''' tab from the host menu, clicks tool strip items by field name inside Run, then reads the grid or
''' a dialog. Press and Listed turn one click into one column's cell texts in grid order. Dialog
''' handlers are registered with OnDialog before the click that shows the dialog. Results are
''' captured into locals so the assertions run after Run returns. The seeded vacancies differ by
''' consultant, status or age, so each list shows which filter is in force.
''' </summary>
Public Class VacancyWorkFlowTests
    ''' <summary>admin's open Welder (today), Driver (5 months ago) and closed Fitter; bob's open Painter; opens the tab.</summary>
    Private Shared Function Open() As Form
        ' Clearing these tables first keeps rows from other tests out of the lists each test
        ' asserts on.
        Db.Reset("Vacancies", "Contacts", "CandidatesList2", "Interviews", "Offers", "Placements")
        ' Keeping only UserId 1 and adding an active bob and a suspended sue fixes the consultants
        ' the picker test expects.
        Db.Exec("DELETE FROM Users WHERE UserId <> '1'")
        Db.Exec("INSERT INTO Users (UserId, Username, Suspended) VALUES ('2','bob',0), ('3','sue',1)")
        Db.Exec("INSERT INTO Vacancies (JobNumber, Username, Status, RegDate, Company, JobTitle, PermanentJob) VALUES " &
                "('v1','admin',0,@p0,'Acme','Welder','Perm'), ('v2','bob',0,@p0,'Beta','Painter','Perm'), " &
                "('v3','admin',1,@p0,'Gamma','Fitter','Temp'), ('v4','admin',0,@p1,'Delta','Driver','Temp')", Date.Today, Date.Today.AddMonths(-5))
        ClickMenu("VacancyWorkFlow")
        Return ActiveInspector()
    End Function

    Private Shared Function Listed(f As Form, column As String) As List(Of String)
        ' Each cell in the column must hold a value, since ToString is called on it directly.
        Return Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(column).Value.ToString).ToList
    End Function

    Private Shared Function Press(f As Form, item As String, column As String) As List(Of String)
        ' The list is read right after the click, so the grid must already be refilled when
        ' PerformClick returns.
        CType(Field(f, item), ToolStripItem).PerformClick()
        Return Listed(f, column)
    End Function

    <Fact>
    Public Sub ShowVacancies_ListsTheConsultantsOpenOrClosedVacanciesOfThisMonth()
        Dim f = Open()
        Dim openOnes, closed As List(Of String)
        Run(Sub()
                ' With admin and this month in force after opening, Open leaves only Welder:
                ' Painter is bob's, Driver is five months old and Fitter is closed.
                openOnes = Press(f, "ToolStripButton3", "JobTitle")
                ' Closed changes only the status, so Fitter is the single match.
                closed = Press(f, "ToolStripButton11", "JobTitle")
            End Sub)
        Assert.Equal({"Welder"}, openOnes)
        Assert.Equal({"Fitter"}, closed)
    End Sub

    <Fact>
    Public Sub Rows_ShowInWhiteOnTheDarkBlue()
        Dim f = Open()
        Dim style As DataGridViewCellStyle = Nothing
        Run(Sub()
                Press(f, "ToolStripButton3", "JobTitle")
                ' InheritedStyle merges the cell, row, column and grid styles, so it gives the
                ' colours actually painted, whichever level sets them.
                style = Find(Of DataGridView)(f, "DataGridView1").Rows(0).Cells(0).InheritedStyle
            End Sub)
        Assert.Equal(Color.White.ToArgb, style.ForeColor.ToArgb)
        ' Colours are compared as ARGB integers because Color equality also compares names.
        Assert.Equal(Color.FromArgb(51, 67, 90).ToArgb, style.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub Consultant_AllUsersOrTheActiveUserPicked()
        Dim f = Open()
        Dim all, picked As List(Of String)
        Dim offered As List(Of String) = Nothing
        Run(Sub()
                ' All users widens the consultant filter but not the month, so Driver stays out;
                ' the list is sorted before comparing because this test does not fix the grid
                ' order.
                all = Press(f, "ToolStripButton1", "JobTitle")
                ' Registered before the click below because the picker opens during that click.
                OnDialog(Sub(d)
                             Dim users = Find(Of ListBox)(d, "ListBox1")
                             offered = users.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
                             users.SelectedItem = "bob"
                             Find(Of Button)(d, "Button1").PerformClick()
                         End Sub)
                ' The picked consultant replaces the all-users filter, leaving only bob's Painter.
                picked = Press(f, "ToolStripButton2", "JobTitle")
            End Sub)
        Assert.Equal({"Painter", "Welder"}, all.OrderBy(Function(t) t))
        ' sue is left out because she is suspended.
        Assert.Equal({"admin", "bob"}, offered)
        Assert.Equal({"Painter"}, picked)
    End Sub

    <Fact>
    Public Sub Period_Last6Months_ReachesTheOlderVacancy()
        Dim f = Open()
        Dim listed As List(Of String) = Nothing
        Dim label = ""
        Run(Sub()
                ' Six months reaches Driver at five months back, while status and consultant stay
                ' as opened, so Fitter and Painter remain out.
                listed = Press(f, "ToolStripMenuItem3", "JobTitle")
                label = CType(Field(f, "ToolStripLabel3"), ToolStripItem).Text
            End Sub)
        Assert.Equal({"Welder", "Driver"}, listed)
        Assert.Equal("From " & Date.Today.AddMonths(-6).ToString("dd MMM yyyy"), label)
    End Sub

    <Fact>
    Public Sub Views_ShowTheSelectedVacancysCandidatesAtEachStage()
        Dim f = Open()
        ' The v2 rows all name Bob Cand, so any view that ignores the selected vacancy would let
        ' them into Welder's lists.
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, LastName, Company) VALUES ('c1','Ann Cand','Cand','OldCo'), ('c2','Bob Cand','Cand2','OtherCo')")
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, JobNumber, ContactId, CVSent) VALUES ('s1','v1','c1',1), ('s2','v1','c2',0), ('s3','v2','c2',1)")
        ' Ann has interviews 1 and 2 on v1 but Bob has only interview 1, which tells the two
        ' interview views apart.
        Db.Exec("INSERT INTO Interviews (InterviewId, VacancyId, CandidateName, InterviewNo) VALUES ('i1','v1','Ann Cand',1), ('i2','v1','Bob Cand',1), ('i3','v1','Ann Cand',2), ('i4','v2','Bob Cand',1)")
        ' Offers reach a vacancy only through ShortListId: o1 by way of s1 on v1, and o3 by way of
        ' s3 on v2.
        Db.Exec("INSERT INTO Offers (OfferId, ShortListId, CandidateId, Currency) VALUES ('o1','s1','c1','GBP'), ('o3','s3','c2','GBP')")
        Db.Exec("INSERT INTO Placements (PlacementId, VacancyId, ContactId, DisplayName, Currency) VALUES ('p1','v1','c1','Ann Cand','GBP'), ('p2','v2','c2','Bob Cand','GBP')")
        Dim views As New Dictionary(Of String, List(Of String))
        Dim stage = ""
        Run(Sub()
                Press(f, "ToolStripButton1", "JobTitle")
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                ' Clearing first leaves Welder as the only selected row, whatever the grid
                ' selected when it loaded.
                grid.ClearSelection()
                grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("JobTitle").Value = "Welder").Selected = True
                ' The stage label follows the selection as Company/JobTitle.
                stage = CType(Field(f, "ToolStripLabel2"), ToolStripItem).Text
                For Each b In {"ToolStripButton4", "ToolStripButton5", "ToolStripButton6", "ToolStripButton7", "ToolStripButton8", "ToolStripButton9"}
                    views(b) = Press(f, b, "Candidate")
                Next
            End Sub)
        Assert.Equal("Acme/Welder", stage)
        ' Shortlisted holds both v1 shortlist rows, while CV sent holds only s1, whose CVSent is
        ' 1.
        Assert.Equal({"Ann Cand", "Bob Cand"}, views("ToolStripButton4"))
        Assert.Equal({"Ann Cand"}, views("ToolStripButton5"))
        Assert.Equal({"Ann Cand", "Bob Cand"}, views("ToolStripButton6").OrderBy(Function(n) n))
        Assert.Equal({"Ann Cand"}, views("ToolStripButton7"))
        Assert.Equal({"Ann Cand"}, views("ToolStripButton8"))
        Assert.Equal({"Ann Cand"}, views("ToolStripButton9"))
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensTheVacancyInTheHost()
        Dim f = Open()
        Run(Sub()
                Press(f, "ToolStripButton3", "JobTitle")
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                grid.Rows(0).Selected = True
                ' OnDoubleClick is protected on Control, so it is invoked by reflection to raise
                ' DoubleClick as a real double click would.
                GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
            End Sub)
        ' Row 0 is Welder, so the host receives kind, job number and company joined by bars.
        Assert.Equal("Vacancy|v1|Acme", RSObjectModel.Application.Factory.Opened.Last)
    End Sub

    <Fact>
    Public Sub Help_ShowsWhatTheViewsShow()
        Dim f = Open()
        Dim text = ""
        Run(Sub()
                OnDialog(Sub(d)
                             text = Find(Of RichTextBox)(d, "RichTextBox1").Text
                             ' Closing the dialog inside the handler lets the click below finish.
                             d.Close()
                         End Sub)
                CType(Field(f, "ToolStripButton12"), ToolStripItem).PerformClick()
            End Sub)
        Assert.Contains("Shortlisted lists its shortlisted candidates", text)
    End Sub
End Class
