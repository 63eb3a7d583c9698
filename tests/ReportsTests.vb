' Jobs of 005_Reports (Logs Analysis V3.2), run from the host's Reports menu in a document tab.
Imports Xunit

Public Class ReportsTests
    ''' <summary>
    ''' The fixed report day. Logs stamps its rows at 10:00 on this day unless told otherwise, and
    ''' Open sets the form's calendar to it, so results do not depend on today's date.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2024, 3, 13)

    ''' <summary>Users ann (AN), bob (BO) and cat (CA).</summary>
    Private Shared Sub Seed()
        ' Every user except admin is deleted first, so the fixed ids u1 to u3 can be inserted
        ' again on each run without clashing with rows left by an earlier test.
        Db.Reset("LogItems", "Companies")
        Db.Exec("DELETE FROM Users WHERE Username <> 'admin'")
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser) VALUES ('u1','ann','AN'), ('u2','bob','BO'), ('u3','cat','CA')")
    End Sub

    ''' <summary>
    ''' Inserts count identical rows, each with a fresh 32-character hex id, at 10:00 on logDate. A
    ''' Date parameter can't hold null, so an omitted logDate arrives as the default Date and the If
    ''' swaps in Day. For example, Logs("CA", 2, 1, Day.AddDays(1)) adds one row on 14 March at
    ''' 10:00.
    ''' </summary>
    Private Shared Sub Logs(shortUser As String, icon As Integer, count As Integer, Optional logDate As Date = Nothing, Optional type As Integer = 5)
        For i = 1 To count
            Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, Type, Icon, ShortUser, LogDate, Subject) VALUES (@p0,'',@p1,@p2,@p3,@p4,'call')",
                    Guid.NewGuid.ToString("N"), type, icon, shortUser, If(logDate = Nothing, Day, logDate).AddHours(10))
        Next
    End Sub

    Private Shared Function Open() As Form
        ' Closes any Reports tab a previous test left, so ClickMenu opens a fresh form. The loop
        ' walks a ToList copy, so closing a tab inside it doesn't change the sequence being
        ' iterated.
        For Each t In RSObjectModel.Application.Tabs.ToList
            If t.Name = "Reports" Then Run(Sub() Window.CloseDocument(t.Page))
        Next
        ClickMenu("Reports")
        Dim f As Form = Nothing
        ' The inspector is fetched and its calendar set in the same Run call, so every later
        ' ShowChart reports on Day.
        Run(Sub()
                f = ActiveInspector()
                Field(f, "MonthCalendar1").SetDate(Day)
            End Sub)
        Return f
    End Function

    ''' <summary>Picks the entry of a gallery combo box with this text.</summary>
    Private Shared Sub Pick(f As Form, combo As String, text As String)
        ' Activates every item whose text matches. If none matches, nothing is activated and the
        ' combo keeps its current entry.
        For Each item In Field(f, combo).Items
            If item.Text = text Then item.PerformActivate()
        Next
    End Sub

    ''' <summary>Clicks Show Chart and reads the chart rows as "label=value".</summary>
    Private Shared Function ShowChart(f As Form) As List(Of String)
        ' dtGraph is read after the button has run, so the strings reflect the query just made, in
        ' the table's row order.
        Field(f, "Button1").PerformActivate()
        Return CType(Field(f, "dtGraph"), DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Label").ToString & "=" & r("Value").ToString).ToList
    End Function

    Private Shared Function GridRows(f As Form) As Integer
        Return CType(Field(f, "DataGridView1"), DataGridView).Rows.Count
    End Function

    Private Shared Sub Click(control As Control, name As String, e As EventArgs)
        ' Calls a protected On... method through reflection on the control's runtime type, raising
        ' the event as a real user action would. If the name isn't found, GetMethod returns
        ' Nothing and the Invoke fails.
        control.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub ShowChart_ChartsEachConsultantsLogsOfTheDayAndListsThem()
        Seed()
        Logs("AN", 2, 2)
        Logs("BO", 13, 1)
        Logs("BO", 2, 1, type:=3)
        Logs("CA", 2, 1, Day.AddDays(1))
        Dim f = Open()
        Dim bars As List(Of String) = Nothing
        Dim rows, tomato As Integer
        Run(Sub()
                bars = ShowChart(f)
                rows = GridRows(f)
                Dim image As Bitmap = Field(f, "PictureBox1").Image
                ' Samples every second pixel in both directions, a quarter of the image. More than
                ' 100 tomato samples shows the bars were actually painted, not just the table
                ' filled.
                For x = 0 To image.Width - 1 Step 2
                    For y = 0 To image.Height - 1 Step 2
                        If image.GetPixel(x, y).ToArgb = Color.Tomato.ToArgb Then tomato += 1
                    Next
                Next
            End Sub)
        Assert.Equal({"AN=2", "BO=1"}, bars)
        Assert.Equal(3, rows)
        Assert.True(tomato > 100, "the bars are drawn")
    End Sub

    <Fact>
    Public Sub ShowChart_FollowsTheConsultantLogTypeAndPeriodChosen()
        Seed()
        Logs("AN", 2, 2)
        Logs("AN", 13, 1, New Date(2024, 3, 11))
        Logs("AN", 2, 1, New Date(2024, 3, 31))
        Logs("AN", 1, 1, New Date(2024, 3, 18))
        Logs("BO", 2, 4)
        Dim f = Open()
        Dim one, allTypes, week, month, none As List(Of String)
        Run(Sub()
                Pick(f, "ComboBox1", "ann")
                Pick(f, "ComboBox2", "Phone Calls")
                one = ShowChart(f)
                Pick(f, "ComboBox2", "All Log Types")
                Field(f, "CheckBox3").Checked = True
                week = ShowChart(f)
                Field(f, "CheckBox4").Checked = True
                month = ShowChart(f)
                Field(f, "CheckBox4").Checked = False
                none = ShowChart(f)
            End Sub)
        Assert.Equal({"AN=2"}, one)
        Assert.Equal({"Phone ..=2", "Meetin..=1"}, week)
        Assert.Equal({"Log No..=1", "Phone ..=3", "Meetin..=1"}, month)
        Assert.Equal("Please tick Daily, Weekly or Monthly", Messages.Last)
    End Sub

    <Fact>
    Public Sub BarsPerPage_PagesTheChartBackAndForward()
        Seed()
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser) VALUES ('u4','dan','DA'), ('u5','eve','EV'), ('u6','fay','FA')")
        For Each u In {"AN", "BO", "CA", "DA", "EV", "FA"}
            Logs(u, 2, 1)
        Next
        Dim f = Open()
        Dim pages As New List(Of Integer)
        Dim drawn As New List(Of String)
        Run(Sub()
                ShowChart(f)
                Pick(f, "ComboBox4", "5")
                Dim chart = Field(f, "chart")
                For Each b In {"Button5", "Button5", "Button4", "Button4"}
                    Field(f, b).PerformActivate()
                    pages.Add(chart.Page)
                Next
                Field(f, "Button5").PerformActivate()
                ' The DataTable filter keeps rows with a non-negative X1. On page 2 that leaves
                ' only FA, so bars off the current page carry a negative X1.
                drawn.AddRange(CType(Field(f, "dtGraph"), DataTable).Select("X1 >= 0").Select(Function(r) r("Label").ToString))
            End Sub)
        Assert.Equal({2, 2, 1, 1}, pages)
        Assert.Equal({"FA"}, drawn)
    End Sub

    <Fact>
    Public Sub ClickOnABar_ListsOnlyThatConsultantsLogs()
        Seed()
        Logs("AN", 2, 2)
        Logs("BO", 2, 3)
        Dim f = Open()
        Dim rows As Integer
        Run(Sub()
                ShowChart(f)
                Dim bob = CType(Field(f, "dtGraph"), DataTable).Select("ShortUser = 'BO'")(0)
                Click(Field(f, "PictureBox1"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(bob("X1")) + 2, 100, 0))
                rows = GridRows(f)
            End Sub)
        Assert.Equal(3, rows)
        Assert.Equal("bob", RSObjectModel.Application.StatusText)
    End Sub

    <Fact>
    Public Sub DoubleClickOnARow_OpensTheLogThroughTheHost()
        Seed()
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName) VALUES ('co1','Acme')")
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, Type, Icon, ShortUser, LogDate) VALUES ('l1','co1',7,14,'AN',@p0)", Day.AddHours(9))
        Dim f = Open()
        Dim shown As String = Nothing
        OnDialog(Sub(d)
                     shown = d.Text
                     d.Close()
                 End Sub)
        Run(Sub()
                ShowChart(f)
                Dim grid As DataGridView = Field(f, "DataGridView1")
                grid.Rows(0).Selected = True
                Click(grid, "OnDoubleClick", EventArgs.Empty)
            End Sub)
        Assert.Equal("LogItem|l1|Acme", RSObjectModel.Application.Factory.Opened.Last)
        Assert.Equal("Log item Acme", shown)
    End Sub

    ''' <summary>Clicks Print: the preview that opens is drawn once more with a page counter beside
    ''' its document's own PrintPage handler, its Print button is pressed, then it is closed. Waits
    ''' for the printer stand-in (cups-pdf) to write the job to ~/PDF and reads the text on its sheet
    ''' (pdftotext), each line's spaces run together (OneSpace).</summary>
    Private Shared Function Print(f As Form, ByRef document As Printing.PrintDocument, ByRef printedText As String) As Integer
        ' Jobs are detected by comparing the file count in the user's PDF folder before and after.
        ' The lambda returns 0 while the folder doesn't exist yet.
        Dim pdfs = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim printed = Function() If(IO.Directory.Exists(pdfs), IO.Directory.GetFiles(pdfs).Length, 0)
        Dim before = printed()
        Dim pages = 0
        Dim shown As Printing.PrintDocument = Nothing
        Run(Sub()
                ' The preview is handled from this timer's Tick, polled every 100 ms, which still
                ' fires while Button2's handler waits on the open preview. The timer is disposed
                ' once PerformActivate returns.
                Dim watch As New Timer With {.Interval = 100}
                AddHandler watch.Tick, Sub()
                                           For Each d In System.Windows.Forms.Application.OpenForms.OfType(Of PrintPreviewDialog)().Where(Function(p) p.Tag IsNot Nothing).ToList ' once the form has hooked its Print button
                                               watch.Stop()
                                               shown = d.Document
                                               ' The counter includes every PrintPage raised after
                                               ' this point, whether for the redrawn preview or the
                                               ' printed job. Redrawing the preview is what makes
                                               ' its pages pass through the handler.
                                               AddHandler d.Document.PrintPage, Sub() pages += 1
                                               d.PrintPreviewControl.InvalidatePreview()
                                               d.PrintPreviewControl.Refresh()
                                               Dim bar = d.Controls.OfType(Of ToolBar)().First
                                               ' Raises a click on the toolbar's first button, as
                                               ' pressing it would.
                                               Click(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons(0)))
                                               d.Close()
                                           Next
                                       End Sub
                watch.Start()
                Field(f, "Button2").PerformActivate()
                watch.Dispose()
            End Sub)
        ' Polls up to 60 times at 500 ms, about 30 seconds. The newest file is parsed only once
        ' its text ends with the PDF end marker. If no file appears, printedText stays unset and
        ' the count assert fails.
        For i = 1 To 60
            Dim pdf = If(printed() > before, IO.Directory.GetFiles(pdfs).OrderBy(Function(p) IO.File.GetLastWriteTime(p)).Last, Nothing)
            If pdf IsNot Nothing AndAlso IO.File.ReadAllText(pdf).TrimEnd.EndsWith("%%EOF") Then ' written to its end
                ' -layout keeps the columns side by side, and "-" sends the text to standard
                ' output. The output is read to its end before WaitForExit, so a full pipe can't
                ' stall the child process.
                Dim pdfToText = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                printedText = OneSpace(pdfToText.StandardOutput.ReadToEnd)
                pdfToText.WaitForExit()
                Exit For
            End If
            Threading.Thread.Sleep(500)
        Next
        ' Exactly one new file must exist, so a second job or no job fails here.
        Assert.Equal(before + 1, printed())
        document = shown
        Return pages
    End Function

    ''' <summary>The text with each run of spaces as one, as the printed text is read.</summary>
    Private Shared Function OneSpace(line As String) As String
        ' Only spaces and tabs are merged. Newlines stay, so printed lines remain separate for
        ' Contains checks.
        Return Text.RegularExpressions.Regex.Replace(line, "[ \t]+", " ")
    End Function

    <Fact>
    Public Sub Print_ShowsTheChartPageInAPrintPreviewWhosePrintButtonPrintsIt()
        Seed()
        Db.Exec("INSERT INTO Users (UserId, Username, ShortUser) VALUES ('u4','dan','DA'), ('u5','eve','EV'), ('u6','fay','FA'), ('u7','gus','GU')")
        For Each consultant In {"AN", "BO", "CA", "DA", "EV", "FA", "GU"}
            Logs(consultant, 2, 2)
        Next
        Dim f = Open()
        Run(Sub() Field(f, "Button2").PerformActivate()) ' before any report: prints nothing
        Dim legend As List(Of String) = Nothing
        Run(Sub()
                ShowChart(f)
                legend = CType(Field(f, "dtGraph"), DataTable).Rows.Cast(Of DataRow).Select(Function(r) OneSpace(r("PrintCol1").ToString & "  " & r("Description").ToString & "  " & r("Value").ToString)).ToList
            End Sub)
        Dim printed As String = Nothing
        Assert.Equal(2, Print(f, Nothing, printed))
        Assert.Equal(7, legend.Count)
        For Each line In legend
            Assert.Contains(line, printed)
        Next
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Print_OfOneConsultantsSalesCallsShowsAndPrintsTheCompaniesCalled()
        Seed()
        Db.Exec("INSERT INTO Companies (CompanyId, CompanyName) VALUES ('co1','Acme'), ('co2','Bolt')")
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, Type, Icon, ShortUser, LogDate, Subject) VALUES ('l1','co1',7,14,'AN',@p0,'Renewal'), ('l2','co2',7,2,'AN',@p0,'Chat'), ('l3','co2',7,14,'BO',@p0,'Intro')", Day.AddHours(9))
        Dim f = Open()
        Dim companies As String = Nothing
        Run(Sub()
                Pick(f, "ComboBox1", "ann")
                Pick(f, "ComboBox2", "Sales Calls")
                ShowChart(f)
                companies = String.Join(",", CType(Field(f, "DataGridView1"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CompanyName").Value))
            End Sub)
        Dim report As Object = Nothing
        Dim printed As String = Nothing
        Assert.Equal(2, Print(f, report, printed))
        Assert.Equal("Acme", companies)
        Assert.Equal("Sales Calls by ann", report.Title)
        For Each line In {"Sales Calls by ann", Today.ToShortDateString, "Date Company Subject", Day.AddHours(9).ToString & " Acme Renewal", OneSpace(report.FooterLeft)}
            Assert.Contains(line, printed)
        Next
        Assert.Empty(Messages)
    End Sub
End Class
