' Jobs of 007_TS2DailySummary, run from its host menu item in the "TS2DailySummary" document tab.
Imports Xunit

Public Class TS2DailySummaryTests
    Private Shared Sub Timesheets()
        Db.Reset("Contacts", "Contracts2", "TimeRegister")
        ' k1 and k2 were registered ten days ago and k3 in 2001; the company filter offers only
        ' the recent ones.
        Dim recent = Date.Today.AddDays(-10)
        Db.Exec("INSERT INTO Contracts2 (ContractId, OperativeId, CompanyName, Description, Shift, RegDate) VALUES " &
                "('k1','o1','Acme','Days','Standard',@p0), ('k2','o2','Bolt','Nights','Overtime',@p0), ('k3','o1','Cog','Old','Standard','2001-01-01')", recent)
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName) VALUES ('o1','Olly Operative'), ('o2','Pam Operative')")
        ' Of the four entries, only t1 (Monday 4 March) and t2 (Sunday 10 March, 20:00) fall in
        ' the week ending 10 March. t4 is the Sunday before and t3 the Monday after.
        Db.Exec("INSERT INTO TimeRegister (RegisterId, ContractId, OperativeId, StartTime, UnitsWorked, ChargeRate) VALUES " &
                "('t1','k1','o1','2024-03-04 08:00',8,12.5), ('t2','k2','o2','2024-03-10 20:00',7.5,10), ('t3','k1','o1','2024-03-11 08:00',8,12.5), " &
                "('t4','k1','o1','2024-03-03 08:00',8,12.5)")
    End Sub

    ''' <summary>Opens the report and picks the week ending Sunday 10 March 2024.</summary>
    Private Shared Function WeekEnding() As Form
        Dim f = OpenTab("TS2DailySummary")
        PickDate(#3/10/2024#)
        ' Button6 sets the period from the picked date, here 4 to 10 March.
        Press(f, "Button6")
        Return f
    End Function

    Private Shared Function Listed(f As Form, column As String) As List(Of String)
        Return Cells(Find(Of DataGridView)(f, "DataGridView1"), column)
    End Function

    <Fact>
    Public Sub RunReport_ListsTheWeeksTimesheetsWithTheirGrossCharge()
        Timesheets()
        Dim operatives, gross As List(Of String)
        Dim period As String = Nothing
        Dim format As String = Nothing
        Run(Sub()
                Dim f = WeekEnding()
                period = Field(f, "ComboBox3").Value & "-" & Field(f, "ComboBox4").Value
                Press(f, "Button5")
                operatives = Listed(f, "Operative")
                gross = Listed(f, "GrossCharge")
                format = Find(Of DataGridView)(f, "DataGridView1").Columns("GrossCharge").DefaultCellStyle.Format
            End Sub)
        Assert.Equal("04 Mar 2024-10 Mar 2024", period)
        Assert.Equal({"Olly Operative", "Pam Operative"}, operatives)
        ' Gross charge is units times rate: 8 × 12.5 = 100 for t1, and 7.5 × 10 = 75 for t2.
        Assert.Equal({100D, 75D}, gross.Select(Function(g) CDec(g)))
        Assert.Equal("C2", format)
        Assert.Equal("2 records", RSObjectModel.Application.StatusText)
    End Sub

    <Fact>
    Public Sub ReportPeriod_StartAndEndPickedOnTheirOwn()
        Timesheets()
        Dim dates As List(Of String) = Nothing
        Run(Sub()
                Dim f = OpenTab("TS2DailySummary")
                ' Button3 takes the picked date as the start, and Button4 takes it as the end,
                ' each on its own.
                PickDate(#3/3/2024#)
                Press(f, "Button3")
                PickDate(#3/4/2024#)
                Press(f, "Button4")
                Press(f, "Button5")
                dates = Listed(f, "Date")
            End Sub)
        ' t4 and t1 both start at 08:00, so an end date of 4 March takes in that whole day.
        Assert.Equal({#3/3/2024 8:00:00 AM#.ToString, #3/4/2024 8:00:00 AM#.ToString}, dates)
    End Sub

    <Fact>
    Public Sub CompanyFilter_OffersRecentCompaniesAndReRunsTheReport()
        Timesheets()
        Dim offered, companies As List(Of String)
        Run(Sub()
                Dim f = WeekEnding()
                Dim box As ComboBox = Field(f, "WindowsComboBox2").ComboBox
                offered = box.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
                ' Changing the selection reruns the report without a press of Button5.
                box.SelectedIndex = box.Items.IndexOf("Bolt")
                companies = Listed(f, "Company")
            End Sub)
        ' Cog is not offered, since k3 was registered in 2001.
        Assert.Equal({"All Companies", "Acme", "Bolt"}, offered)
        Assert.Equal({"Bolt"}, companies)
    End Sub

    <Fact>
    Public Sub SelectAllAndToClipboard_CopyTheRowsWithTheirHeaders()
        Timesheets()
        Dim copied As String = Nothing
        Run(Sub()
                Dim f = WeekEnding()
                ' Button8 is pressed first, before any report is shown; then come run, select all,
                ' and Button8 again to copy.
                Press(f, "Button8")
                Press(f, "Button5")
                Press(f, "Button7")
                Press(f, "Button8")
                copied = Clipboard.GetText()
            End Sub)
        Assert.Contains("Operative", copied)
        Assert.Contains("Pam Operative", copied)
        Assert.Equal("Selected data copied to Clipboard - paste into Excel", Messages.Last)
    End Sub
End Class
