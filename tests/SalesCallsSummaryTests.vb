' Jobs of 009_SalesCallsSummary, run from its host menu item in the "SalesCallsSummary" document tab.
Imports Xunit

Public Class SalesCallsSummaryTests
    ''' <summary>
    ''' Six log rows across three users. l5 falls after the period Opened sets, and l6 belongs to
    ''' UserId '1', the one user the delete keeps.
    ''' </summary>
    Private Shared Sub Calls()
        Db.Reset("Contacts", "LogItems", "Status")
        Db.Exec("DELETE FROM Users WHERE UserId<>'1'")
        Db.Exec("INSERT INTO Users (UserId, Username) VALUES ('u2','ann'), ('u3','bob')")
        Db.Exec("INSERT INTO Status (StatusId, StatusType, StatusValue) VALUES ('s1',8,'Hot'), ('s2',8,'Cold'), ('s3',4,'Open')")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Descriptor) VALUES ('c1','Pat Client',1), ('c2','Sam Candidate',2)")
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, UserId, ShortUser, Type, Icon, LogDate, Subject) VALUES " &
                "('l1','c1','u2','ANN',5,14,'2024-03-05 10:00','Hot lead'), ('l2','c2','u2','ANN',5,14,'2024-03-06 10:00','Cold call'), " &
                "('l3','c1','u3','BOB',5,14,'2024-03-06 11:00','Hot too'), ('l4','c1','u2','ANN',5,15,'2024-03-06 10:00','Hot mail'), " &
                "('l5','c1','u2','ANN',5,14,'2024-03-11 10:00','Hot later'), ('l6','c1','1','ADM',5,14,'2024-03-07 10:00','Own call')")
    End Sub

    ''' <summary>Opens the report and sets the period 4 to 10 March 2024.</summary>
    Private Shared Function Opened() As Form
        ' Each PickDate registers its answer before the Press that opens the DateSelector, so the
        ' dialog is answered as soon as it appears.
        Dim f = OpenTab("SalesCallsSummary")
        PickDate(#3/4/2024#)
        Press(f, "Button1")
        PickDate(#3/10/2024#)
        Press(f, "Button2")
        Return f
    End Function

    Private Shared Sub Choose(f As Form, combo As String, text As String)
        ' IndexOf gives -1 for text not in the list, and that index clears the selection instead
        ' of throwing.
        Dim box As ComboBox = Field(f, combo).ComboBox
        box.SelectedIndex = box.Items.IndexOf(text)
    End Sub

    Private Shared Function Listed(f As Form) As List(Of String)
        Return Cells(Find(Of DataGridView)(f, "DataGridView1"), "Subject")
    End Function

    <Fact>
    Public Sub SalesCalls_OfTheConsultantChosenOrOfAllInThePeriod()
        Calls()
        Dim ann, all, oneDay As List(Of String)
        Dim label As String = Nothing
        Run(Sub()
                Dim f = Opened()
                Choose(f, "WindowsComboBox1", "ann")
                ann = Listed(f)
                label = Field(f, "Label1").Text
                Field(f, "CheckBox1").Checked = True
                all = Listed(f)
                PickDate(#3/6/2024#)
                Press(f, "Button1")
                PickDate(#3/6/2024#)
                Press(f, "Button2")
                oneDay = Listed(f)
            End Sub)
        Assert.Equal({"Cold call", "Hot lead"}, ann)
        Assert.Equal("2 Items.  Double Click to show a Contact's form.", label)
        Assert.Equal({"Own call", "Cold call", "Hot lead", "Hot too"}, all)
        Assert.Equal({"Cold call", "Hot too"}, oneDay)
    End Sub

    <Fact>
    Public Sub SalesCalls_NarrowByTagAndByClientsOrCandidates()
        Calls()
        Dim hot, candidates As List(Of String)
        Run(Sub()
                Dim f = Opened()
                Choose(f, "WindowsComboBox1", "ann")
                Choose(f, "WindowsComboBox4", "Hot")
                hot = Listed(f)
                Field(f, "CheckBox2").Checked = True
                Field(f, "CheckBox4").Checked = True
                candidates = Listed(f)
            End Sub)
        Assert.Equal({"Hot lead"}, hot)
        Assert.Equal({"Cold call"}, candidates)
    End Sub

    <Fact>
    Public Sub SalesCalls_AConsultantWhoIsNoManagerSeesOnlyTheirOwn()
        Calls()
        Dim own As List(Of String) = Nothing
        ' The Finally restores IsManager even if the Run throws, so later tests still run as a
        ' manager. The only row listed is l6, the one by UserId '1'.
        RSObjectModel.Application.Settings.IsManager = False
        Try
            Run(Sub() own = Listed(Opened()))
        Finally
            RSObjectModel.Application.Settings.IsManager = True
        End Try
        Assert.Equal({"Own call"}, own)
    End Sub

    <Fact>
    Public Sub DateSelector_DrawsTheDaysOfItsCalendar()
        Dim dark = 0
        Run(Sub()
                Dim f = OpenTab("SalesCallsSummary")
                OnDialog(Sub(d)
                             Dim cal = Find(Of MonthCalendar)(d, "MonthCalendar1")
                             Using bmp As New Bitmap(cal.Width, cal.Height)
                                 cal.DrawToBitmap(bmp, New Rectangle(Point.Empty, cal.Size))
                                 ' The rows of day numbers, between the day names and the Today line.
                                 For y = cal.Height \ 3 To cal.Height * 3 \ 4
                                     For x = 0 To cal.Width - 1
                                         If bmp.GetPixel(x, y).GetBrightness < 0.4 Then dark += 1
                                     Next
                                 Next
                             End Using
                             d.Close()
                         End Sub)
                Press(f, "Button1")
            End Sub)
        Assert.True(dark > 200, dark & " dark pixels where the day numbers go")
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensTheContactCalled()
        Calls()
        Run(Sub()
                Dim f = Opened()
                Choose(f, "WindowsComboBox1", "bob")
                ClickRow(Find(Of DataGridView)(f, "DataGridView1"), "Subject", "Hot too", "OnDoubleClick")
            End Sub)
        Assert.Equal("Contact|c1|Pat Client|1", RSObjectModel.Application.Factory.Opened.Last)
    End Sub
End Class
