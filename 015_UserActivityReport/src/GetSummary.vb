' Builds a per-user count of activity events for a date range. GetUserData loads every
' UserActivities row in the range, and ProcessData creates one Summary for each active user in the
' Users custom table. ProcessData then adds each activity row to its user's counters. ToDataTable
' turns the Summary list into a table with one column per property. On an exception the error is
' shown and Nothing is returned.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.ComponentModel
Imports System.Reflection

Imports RSObjectModel

Public Class GetSummary
    Private startDate, endDate As Date
    ''' <summary>
    ''' Stays with the instance between calls and holds the Summary objects that ProcessData fills
    ''' in.
    ''' </summary>
    Private summaryList As New List(Of Summary)
    Public Sub New()

    End Sub
    Public Function GetUserData(st As Date, en As Date) As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim start As String = st.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Dim nd As String = en.ToString("yyyy-MM-ddT23:59:59", System.Globalization.CultureInfo.InvariantCulture)
            ' Select * brings back the Event and Descriptor columns that ProcessData needs.
            Dim dt As DataTable = Application.DataService.DataServer.SQLQuery(String.Format("Select * from UserActivities where EventDate>='{0}' AND EventDate <= '{1}'", start, nd))
            Return ProcessData(dt)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default

        End Try
        Return Nothing
    End Function
    Private Function ProcessData(dt As DataTable) As DataTable
        Dim dv As New DataView(Application.CustomTables.Tables("Users"))
        ' Sorting here means the summary rows come out in username order.
        dv.Sort = "Username ASC"
        Dim dvr As DataRowView
        Dim s As Summary

        For Each dvr In dv
            ' A null Suspended value counts as not suspended.
            If dvr.Row.IsNull("Suspended") OrElse Not CBool(dvr.Item("Suspended")) Then
                s = New Summary()
                s.Username = dvr.Item("Username").ToString
                s.LogIns = 0
                s.DBSetupOpens = 0
                s.CandidatesOpened = 0
                s.ClientsOpened = 0
                s.CompaniesOpened = 0
                s.DBSetupOpens = 0
                s.DBUpdateOpens = 0
                s.VacanciesOpened = 0
                s.ContactPreviews = 0
                summaryList.Add(s)
            End If
        Next
        dv.Dispose()
        For Each dr As DataRow In dt.Rows
            ' Exact string match on Username. Activity from suspended users, or from names missing
            ' from Users, finds no entry and is skipped.
            s = summaryList.Find(Function(p) p.Username = dr.Item("Username").ToString)
            If s IsNot Nothing Then
                ' Only codes 1, 3, 5, 7, 9, 10 and 11 are counted; other codes change nothing.
                Select Case CInt(dr.Item("Event"))
                    Case 1
                        s.LogIns += 1
                    Case 3
                        ' For example, two event-3 rows for one user, with Descriptors 1 and 2,
                        ' give ClientsOpened 1 and CandidatesOpened 1. Any other Descriptor is not
                        ' counted.
                        If CInt(dr.Item("Descriptor")) = 1 Then
                            s.ClientsOpened += 1
                        End If
                        If CInt(dr.Item("Descriptor")) = 2 Then
                            s.CandidatesOpened += 1
                        End If


                    Case 5
                        s.CompaniesOpened += 1
                    Case 7
                        s.VacanciesOpened += 1
                    Case 9
                        s.DBSetupOpens += 1
                    Case 10
                        s.DBUpdateOpens += 1
                    Case 11
                        s.ContactPreviews += 1
                End Select
            End If
        Next
        Return ToDataTable(summaryList)
    End Function
    ''' <summary>
    ''' Creates one column per property that TypeDescriptor reports for T, named after the property.
    ''' A Nullable(Of X) property gets a column of type X, because DataTable columns cannot be
    ''' Nullable types.
    ''' </summary>
    Public Shared Function ToDataTable(Of T)(ByVal data As IList(Of T)) As DataTable
        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        Dim table As New DataTable()
        For Each prop As PropertyDescriptor In props
            table.Columns.Add(prop.Name, If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType))
        Next
        For Each item As T In data
            Dim row As DataRow = table.NewRow()
            For Each prop As PropertyDescriptor In props
                ' Property values of Nothing are stored as DBNull.Value.
                row(prop.Name) = If(prop.GetValue(item), DBNull.Value)
            Next
            table.Rows.Add(row)
        Next
        Return table
    End Function
End Class
