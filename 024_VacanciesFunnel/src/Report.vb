Imports System.ComponentModel

Public Class Report


    Private funnelList As List(Of Funnel)

    Sub New()
        funnelList = New List(Of Funnel)
    End Sub

    ''' <summary>
    ''' Pulls open vacancies (Status 1) registered in the range, then counts shortlist, interview,
    ''' offer and placement records per vacancy in memory. It returns one row per vacancy plus a
    ''' final totals row, or Nothing after a message when no vacancy matches.
    ''' </summary>
    Function CreateReport(startDate As Date, endDate As Date) As DataTable
        Dim sqlStr As String = "Select JobNumber,Company, JobTitle as Role, RegDate, DateClosed From Vacancies " _
            & "where Status=1 AND RegDate >='{0}T00:00:00' AND RegDate<='{1}T23:59:59' Order By RegDate"
        ' Both dates become yyyy-MM-dd and are joined to the fixed times in the SQL, so the range
        ' runs from midnight of the start day through 23:59:59 of the end day, inclusive.
        sqlStr = String.Format(sqlStr, startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Dim dtMain As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)
        If dtMain.Rows.Count = 0 Then
            MessageBox.Show("There are no Vacancies closed in the selected period")
            Return Nothing
        End If
        ' Starts at today and falls to the earliest non-null RegDate found. The related queries
        ' below use it as their lower bound, so only records from that point on are fetched.
        Dim entryDate As Date = Date.Today
        For Each row As DataRow In dtMain.Rows
            If Not row.IsNull("RegDate") Then
                If CDate(row("RegDate")) < entryDate Then
                    entryDate = CDate(row("RegDate"))
                End If
            End If
        Next
        ' Only first and second interviews are fetched, for any Status 1 vacancy and not just
        ' those in dtMain. Matching to each vacancy is done later by FirstInts and SecondInts.
        sqlStr = "SELECT Interviews.VacancyId, Interviews.InterviewNo FROM Interviews INNER JOIN 
                                        Vacancies ON Interviews.VacancyId = Vacancies.JobNumber
                                        WHERE (Vacancies.Status = 1) AND (Interviews.RegDate >= '{0}') AND (InterviewNo=1 OR InterviewNo=2)"
        sqlStr = String.Format(sqlStr, entryDate.ToString("yyyy-MM-dd"))
        Dim dtInts As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)

        sqlStr = "SELECT CandidatesList2.JobNumber, CandidatesList2.Offered FROM CandidatesList2 INNER JOIN 
                                        Vacancies ON CandidatesList2.JobNumber = Vacancies.JobNumber
                                        WHERE (Vacancies.Status = 1) AND (CandidatesList2.RegDate >= '{0}')"
        sqlStr = String.Format(sqlStr, entryDate.ToString("yyyy-MM-dd"))
        Dim dtShortList As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)

        ' Null Offered values become False so the comparison in Offered always sees a Boolean
        ' rather than DBNull.
        For Each row As DataRow In dtShortList.Rows
            If row.IsNull("Offered") Then
                row.Item("Offered") = False
                row.EndEdit()
            End If
        Next


        ' Unlike the other queries, placements are not joined to Vacancies or filtered by status.
        ' Only the RegDate bound applies, and Placed does the per-vacancy match.
        sqlStr = "Select VacancyId From Placements where RegDate>='{0}' "
        sqlStr = String.Format(sqlStr, entryDate.ToString("yyyy-MM-dd"))
        Dim dtPlaced As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)
        Dim totalShortlist As Integer = 0, totalInts As Integer = 0, totalSecondInt As Integer = 0, totalOffered As Integer = 0, totalPlaced As Integer = 0

        Dim funnelItem As Funnel


        ' Each helper below scans its whole table for every vacancy, so the work grows with
        ' vacancies times related rows.
        For Each row As DataRow In dtMain.Rows
            Dim jobNumber As String = row("JobNumber").ToString
            funnelItem = New Funnel
            With funnelItem
                .JobNumber = jobNumber
                .Company = row("Company").ToString
                .Role = row("Role").ToString
                .Shortlisted = Shortlisted(jobNumber, dtShortList)
                .FirstInterviews = FirstInts(jobNumber, dtInts)
                .SecondInterviews = SecondInts(jobNumber, dtInts)
                .Offered = Offered(jobNumber, dtShortList)
                .Placed = Placed(jobNumber, dtPlaced)
            End With
            Dim RegDate As Date = CDate(row("RegDate"))
            ' "MMM yy" gives an abbreviated month name and a two-digit year, in the current
            ' culture.
            funnelItem.MonthOpened = RegDate.ToString("MMM yy")
            ' MonthFilled is left at the Funnel default when the vacancy has no closing date.
            If Not row.IsNull("DateClosed") Then
                RegDate = CDate(row("DateClosed"))
                funnelItem.MonthFilled = RegDate.ToString("MMM yy")
            End If

            ' The running sums feed the totals row appended after the loop.
            totalShortlist += funnelItem.Shortlisted
            totalInts += funnelItem.FirstInterviews
            totalSecondInt += funnelItem.SecondInterviews
            totalOffered += funnelItem.Offered
            totalPlaced += funnelItem.Placed

            funnelList.Add(funnelItem)
        Next
        ' The totals row has no JobNumber, Role or months set, so those keep their Funnel
        ' defaults. The label sits in Company.
        funnelItem = New Funnel
        With funnelItem
            .Company = "Totals"
            .Shortlisted = totalShortlist
            .FirstInterviews = totalInts
            .SecondInterviews = totalSecondInt
            .Offered = totalOffered
            .Placed = totalPlaced
        End With
        funnelList.Add(funnelItem)
        Return ToDataTable(funnelList)

    End Function


    ''' <summary>
    ''' Counts shortlist rows whose JobNumber, as text, equals vacancyId. Any exception is shown in
    ''' a message box and the count falls back to 0.
    ''' </summary>
    Private Function Shortlisted(vacancyId As String, ByRef dtShortlist As DataTable) As Integer
        Try
            Return dtShortlist.Select().Count(Function(x)
                                                  Return x("JobNumber").ToString = vacancyId
                                              End Function)
        Catch ex As Exception
            MessageBox.Show("Shortlisted " + ex.ToString)
        End Try
        Return 0
    End Function


    Private Function FirstInts(vacancyId As String, ByRef dtInts As DataTable) As Integer
        Try

            ' VB's And evaluates both sides, so CInt runs on every row. A null InterviewNo
            ' anywhere throws, and the whole count for this vacancy becomes 0.
            Return dtInts.Select().Count(Function(x)
                                             Return (x("VacancyId").ToString = vacancyId And CInt(x("InterviewNo")) = 1)
                                         End Function)

        Catch ex As Exception
            MessageBox.Show("FirstInts " + ex.ToString)
        End Try
        Return 0

    End Function

    Private Function SecondInts(vacancyId As String, ByRef dtInts As DataTable) As Integer
        Try

            ' Same scan as FirstInts, but counting rows with InterviewNo 2.
            Return dtInts.Select().Count(Function(x)
                                             Return (x("VacancyId").ToString = vacancyId And CInt(x("InterviewNo")) = 2)
                                         End Function)

        Catch ex As Exception
            MessageBox.Show("SecondInts " + ex.ToString)
        End Try
        Return 0

    End Function


    Private Function Offered(vacancyId As String, ByRef dtShortlist As DataTable) As Integer
        Try
            ' The late-bound comparison of Offered with True depends on the earlier pass that
            ' replaced nulls with False.
            Return dtShortlist.Select().Count(Function(x)
                                                  Return (x("JobNumber").ToString = vacancyId And x("Offered") = True)
                                              End Function)
        Catch ex As Exception
            MessageBox.Show("Offered " + ex.ToString)
        End Try
        Return 0
    End Function

    Private Function Placed(vacancyId As String, dtPlaced As DataTable) As Integer
        Try
            ' Each Placements row for the vacancy counts once, so several placements on one job
            ' all add to the total.
            Return dtPlaced.Select().Count(Function(x)
                                               Return (x("VacancyId").ToString = vacancyId)
                                           End Function)
        Catch ex As Exception
            MessageBox.Show("Placed " + ex.ToString)
        End Try
        Return 0
    End Function


    Public Shared Function ToDataTable(Of T)(ByVal data As IList(Of T)) As DataTable
        ' Columns follow the order and types of T's public properties, as reported by
        ' TypeDescriptor.
        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        Dim table As New DataTable()
        For i As Integer = 0 To props.Count - 1
            Dim prop As PropertyDescriptor = props(i)
            table.Columns.Add(prop.Name, prop.PropertyType)
        Next
        ' One values array is reused for every item. Rows.Add copies the values into the new row,
        ' so later items do not change earlier rows.
        Dim values As Object() = New Object(props.Count - 1) {}
        For Each item As T In data
            For i As Integer = 0 To values.Length - 1
                values(i) = props(i).GetValue(item)
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

End Class
