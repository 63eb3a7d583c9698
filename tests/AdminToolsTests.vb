' Jobs of the admin tools 001_SkillsConsolidator, 017_RecoverDeletedItems and 028_ValidateEMailAddresses,
' each run from the host's menu item as the user would.
Imports Xunit

Public Class SkillsConsolidatorTests
    <Fact>
    Public Sub Start_MergesSkillsOfTheChosenTypeThatShareAName()
        Db.Reset("Skills", "SkillInstances")
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0), ('s2','java',0), ('s3','sql',0), ('s4','sql',1)")
        Db.Exec("INSERT INTO SkillInstances VALUES ('1a','s2','c1'), ('1b','s3','c1')")
        Dim listed As New List(Of String)
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     listed.AddRange(Find(Of ListBox)(f, "ListBox1").Items.Cast(Of Object).Select(Function(o) o.ToString))
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Assert.Equal({"java"}, listed)
        Assert.Equal(3, Db.Query("SELECT * FROM Skills").Rows.Count)
        Assert.Equal("s1", Db.Query("SELECT SkillId FROM SkillInstances WHERE SkillInstId='1a'").Rows(0)(0))
        Assert.StartsWith("Consolidation complete", Messages.Last)
    End Sub

    <Fact>
    Public Sub Start_SaysSoWhenNoSkillsNeedMerging()
        Db.Reset("Skills", "SkillInstances")
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0), ('s2','java',1)")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button2").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Assert.Equal("There were no skills requiring consolidation", Messages.Last)
        Assert.Equal(2, Db.Query("SELECT * FROM Skills").Rows.Count)
    End Sub

    <Fact>
    Public Sub ExportButtons_WriteTheTablesAsXmlToMyDocuments()
        Db.Reset("Skills", "SkillInstances")
        Db.Exec("INSERT INTO Skills VALUES ('s1','java',0)")
        Db.Exec("INSERT INTO SkillInstances VALUES ('1a','s1','c1'), ('9z','s1','c2')")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                     Find(Of Button)(f, "Button4").PerformClick()
                     f.Close()
                 End Sub)
        ClickMenu("SkillsConsolidator")
        Dim docs = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Assert.Contains("1a", IO.File.ReadAllText(IO.Path.Combine(docs, "SkillInstances1.xml")))
        Assert.Contains("9z", IO.File.ReadAllText(IO.Path.Combine(docs, "SkillInstances9.xml")))
        Assert.Contains("java", IO.File.ReadAllText(IO.Path.Combine(docs, "Skills.xml")))
    End Sub
End Class
