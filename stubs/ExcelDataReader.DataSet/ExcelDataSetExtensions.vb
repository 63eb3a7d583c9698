' Stand-in for the ExcelDataReader.DataSet package (not served here): IExcelDataReader.AsDataSet and its
' configuration classes, reading the first sheet through NuGet's real ExcelDataReader.
Imports System.Runtime.CompilerServices

Namespace ExcelDataReader

    Public Class ExcelDataSetConfiguration
        ''' <summary>True: each column takes the type of its first value; False: columns hold Object.</summary>
        Public Property UseColumnDataType As Boolean = True
        Public Property ConfigureDataTable As Func(Of IExcelDataReader, ExcelDataTableConfiguration)
    End Class

    Public Class ExcelDataTableConfiguration
        ''' <summary>True: the sheet's first row gives the column names.</summary>
        Public Property UseHeaderRow As Boolean
    End Class

    Public Module ExcelDataReaderExtensions
        ''' <summary>The first sheet as a DataTable (named as the sheet) in a new DataSet.</summary>
        <Extension>
        Public Function AsDataSet(reader As IExcelDataReader, configuration As ExcelDataSetConfiguration) As DataSet
            Dim tableConfig = If(configuration.ConfigureDataTable Is Nothing, New ExcelDataTableConfiguration, configuration.ConfigureDataTable(reader))
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                rows.Add(values)
            End While
            Dim names As Object() = If(tableConfig.UseHeaderRow AndAlso rows.Count > 0, rows(0), New Object() {})
            If tableConfig.UseHeaderRow AndAlso rows.Count > 0 Then rows.RemoveAt(0)
            Dim table As New DataTable(reader.Name)
            For i = 0 To reader.FieldCount - 1
                Dim c = i
                Dim name = If(i < names.Length AndAlso names(i) IsNot Nothing, names(i).ToString, "")
                If name = "" OrElse table.Columns.Contains(name) Then name = "Column" & i
                Dim first = rows.Select(Function(r) r(c)).FirstOrDefault(Function(v) v IsNot Nothing)
                table.Columns.Add(name, If(configuration.UseColumnDataType AndAlso first IsNot Nothing, first.GetType, GetType(Object)))
            Next
            For Each r In rows
                table.Rows.Add(r.Select(Function(v) If(v, DBNull.Value)).ToArray)
            Next
            Dim ds As New DataSet
            ds.Tables.Add(table)
            Return ds
        End Function
    End Module

End Namespace
