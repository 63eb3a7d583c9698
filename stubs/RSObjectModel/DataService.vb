' Stand-in for the host's data service (RSObjectModel.DataService: DataServer, Datasave, DataProperties).
' The host's database is SQL Server; here every call runs on the MariaDB stand-in through MySqlConnector.
Imports MySqlConnector

Namespace RSObjectModel

    Public Class DataService
        Public ReadOnly Property DataServer As New DataServer
        Public ReadOnly Property Datasave As New Datasave
        Public ReadOnly Property DataProperties As New DataProperties

        Friend Shared Function Open() As MySqlConnection
            Dim cn As New MySqlConnection(HostSettings.ConnectionString)
            cn.Open()
            Return cn
        End Function

        Friend Shared Function Command(cn As MySqlConnection, sql As String, values As IEnumerable(Of Object)) As MySqlCommand
            Dim cmd As New MySqlCommand(SqlRewrite.ToMariaDb(sql), cn)
            If values IsNot Nothing Then
                Dim i = 0
                For Each v In values
                    cmd.Parameters.AddWithValue("@p" & i, If(v, DBNull.Value))
                    i += 1
                Next
            End If
            Return cmd
        End Function

        ''' <summary>The key column of a table: its primary key, else its first column.</summary>
        Friend Shared Function KeyColumn(t As DataTable) As DataColumn
            If t.PrimaryKey.Length > 0 Then Return t.PrimaryKey(0)
            Return t.Columns(0)
        End Function
    End Class

    Public Class DataServer
        ''' <summary>Runs a query; the optional values fill @p0, @p1, ... in order.</summary>
        Public Function SQLQuery(sql As String, ParamArray values() As Object) As DataTable
            Using cn = DataService.Open(), cmd = DataService.Command(cn, sql, values), da As New MySqlDataAdapter(cmd)
                Dim t As New DataTable
                da.Fill(t)
                Return BitColumns(t)
            End Using
        End Function

        ''' <summary>The schema's only TINYINT columns are BOOLEAN; a UNION widens them to TINYINT(4), which
        ''' arrives as SByte, so such columns are made Boolean again.</summary>
        Private Shared Function BitColumns(t As DataTable) As DataTable
            Dim bits = t.Columns.Cast(Of DataColumn).Where(Function(c) c.DataType Is GetType(SByte)).ToList
            If bits.Count = 0 Then Return t
            Dim b = t.Clone
            For Each c In bits
                b.Columns(c.Ordinal).DataType = GetType(Boolean)
            Next
            For Each r As DataRow In t.Rows
                b.ImportRow(r)
            Next
            Return b
        End Function

        Public Function SelectFromTable(table As String, where As String) As DataTable
            Return SQLQuery("SELECT * FROM " & table & If(String.IsNullOrEmpty(where), "", " WHERE " & where))
        End Function

        ''' <summary>One column of the row whose key is id.</summary>
        Public Function GetItem(table As String, id As String, column As String) As String
            Dim schema = New DataProperties().GetSubDataSet(New ArrayList From {table})
            Dim key = DataService.KeyColumn(schema.Tables(0)).ColumnName
            Dim t = SQLQuery("SELECT " & column & " FROM " & table & " WHERE " & key & " = @p0", id)
            If t.Rows.Count = 0 Then Return ""
            Return t.Rows(0)(0).ToString
        End Function

        ''' <summary>An empty DataSet holding the schema of every table of the database.</summary>
        Public Function GetEmptyDataSet() As DataSet
            Dim names As New ArrayList
            For Each r As DataRow In SQLQuery("SHOW TABLES").Rows
                names.Add(r(0).ToString)
            Next
            Return New DataProperties().GetSubDataSet(names)
        End Function

        Friend Function LoadCustomTables() As DataSet
            Dim ds As New DataSet("CustomTables")
            Using cn = DataService.Open()
                For Each name In {"Users", "Teams", "Settings", "Status", "Skills", "Profiles", "Types", "Locations"}
                    Using da As New MySqlDataAdapter("SELECT * FROM " & name, cn)
                        da.MissingSchemaAction = MissingSchemaAction.AddWithKey
                        da.Fill(ds, name)
                    End Using
                Next
            End Using
            Return ds
        End Function
    End Class

    Public Class Datasave
        ''' <summary>Runs a statement; the optional values fill @p0, @p1, ... in order.</summary>
        Public Function SQLNonQuery(sql As String, ParamArray values() As Object) As Boolean
            Using cn = DataService.Open(), cmd = DataService.Command(cn, sql, values)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        End Function

        ''' <summary>Sets one column of one row: keys Table, Column, KeyColumn, Id, Value.</summary>
        Public Function SetStringItem(params As Hashtable) As Boolean
            Return SQLNonQuery("UPDATE " & params("Table").ToString & " SET " & params("Column").ToString & " = @p0 WHERE " &
                               params("KeyColumn").ToString & " = @p1", params("Value"), params("Id"))
        End Function

        ''' <summary>Writes the added, changed and deleted rows of every table; "OK" when done.</summary>
        Public Function SaveData(ds As DataSet) As String
            If ds Is Nothing Then Return "OK"
            Using cn = DataService.Open()
                For Each t As DataTable In ds.Tables
                    Dim dbColumns = ColumnsOf(cn, t.TableName)
                    If dbColumns.Count = 0 Then Continue For
                    Dim cols = (From c As DataColumn In t.Columns Where dbColumns.Contains(c.ColumnName.ToLowerInvariant)).ToList
                    Dim key = DataService.KeyColumn(t)
                    For Each r As DataRow In t.Rows
                        Select Case r.RowState
                            Case DataRowState.Added
                                Dim sql = "INSERT INTO " & t.TableName & " (" & String.Join(", ", cols.Select(Function(c) c.ColumnName)) &
                                          ") VALUES (" & String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")"
                                Run(cn, sql, cols.Select(Function(c) r(c)))
                            Case DataRowState.Modified
                                Dim sql = "UPDATE " & t.TableName & " SET " & String.Join(", ", cols.Select(Function(c, i) c.ColumnName & " = @p" & i)) &
                                          " WHERE " & key.ColumnName & " = @p" & cols.Count
                                Run(cn, sql, cols.Select(Function(c) r(c)).Concat({r(key, DataRowVersion.Original)}))
                            Case DataRowState.Deleted
                                Run(cn, "DELETE FROM " & t.TableName & " WHERE " & key.ColumnName & " = @p0", {r(key, DataRowVersion.Original)})
                        End Select
                    Next
                Next
            End Using
            Return "OK"
        End Function

        Private Shared Sub Run(cn As MySqlConnection, sql As String, values As IEnumerable(Of Object))
            Using cmd = DataService.Command(cn, sql, values.ToList)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Function ColumnsOf(cn As MySqlConnection, table As String) As HashSet(Of String)
            Dim names As New HashSet(Of String)
            Using cmd = DataService.Command(cn, "SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0", {table.ToLowerInvariant}),
                  rd = cmd.ExecuteReader()
                While rd.Read()
                    names.Add(rd.GetString(0).ToLowerInvariant)
                End While
            End Using
            Return names
        End Function
    End Class

    Public Class DataProperties
        ''' <summary>An empty DataSet with the schema (and primary key) of the named tables; Nothing when one is missing.</summary>
        Public Function GetSubDataSet(tables As ArrayList) As DataSet
            Dim ds As New DataSet
            Try
                Using cn = DataService.Open()
                    For Each name As String In tables
                        Using da As New MySqlDataAdapter("SELECT * FROM " & name & " WHERE 1 = 0", cn)
                            da.FillSchema(ds, SchemaType.Source, name)
                        End Using
                    Next
                End Using
            Catch ex As MySqlException When ex.ErrorCode = MySqlErrorCode.NoSuchTable
                Return Nothing
            End Try
            Return ds
        End Function

        ''' <summary>Runs a SELECT COUNT(*) and returns the number.</summary>
        Public Function GetCount(sql As String) As Integer
            Dim t = New DataServer().SQLQuery(sql)
            If t.Rows.Count = 0 OrElse IsDBNull(t.Rows(0)(0)) Then Return 0
            Return CInt(t.Rows(0)(0))
        End Function
    End Class

End Namespace
