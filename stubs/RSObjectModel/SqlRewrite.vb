' Part of the data service stand-in: rewrites the T-SQL forms that MariaDB reads otherwise.
' The given SQL of the parts stays as written; only these forms change on the way to the server.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace RSObjectModel

    Public Module SqlRewrite

        Public Function ToMariaDb(sql As String) As String
            sql = TopToLimit(sql)
            sql = AliasEquals(sql)
            sql = BooleanLiterals(sql)
            sql = DateLiterals(sql)
            sql = UpdateFromJoin(sql)
            sql = InformationSchemaOfTheDatabase(sql)
            sql = Regex.Replace(sql, "\bcount\s+\(", "COUNT(", RegexOptions.IgnoreCase) ' Count (*): no space before a function's bracket
            Return sql
        End Function

        ''' <summary>SELECT TOP n ... becomes SELECT ... LIMIT n.</summary>
        Private Function TopToLimit(sql As String) As String
            Dim m = Regex.Match(sql, "^(\s*select\s+(?:distinct\s+)?)top\s+\(?(\d+)\)?\s+", RegexOptions.IgnoreCase)
            If Not m.Success Then Return sql
            Return m.Groups(1).Value & sql.Substring(m.Length).TrimEnd().TrimEnd(";"c) & " LIMIT " & m.Groups(2).Value
        End Function

        ''' <summary>A select-list alias written Name='text' becomes 'text' AS Name.</summary>
        Private Function AliasEquals(sql As String) As String
            Return Regex.Replace(sql, "\bselect\b.*?\bfrom\b",
                Function(m) Regex.Replace(m.Value, ",\s*(\w+)\s*=\s*('[^']*')(?=\s*,|\s+from\b)", ", $2 AS $1", RegexOptions.IgnoreCase),
                RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        ''' <summary>'True' / 'False' given for a BOOLEAN column, compared or as a whole item of a VALUES list, become 1 / 0.</summary>
        Private Function BooleanLiterals(sql As String) As String
            Dim bit As MatchEvaluator = Function(m) m.Groups(1).Value & " " & If(m.Groups(2).Value.ToLowerInvariant = "true", "1", "0")
            sql = Regex.Replace(sql, "(=|<>|!=)\s*'(true|false)'", bit, RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "(?<=\bvalues\s*\(.*)([(,])\s*'(true|false)'(?=\s*[,)])", bit, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        ''' <summary>A date literal such as '1 Jan 2019' or '01 January 2019 14:00' becomes '2019-01-01 ...'.</summary>
        Private Function DateLiterals(sql As String) As String
            Return Regex.Replace(sql, "'(\d{1,2} [A-Za-z]{3,9} \d{4})( \d{1,2}:\d{2}(:\d{2})?)?'",
                Function(m)
                    Dim d As Date
                    If Not Date.TryParse(m.Groups(1).Value & m.Groups(2).Value, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return m.Value
                    Return "'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                End Function)
        End Function

        ''' <summary>UPDATE t SET ... FROM t JOIN ... [WHERE ...] becomes UPDATE t JOIN ... SET ... [WHERE ...].</summary>
        Private Function UpdateFromJoin(sql As String) As String
            Dim m = Regex.Match(sql, "^\s*update\s+(\w+)\s+set\s+(.+?)\s+from\s+(\w+)\s+(.+?)(\s+where\s+.+)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Return sql
            Dim target = m.Groups(1).Value
            Dim sets = Regex.Replace(m.Groups(2).Value, "(^|,)\s*(\w+)\s*=", "$1 " & target & ".$2 =")
            Return "UPDATE " & m.Groups(3).Value & " " & m.Groups(4).Value & " SET " & sets.Trim() & m.Groups(5).Value
        End Function

        ''' <summary>An INFORMATION_SCHEMA view covers the current database only, as SQL Server's does: FROM
        ''' information_schema.X becomes FROM (its rows of the current database) AS X.</summary>
        Private Function InformationSchemaOfTheDatabase(sql As String) As String
            Return Regex.Replace(sql, "\bfrom\s+(information_schema\.(\w+))", "FROM (SELECT * FROM $1 WHERE TABLE_SCHEMA = DATABASE()) AS $2", RegexOptions.IgnoreCase)
        End Function

    End Module

End Namespace
