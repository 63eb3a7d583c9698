' Jobs of 027_VacanciesSummary, run from the host's Reports menu in a document tab.
Imports Xunit

Public Class VacanciesSummaryTests
    ''' <summary>
    ''' Midnight on the first day of the current month, read once when the class loads. Seed dates
    ''' each vacancy relative to it, so the tests hold in any month.
    ''' </summary>
    Private Shared ReadOnly ThisMonth As Date = New Date(Date.Today.Year, Date.Today.Month, 1)

    ''' <summary>Ann's open v1 and closed v2 and Bob's open v3 this month; v4 last month; v5 deleted.</summary>
    Private Shared Sub Seed()
        ' Reset also clears Messages and Factory.Opened, so the last-item checks further down only
        ' see what that test produced.
        Db.Reset("Vacancies", "CandidatesList2", "Interviews", "Placements")
        ' Keeps admin and drops every other user. The consultant list asserted later is therefore
        ' admin plus ann and bob; gone is inserted as suspended and is expected to be left out.
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, Suspended) VALUES ('u1','ann',0), ('u2','bob',0), ('u3','gone',1)")
        ' @p1 is the last second of this month, so v2 sits on the period's end. @p2 is the day
        ' before this month begins, so v4 belongs to last month only.
        Db.Exec("INSERT INTO Vacancies (JobNumber, Company, JobTitle, Username, Status, RegDate, Salary1, Fee, SalaryRangeLow, SalaryRangeHigh) VALUES " &
                "('v1','Acme','Welder','ann',0,@p0,30000,20,28000,32000), ('v2','Acme','Fitter','ann',1,@p1,20000,10,NULL,NULL), " &
                "('v3','Bolt','Driver','bob',0,@p0,25000,15,NULL,NULL), ('v4','Bolt','Old','bob',0,@p2,1,1,NULL,NULL), ('v5','Gone','Deleted','ann',99,@p0,1,1,NULL,NULL)",
                ThisMonth, ThisMonth.AddMonths(1).AddSeconds(-1), ThisMonth.AddDays(-1))
        ' Two of v1's three shortlist rows have CVSent = 1, which gives the expected CVsSent of 2.
        Db.Exec("INSERT INTO CandidatesList2 (ShortListId, JobNumber, CVSent) VALUES ('s1','v1',1), ('s2','v1',1), ('s3','v1',0)")
        ' Only i1 has InterviewNo = 1, which gives the expected FirstInterviews of 1.
        Db.Exec("INSERT INTO Interviews (InterviewId, VacancyId, InterviewNo) VALUES ('i1','v1',1), ('i2','v1',2)")
        Db.Exec("INSERT INTO Placements (PlacementId, VacancyId, InvoiceTotal) VALUES ('p1','v1',6000)")
    End Sub

    ''' <summary>
    ''' Reads the inspector inside Run because the form lives on the UI thread. ClickMenu has
    ''' already waited for the menu action to finish.
    ''' </summary>
    Private Shared Function Open() As Form
        ClickMenu("VacanciesSummary")
        Dim f As Form = Nothing
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    ''' <summary>The grid's rows as "JobNumber|Status" in the shown order.</summary>
    Private Shared Function Shown(f As Form) As List(Of String)
        ' Must run inside Run, on the UI thread. Find throws when no control has that name.
        Dim grid = Find(Of DataGridView)(f, "DataGridView1")
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("JobNumber").Value.ToString & "|" & r.Cells("Status").Value.ToString).ToList
    End Function

    <Fact>
    Public Sub ShowResults_OnLoadListsThisMonthsOpenVacanciesWithTheirCounts()
        Seed()
        Dim f = Open()
        Dim rows As List(Of String) = Nothing
        Dim v1 As DataRowView = Nothing
        Run(Sub()
                rows = Shown(f)
                v1 = CType(Field(f, "BindingSource1"), BindingSource).Cast(Of DataRowView).First(Function(r) r("JobNumber").ToString = "v1")
            End Sub)
        ' The tab is closed before asserting, so a failed assertion still leaves the host ready
        ' for the next test.
        CloseTab()
        Assert.Equal({"v1|Open", "v3|Open"}, rows)
        Assert.Equal("ann", v1("Consultant"))
        ' FeeAmount 6000 is 20 percent of v1's Salary1 of 30000. InvoiceTotal 6000 comes from
        ' placement p1.
        Assert.Equal({20D, 6000D, 2D, 1D, 6000D}, {"Fee(%)", "FeeAmount", "CVsSent", "FirstInterviews", "InvoiceTotal"}.Select(Function(c) CDec(v1(c))))
    End Sub

    <Fact>
    Public Sub ConsultantFilter_ShowsThePickedConsultantsRowsAndAllConsultantsShowsAllAgain()
        Seed()
        Dim f = Open()
        Dim listed, picked, all As List(Of String)
        Run(Sub()
                listed = CType(Field(f, "RepositoryItemComboBox1").Items, IEnumerable).Cast(Of Object).Select(Function(o) o.ToString).ToList
                ' Setting the edit value alone is expected to filter the grid to bob's v3, with no
                ' extra button click.
                Field(f, "BarEditItem1").EditValue = "bob"
                picked = Shown(f)
                Field(f, "BarCheckItem1").PerformClick()
                all = Shown(f)
            End Sub)
        CloseTab()
        Assert.Equal({"admin", "ann", "bob"}, listed)
        Assert.Equal({"v3|Open"}, picked)
        Assert.Equal({"v1|Open", "v3|Open"}, all)
    End Sub

    <Fact>
    Public Sub OpenClosedFilter_TickingClosedUnticksOpenAndNeitherShowsBoth()
        Seed()
        Dim f = Open()
        Dim closed, both As List(Of String)
        Run(Sub()
                ' The first click ticks Closed, which shows only v2. The second click unticks it,
                ' and with neither box ticked all three of this month's live vacancies show.
                Field(f, "BarCheckItem3").PerformClick()
                closed = Shown(f)
                Field(f, "BarCheckItem3").PerformClick()
                both = Shown(f)
            End Sub)
        CloseTab()
        Assert.Equal({"v2|Closed"}, closed)
        Assert.Equal({"v1|Open", "v2|Closed", "v3|Open"}, both)
    End Sub

    <Fact>
    Public Sub ChangePeriod_EmptiesTheGridUntilShowResultsReadsTheNewPeriod()
        Seed()
        Dim f = Open()
        Dim emptied, lastMonth As List(Of String)
        Run(Sub()
                ' The new period runs from last month's first day to the day before this month. It
                ' covers v4, whose RegDate is ThisMonth minus one day.
                Field(f, "BarEditItem2").EditValue = ThisMonth.AddMonths(-1)
                Field(f, "BarEditItem3").EditValue = ThisMonth.AddDays(-1)
                emptied = Shown(f)
                Field(f, "BarButtonItem1").PerformClick()
                lastMonth = Shown(f)
            End Sub)
        CloseTab()
        Assert.Empty(emptied)
        Assert.Equal({"v4|Open"}, lastMonth)
    End Sub

    <Fact>
    Public Sub CopyToClipboard_CopiesTheSelectedRowsForManagers()
        Seed()
        Dim f = Open()
        Dim copied As String = Nothing
        Run(Sub()
                Find(Of DataGridView)(f, "DataGridView1").Rows(0).Selected = True
                ' The confirming message box is answered OK by the Ui module's timer and recorded
                ' in Messages. Clipboard access works here because Run executes on the STA UI
                ' thread.
                Field(f, "BarButtonItem2").PerformClick()
                copied = Clipboard.GetText()
            End Sub)
        CloseTab()
        Assert.Contains("Welder", copied)
        Assert.Equal("Copied to Clipboard - please paste into Excel", Messages.Last)
    End Sub

    <Fact>
    Public Sub Definitions_ExplainsTheColumns()
        Seed()
        Dim f = Open()
        Dim text As String = Nothing
        ' Queued before the click, so the timer finds a handler once the definitions dialog opens
        ' modally. Closing the dialog lets PerformClick return.
        OnDialog(Sub(d)
                     text = Find(Of TextBox)(d, "TextBox1").Text
                     d.Close()
                 End Sub)
        Run(Sub() Field(f, "BarButtonItem3").PerformClick())
        CloseTab()
        Assert.Contains("CVs Sent", text)
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensTheSelectedVacancyInTheHost()
        Seed()
        Dim f = Open()
        Run(Sub()
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                grid.ClearSelection()
                grid.Rows(1).Selected = True
                ' OnDoubleClick is protected, hence reflection. Row 1 is v3, because the grid
                ' shows v1 then v3.
                grid.GetType.GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
            End Sub)
        CloseTab()
        Assert.Equal("Vacancy|v3|Bolt", RSObjectModel.Application.Factory.Opened.Last)
    End Sub
End Class
