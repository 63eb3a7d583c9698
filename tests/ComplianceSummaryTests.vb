' Jobs of 014_ComplianceSummary, run from the host's Reports menu in a document tab.
Imports Xunit

Public Class ComplianceSummaryTests
    ''' <summary>Candidates Ann (Active, Leeds, allocated to kim) and Bob (Placed); Cal is a client. Profiles DBS and Passport.</summary>
    Private Shared Sub Seed()
        Db.Reset("Contacts", "Profiles", "ProfileInstances", "Types", "Locations", "Settings")
        ' Both profiles have Entity 2, the same value the candidates carry in Descriptor. Their
        ' ReportHeaderText values are the DBS and Passport column names that Shown and Red read.
        Db.Exec("INSERT INTO Profiles (ProfileId, ItemIndex, ReportHeaderText, Entity) VALUES ('p1',1,'DBS',2), ('p2',2,'Passport',2)")
        Db.Exec("INSERT INTO Locations (LocationId, Location) VALUES ('l1','Leeds')")
        ' KeySkill holds the allocation: Ann's 'kim' keeps her out of Non Allocated, while Bob's
        ' NULL puts him in it. Cal has Descriptor 1, and no list in these tests shows him, even
        ' though he is Active and in Leeds.
        Db.Exec("INSERT INTO Contacts (ContactId, Descriptor, DisplayName, LastName, Email, UserName, ContactStatus, Location, KeySkill) VALUES " &
                "('c1',2,'Ann Ash','Ash','ann@x.com','admin','Active','Leeds','kim'), ('c2',2,'Bob Bell','Bell','bob@x.com','admin','Placed','York',NULL), " &
                "('c3',1,'Cal Client','Client','','admin','Active','Leeds',NULL)")
        ' Ann holds DBS but lacks a Passport, which is the one cell expected in red. Bob lacks
        ' DBS, but his NotApplicable is 1, so the cell shows True and is not shaded.
        Db.Exec("INSERT INTO ProfileInstances (ProfileInstanceId, ProfileId, ContactId, HasItem, NotApplicable) VALUES ('i1','p1','c1',1,0), ('i2','p2','c1',0,0), ('i3','p1','c2',0,1), ('i4','p2','c2',1,0), ('i5','p1','c3',1,0)")
    End Sub

    Private Shared Function Open() As Form
        ClickMenu("ComplianceSummary")
        Dim f As Form = Nothing
        ' The menu click opens the tab; the form is then fetched inside Run and handed back for
        ' the test to drive.
        Run(Sub() f = ActiveInspector())
        Return f
    End Function

    Private Shared Function Grid(f As Form) As DataGridView
        Return Find(Of DataGridView)(f, "DataGridView1")
    End Function

    ''' <summary>The grid's rows as "Name|DBS|Passport".</summary>
    Private Shared Function Shown(f As Form) As List(Of String)
        ' Each cell is joined by its value's text, so booleans appear as True and False, in the
        ' grid's own row order.
        Return Grid(f).Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells("DisplayName").Value, r.Cells("DBS").Value, r.Cells("Passport").Value)).ToList
    End Function

    Private Shared Function Red(f As Form) As List(Of String)
        ' Pairs every row with both item columns and keeps the pairs whose cell is shaded
        ' PaleVioletRed, giving entries such as "Ann Ash|Passport".
        Return (From r In Grid(f).Rows.Cast(Of DataGridViewRow), c In {"DBS", "Passport"}
                Where r.Cells(c).Style.BackColor = Color.PaleVioletRed Select r.Cells("DisplayName").Value.ToString & "|" & c).ToList
    End Function

    <Fact>
    Public Sub SelectStatus_LimitsShowListToTheTickedStatusesWithMissingItemsInRed()
        Seed()
        Dim f = Open()
        Dim offered As List(Of String) = Nothing
        ' The handler is set before BarButtonItem1 is clicked. It records the offered statuses,
        ' ticks Active and confirms with Button1.
        OnDialog(Sub(d)
                     Dim list = Find(Of CheckedListBox)(d, "CheckedListBox1")
                     offered = list.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
                     list.SetItemChecked(list.Items.IndexOf("Active"), True)
                     Find(Of Button)(d, "Button1").PerformClick()
                 End Sub)
        Dim rows As List(Of String) = Nothing, reds As List(Of String) = Nothing
        Run(Sub()
                ' BarButtonItem1 opens the status dialog and BarButtonItem2 fills the list. With
                ' Active ticked, Ann is listed and Bob, who is Placed, is not.
                Field(f, "BarButtonItem1").PerformClick()
                Field(f, "BarButtonItem2").PerformClick()
                rows = Shown(f)
                reds = Red(f)
            End Sub)
        CloseTab()
        Assert.Equal({"Any Status", "Active", "Placed"}, offered)
        Assert.Equal({"Ann Ash|True|False"}, rows)
        Assert.Equal({"Ann Ash|Passport"}, reds)
        ' The status text counts rows in the form "1 records", with no singular form.
        Assert.Equal("1 records", RSObjectModel.Application.StatusText)
    End Sub

    <Fact>
    Public Sub ShowList_AnyStatusListsEveryCandidateAndNotApplicableCountsAsHeld()
        Seed()
        Dim f = Open()
        Dim rows As List(Of String) = Nothing
        Run(Sub()
                ' BarCheckItem1 is Any Status. It lets BarButtonItem2 run without the dialog and
                ' lists both candidates.
                Field(f, "BarCheckItem1").PerformClick()
                Field(f, "BarButtonItem2").PerformClick()
                rows = Shown(f)
            End Sub)
        CloseTab()
        Assert.Equal({"Ann Ash|True|False", "Bob Bell|True|True"}, rows)
    End Sub

    <Fact>
    Public Sub ShowList_FiltersByLocationAllocatedToAndConsultant()
        Seed()
        Dim f = Open()
        Dim leeds, nonAllocated, other As List(Of String)
        Run(Sub()
                Field(f, "BarCheckItem1").PerformClick()
                ' Leeds keeps only Ann, because Cal is the other Leeds contact and he is a client.
                Field(f, "BarEditItem1").EditValue = "Leeds"
                Field(f, "BarButtonItem2").PerformClick()
                leeds = Shown(f)
                Field(f, "BarEditItem1").EditValue = "All Locations"
                ' The location goes back to All Locations so that only the allocation filter
                ' applies. Bob, who has no KeySkill, is the one non-allocated candidate.
                Field(f, "BarEditItem4").EditValue = "Non Allocated"
                Field(f, "BarButtonItem2").PerformClick()
                nonAllocated = Shown(f)
                ' Non Allocated is still set and every contact belongs to admin, so the consultant
                ' 'nobody' leaves the grid empty.
                Field(f, "BarEditItem5").EditValue = "nobody"
                Field(f, "BarButtonItem2").PerformClick()
                other = Shown(f)
            End Sub)
        CloseTab()
        Assert.Equal({"Ann Ash|True|False"}, leeds)
        Assert.Equal({"Bob Bell|True|True"}, nonAllocated)
        Assert.Empty(other)
    End Sub

    <Fact>
    Public Sub ShowList_AsksForAStatusWhenNoneIsChosen()
        Seed()
        Dim f = Open()
        Run(Sub() Field(f, "BarButtonItem2").PerformClick())
        CloseTab()
        Assert.Equal("Please check Any Status or select a Status", Messages.Last)
    End Sub

    <Fact>
    Public Sub RedHighlights_ShadesTheMissingItemsAgainAfterASort()
        Seed()
        Dim f = Open()
        Dim reds As List(Of String) = Nothing
        Run(Sub()
                Field(f, "BarCheckItem1").PerformClick()
                Field(f, "BarButtonItem2").PerformClick()
                ' Sorting by name in descending order puts Bob first. BarButtonItem3 has to shade
                ' the cells again, and the red cell must follow Ann's Passport to her new row.
                Grid(f).Sort(Grid(f).Columns("DisplayName"), System.ComponentModel.ListSortDirection.Descending)
                Field(f, "BarButtonItem3").PerformClick()
                reds = Red(f)
            End Sub)
        CloseTab()
        Assert.Equal({"Ann Ash|Passport"}, reds)
    End Sub

    <Fact>
    Public Sub ScreenLayout_TogglesBetweenFilledAndScrolledColumns()
        Seed()
        Dim f = Open()
        Dim modes As New List(Of DataGridViewAutoSizeColumnsMode)
        Run(Sub()
                ' The first click switches the grid to Fill and the second back to ColumnHeader;
                ' the modes are compared by their names.
                Field(f, "BarButtonItem4").PerformClick()
                modes.Add(Grid(f).AutoSizeColumnsMode)
                Field(f, "BarButtonItem4").PerformClick()
                modes.Add(Grid(f).AutoSizeColumnsMode)
            End Sub)
        CloseTab()
        Assert.Equal({"Fill", "ColumnHeader"}, modes.Select(Function(m) m.ToString))
    End Sub

    <Fact>
    Public Sub EMailSelected_HandsTheSelectedCandidatesToTheHostsEMailTab()
        Seed()
        Dim f = Open()
        Run(Sub()
                Field(f, "BarCheckItem1").PerformClick()
                Field(f, "BarButtonItem2").PerformClick()
                ' The rows are Ann then Bob, so Rows(1) is Bob, and his id and email are what the
                ' e-mail tab must receive.
                Grid(f).Rows(1).Selected = True
                Field(f, "BarButtonItem5").PerformClick()
            End Sub)
        CloseTab()
        ' Entries that start with Contact are filtered out, so only the e-mail tab and its
        ' recipient are compared.
        Assert.Equal({"EmailTab", "Recipient|c2|bob@x.com"}, RSObjectModel.Application.Factory.Opened.Where(Function(o) Not o.StartsWith("Contact")))
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensTheCandidateInTheHost()
        Seed()
        Dim f = Open()
        Run(Sub()
                Field(f, "BarCheckItem1").PerformClick()
                Field(f, "BarButtonItem2").PerformClick()
                Grid(f).Rows(0).Selected = True
                ' OnDoubleClick is protected, so it is reached by reflection to raise the grid's
                ' double-click on the selected Ann row. The expected entry carries her id, her
                ' name and Descriptor 2.
                Grid(f).GetType.GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(f), {EventArgs.Empty})
            End Sub)
        CloseTab()
        Assert.Equal("Contact|c1|Ann Ash|2", RSObjectModel.Application.Factory.Opened.Last)
    End Sub
End Class
