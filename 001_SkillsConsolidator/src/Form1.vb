' Merges duplicate skill records and exports skill data to XML files. The merge handler walks the
' in-memory Skills table for the chosen skill type and finds names that occur more than once. For
' each such name it repoints SkillInstances rows at the first record seen, deletes the other
' records in the database, and lists the merged name on the form. Two other handlers query
' SkillInstances and Skills, merge the results into data sets from the data service and write them
' to My Documents. The last handler closes the form.
Imports System.Windows.Forms
Imports RSDataTables
Imports RSObjectModel
Imports System.Data.SqlClient

Public Class Form1
    ''' <summary>
    ''' Skill type filter for the merge, set on each run from the radio buttons: 0 when RadioButton1
    ''' is checked, otherwise 1.
    ''' </summary>
    Private skillType As Integer = 0

    ''' <summary>
    ''' Keyed by a skill row's first column and holding its lowercased name; a name already among
    ''' the values marks a group that was merged earlier in this run.
    ''' </summary>
    Private SkillsList As New Dictionary(Of String, String)
    ''' <summary>
    ''' In both format strings {0} is a first-column value with its single quotes doubled; here {0}
    ''' is the kept record and {1} the duplicate.
    ''' </summary>
    Dim updateSkillInstances As String = "Update SkillInstances Set SkillId = '{0}' Where SkillId = '{1}'"
    Dim deleteSkill As String = "Delete From Skills Where SkillId = '{0}'"


    ''' <summary>
    ''' The in-memory Skills table is not refreshed after the deletes, so later rows of a merged
    ''' group are still visited and are skipped only because their lowercased name is already in
    ''' SkillsList.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Clearing both lets the merge be run again without earlier names counting as already
        ' merged.
        SkillsList.Clear()
        ListBox1.Items.Clear()

        With ProgressBar1
            .Visible = True
            .Minimum = 0
            .Maximum = RSObjectModel.Application.CustomTables.Tables("Skills").Rows.Count
            ' Starts at 1 when the table has rows and at 0 when it is empty, so the value never
            ' exceeds the maximum.
            .Value = Math.Min(1, .Maximum)
            .Step = 1
        End With

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If RadioButton1.Checked Then
            skillType = 0
        Else
            skillType = 1
        End If
        For Each skillRow As DataRow In RSObjectModel.Application.CustomTables.Tables("Skills").Rows
            ' Names containing a single quote are skipped, which keeps the quoted literal in the
            ' Select filter well-formed; comparing lowercased names makes "Java" and "java" one
            ' group.
            If CInt(skillRow("SkillType")) = skillType AndAlso Not skillRow("Skill").ToString.Contains("'") AndAlso Not SkillsList.ContainsValue(skillRow("Skill").ToString.ToLower) Then
                SkillsList.Add(skillRow(0).ToString, skillRow("Skill").ToString.ToLower)
                Dim matchRows() As DataRow

                ' DataTable string comparison is case-insensitive by default, so the lowercased
                ' name still matches mixed-case rows. Example: rows A "Java" and B "java" of type
                ' 0 both match when A is visited.
                matchRows = RSObjectModel.Application.CustomTables.Tables("Skills").Select(String.Format("Skill = '{0}' AND SkillType = {1}", skillRow("Skill").ToString.ToLower, skillType.ToString))

                ' A single match means the name is unique for this type, and nothing is changed.
                If matchRows.Length >= 2 Then
                    ListBox1.Items.Add(skillRow("Skill").ToString)
                    ' The bar advances once per merged name, not once per row read.
                    ProgressBar1.PerformStep()

                    For Each matchRow As DataRow In matchRows
                        ' The visited row is itself in matchRows; comparing trimmed first-column
                        ' values keeps it from being repointed to itself and deleted.
                        If matchRow(0).ToString.Trim <> skillRow(0).ToString.Trim Then
                            ' Instances are moved before the record is deleted, so no
                            ' SkillInstances row is left on the removed id. In the example, B's
                            ' instances are set to A, and then B is deleted.
                            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(updateSkillInstances, skillRow(0).ToString.Replace("'", "''"), matchRow(0).ToString.Replace("'", "''")))

                            RSObjectModel.Application.DataService.Datasave.SQLNonQuery(String.Format(deleteSkill, matchRow(0).ToString.Replace("'", "''")))
                        End If
                    Next
                End If
            End If
        Next
        Cursor.Current = Cursors.Default
        ' The list holds one entry per merged name, so an empty list means no type-matching name
        ' occurred twice.
        If ListBox1.Items.Count = 0 Then
            MessageBox.Show("There were no skills requiring consolidation")
        Else
            MessageBox.Show("Consolidation complete - you must stop and re-start the RS Data Service")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes SkillInstances to nine files split by the first character of SkillInstId: ids
    ''' starting with 0 or 1 go to the first file, then one file each for 2 through 9. Ids starting
    ''' with any other character go to no file.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim SkillInsts As ArrayList = New ArrayList
        Try

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            SkillInsts.Add("SkillInstances")

            Dim SkillInstsDS As DataSet = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(SkillInsts)

            Dim SkillInstTable As DataTable

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '0%' or SkillInstId Like '1%' ")

            ' Renaming the result makes Merge put its rows into the data set's SkillInstances
            ' table instead of adding a new table, and MissingSchemaAction.Add adds any columns
            ' the target lacks.
            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            ' IgnoreSchema writes only the rows, with no inline schema.
            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances1.xml", XmlWriteMode.IgnoreSchema)

            ' Both tables are cleared after each write, so the next file holds only the next
            ' prefix's rows.
            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '2%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances2.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '3%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances3.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '4%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances4.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '5%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances5.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '6%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances6.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '7%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances7.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '8%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances8.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()

            SkillInstTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From SkillInstances Where SkillInstId Like '9%' ")

            SkillInstTable.TableName = "SkillInstances"

            SkillInstsDS.Merge(SkillInstTable, True, MissingSchemaAction.Add)

            SkillInstsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SkillInstances9.xml", XmlWriteMode.IgnoreSchema)

            SkillInstsDS.Tables(0).Clear()
            SkillInstTable.Clear()
            MessageBox.Show("SkillsInstances tables output to My Documents")
        Catch ex As Exception
            ' A failure stops the export at the current file and shows the full exception; files
            ' already written remain.
            MessageBox.Show(ex.ToString)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole Skills table to a single Skills.xml, using the same rename-and-merge steps
    ''' as the SkillInstances export.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim Skills As ArrayList = New ArrayList
            Skills.Add("Skills")
            Dim SkillsDS As DataSet = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(Skills)

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim SkillsTable As DataTable
            SkillsTable = RSObjectModel.Application.DataService.DataServer.SQLQuery("Select * From Skills")

            SkillsTable.TableName = "Skills"
            SkillsDS.Merge(SkillsTable, True, MissingSchemaAction.Add)
            ' Merge has already copied the rows into SkillsDS, so the query result can be disposed
            ' before the write.
            SkillsTable.Dispose()
            GC.Collect()

            SkillsDS.WriteXml(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Skills.xml", XmlWriteMode.IgnoreSchema)
            SkillsDS.Dispose()
            MessageBox.Show("Skills table output to My Documents")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
End Class
