' Jobs of 034_RSOperatives: the "RS Operatives V4.1" tab opened from its menu item, and one
' operative's rows loaded, edited and saved back through the tab.
Imports Xunit

Public Class RSOperativesTests
    <Fact>
    Public Sub MenuItem_OpensTheRSOperativesTabOnce()
        Db.Reset()
        ClickMenu("RSOperatives")
        ClickMenu("RSOperatives")
        Dim tabs = RSObjectModel.Application.Tabs.Where(Function(t) t.Name = "RSOperatives").ToList
        Assert.Single(tabs)
        Assert.Equal("RS Operatives V4.1", tabs(0).Document.Title)
        Assert.Equal("RSOpsMain", ActiveInspector.GetType.Name)
        ' The tab goes, so the next test loads its operatives into a new one.
        Run(Sub() Window.CloseDocument(tabs(0).Page))
    End Sub

    <Fact>
    Public Sub PickingAnOperative_ShowsTheirRows_AndSaveWritesTheEdits()
        Db.Reset("Contacts", "Candidates", "BankDetails", "LogItems")
        Db.Exec("INSERT INTO Contacts (ContactId, DisplayName) VALUES ('c1','Ann Operative'), ('c2','Bob Operative'), ('c3','Cy Client')")
        Db.Exec("INSERT INTO Candidates (ContactId, DoB, NINumber, Placed) VALUES ('c1','1990-05-01','AB123456C',1), ('c2','1985-01-01','ZZ999999Z',0)")
        Db.Exec("INSERT INTO BankDetails (BankDetailsId, SortCode) VALUES ('c1','10-20-30')")
        Db.Exec("INSERT INTO LogItems (LogItemId, ItemId, LogDate, Subject) VALUES ('l1','c1','2024-01-01','old'), ('l2','c1','2024-03-01','new'), ('l3','c2','2024-02-01','other')")
        ClickMenu("RSOperatives")
        Dim f As Form = Nothing
        Dim names, logs As List(Of String)
        Run(Sub()
                f = ActiveInspector()
                Dim pick = Find(Of ComboBox)(f, "Operatives")
                names = pick.Items.Cast(Of DataRowView).Select(Function(r) r("DisplayName").ToString).ToList
                pick.SelectedValue = "c1"
                logs = Find(Of DataGridView)(f, "LogItems").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Subject").Value.ToString).ToList
                Dim candidate = Find(Of DataGridView)(f, "Candidates")
                Assert.Equal("AB123456C", candidate.Rows(0).Cells("NINumber").Value)
                candidate.Rows(0).Cells("NINumber").Value = "CD654321E"
                Find(Of DataGridView)(f, "BankDetails").Rows(0).Cells("SortCode").Value = "40-50-60"
                Find(Of Button)(f, "SaveButton").PerformClick()
            End Sub)
        Assert.Equal({"Ann Operative", "Bob Operative"}, names)
        Assert.Equal("Ann Operative", f.Text)
        Assert.Equal({"new", "old"}, logs)
        Assert.Equal("CD654321E", Db.Query("SELECT NINumber FROM Candidates WHERE ContactId='c1'").Rows(0)(0))
        Assert.Equal("40-50-60", Db.Query("SELECT SortCode FROM BankDetails WHERE BankDetailsId='c1'").Rows(0)(0))
        Assert.Equal("ZZ999999Z", Db.Query("SELECT NINumber FROM Candidates WHERE ContactId='c2'").Rows(0)(0))
        Assert.Equal("Changes Saved", Messages.Last)
        ' The columns the load did not show stay as they were.
        Assert.Equal(True, Db.Query("SELECT Placed FROM Candidates WHERE ContactId='c1'").Rows(0)(0))
    End Sub
End Class
