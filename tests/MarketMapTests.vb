' Jobs of 033_MarketMap: the market-map list opened from its host menu item as a document tab,
' its toolbar acting on the selected rows, the host's market-map dialog and the filter tree.
Imports System.Reflection
Imports Xunit

Public Class MarketMapTests
    ''' <summary>Three contacts on the map (listed Ann, Bob, Cy) and one off it; opens the tab.</summary>
    Private Shared Function Open() As Form
        Db.Reset("Contacts", "MarketMap")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName, Descriptor, Email) VALUES " &
                "('c1','Ann Client',1,'ann@x.com'), ('c2','Bob Candidate',2,'bob@x.com'), ('c3','Cy Client',1,'cy@x.com'), ('c4','Dee Off',1,'dee@x.com')")
        Db.Exec("INSERT INTO MarketMap (ContactId, Assessed, Salary) VALUES ('c3','No',30000), ('c1','Yes',50000), ('c2','Yes',40000)")
        ClickMenu("MarketMap")
        Return ActiveInspector()
    End Function

    Private Shared Function Listed(f As Form) As List(Of String)
        Return Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DisplayName").Value.ToString).ToList
    End Function

    Private Shared Sub Pick(f As Form, ParamArray rows() As Integer)
        Dim grid = Find(Of DataGridView)(f, "DataGridView1")
        grid.ClearSelection()
        For Each i In rows
            grid.Rows(i).Selected = True
        Next
    End Sub

    ''' <summary>Clicks a toolbar button with the mouse, as the user does (PerformClick skips the strip's ItemClicked).</summary>
    Private Shared Sub Press(f As Form, name As String)
        Dim item = CType(Field(f, name), ToolStripItem)
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, item.Bounds.X + item.Bounds.Width \ 2, item.Bounds.Y + item.Bounds.Height \ 2, 0)
        For Each handler In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item.Owner, {at})
        Next
    End Sub

    <Fact>
    Public Sub OpeningAndRefresh_ListTheContactsOnTheMapByName()
        Dim f = Open()
        Dim names As List(Of String) = Nothing
        Run(Sub() names = Listed(f))
        Assert.Equal({"Ann Client", "Bob Candidate", "Cy Client"}, names)
        Db.Exec("INSERT INTO MarketMap (ContactId) VALUES ('c4')")
        Run(Sub()
                Press(f, "ToolStripButton2")
                names = Listed(f)
            End Sub)
        Assert.Equal({"Ann Client", "Bob Candidate", "Cy Client", "Dee Off"}, names)
    End Sub

    <Fact>
    Public Sub Opening_WithoutTheMarketMapTableSaysSo()
        Db.Exec("RENAME TABLE MarketMap TO MarketMapOff")
        Try
            ClickMenu("MarketMap")
            CloseTab()
        Finally
            Db.Exec("RENAME TABLE MarketMapOff TO MarketMap")
        End Try
        Assert.Equal("Your database does not have the MarketMap table present", Messages.Last)
    End Sub

    <Fact>
    Public Sub DoubleClickAndDrop_OpenTheHostMarketMapDialogForThatContact()
        Dim f = Open()
        Run(Sub()
                OnDialog(Sub(d) d.Close())
                Pick(f, 1)
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
                OnDialog(Sub(d) d.Close())
                Dim drop As New DataObject(DataFormats.CommaSeparatedValue, "0,c4")
                f.GetType.GetMethod("DataGridView1_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {grid, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
            End Sub)
        Assert.Equal({"MarketMap|c2", "MarketMap|c4"}, RSObjectModel.Application.Factory.Opened)
    End Sub

    <Fact>
    Public Sub DeleteSelected_RemovesTheSelectedContactFromTheMap()
        Dim f = Open()
        Dim names As List(Of String) = Nothing
        Answers.Enqueue(DialogResult.Yes)
        Run(Sub()
                Pick(f, 1)
                Press(f, "ToolStripButton1")
                names = Listed(f)
            End Sub)
        Assert.Equal({"Ann Client", "Cy Client"}, names)
        Assert.Equal(0, Db.Query("SELECT * FROM MarketMap WHERE ContactId='c2'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ShowForm_OpensTheSelectedContact()
        Dim f = Open()
        Run(Sub()
                Pick(f, 2)
                Press(f, "ToolStripButton3")
            End Sub)
        Assert.Equal("Contact|c3|Cy Client|1", RSObjectModel.Application.Factory.Opened.Last)
    End Sub

    <Fact>
    Public Sub EmailSelected_HandsTheSelectedContactsToTheMailer()
        Dim f = Open()
        Dim mail = RSObjectModel.Application.Factory.RSOutlookMailerObj.FormObj
        mail.Recipients.Clear()
        Run(Sub()
                Pick(f, 1, 2)
                Press(f, "ToolStripButton6")
            End Sub)
        Assert.Equal({"c2|bob@x.com", "c3|cy@x.com"}, mail.Recipients.OrderBy(Function(r) r))
    End Sub

    <Fact>
    Public Sub Filters_ClientsThatAreAssessed_LeaveOnlyThoseRows()
        Dim f = Open()
        Dim names As List(Of String) = Nothing
        Run(Sub()
                Press(f, "ToolStripButton4")
                Dim filters = Find(Of TreeView)(f, "TreeView1").Nodes(0)
                filters.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Clients").Checked = True
                filters.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Assessed").Nodes(0).Checked = True
                Find(Of Button)(f, "Button1").PerformClick()
                names = Listed(f)
            End Sub)
        Assert.Equal({"Ann Client"}, names)
        Assert.Equal("Descriptor=1 AND Assessed = 'Yes' ", RSObjectModel.Application.StatusText)
    End Sub
End Class
