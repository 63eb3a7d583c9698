Imports System.DirectoryServices
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Public Class Form1
    Private startDate As Date
    Private endDate As Date
    Private dtResults As DataTable
    Private currentUser As String=""

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CreateDataTable()
        SetDisplay()
        BindingSource1.DataSource = dtResults
        DataGridView1.DataSource = BindingSource1
    End Sub

    Private Sub SetDisplay()
        With DataGridView1
            .DefaultCellStyle.Font = New Font("Calibri", 8.5, FontStyle.Regular, GraphicsUnit.Point, 0)
            .DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
            .DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
            .BorderStyle = BorderStyle.None
            .ReadOnly = True
            .AllowUserToDeleteRows = True
            .AllowUserToAddRows = False
            .AllowDrop = True
            .AutoResizeColumns()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .MultiSelect = False
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            .GridColor = Color.Gainsboro
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End With
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' The dialog result is used only when a consultant was picked. Cancelling keeps the
        ' previous consultant and figures.
        Dim usersExplorer = RSObjectModel.Application.Factory.GetUsersExplorer()
        usersExplorer.ShowDialog()
        If Not String.IsNullOrEmpty(usersExplorer.SelectedUser) Then
            currentUser = usersExplorer.SelectedUser
            Label1.Text = currentUser
            ' The ratio boxes are cleared so figures from the previous consultant aren't shown
            ' under the new name.
            TextBox1.Clear
            TextBox2.Clear
            TextBox3.Clear
            TextBox4.Clear
            TextBox5.Clear
        End If
        usersExplorer.dispose
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        Try
            startDate = Date.Today
            ' Steps back to the most recent Sunday, which is today if today is a Sunday. Going
            ' back 7 more days gives the previous Sunday-to-Saturday week.
            Do While startDate.DayOfWeek <> DayOfWeek.Sunday
                startDate = startDate.AddDays(-1)
            Loop
            startDate = startDate.AddDays(-7)
            BarEditItem1.EditValue = startDate
            endDate = startDate.AddDays(6)
            BarEditItem2.EditValue = endDate
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Dim days() As Integer = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}

        Try

            ' January takes December of the previous year, because Month - 1 would be 0 and the
            ' array index -1.
            If (Date.Today.Month = 1) Then 'dec last year
                startDate = Date.Parse("1 Dec " & (Date.Today.Year - 1).ToString)
                endDate = Date.Parse("31 Dec " & (Date.Today.Year - 1).ToString)
            Else
                ' Month is 1-based and the previous month is wanted, hence the index Month - 2. In
                ' March the index is 1, giving 28, or 29 in a leap year.
                Dim last_day As String = days(Date.Today.Month - 1 - 1).ToString
                ' The leap-year check can use the current year, because this branch never leaves
                ' the current year.
                If Date.Today.Month - 1 = 2 AndAlso Date.IsLeapYear(Date.Today.Year) Then
                    last_day = "29"
                End If
                startDate = New Date(Date.Today.Year, Date.Today.Month - 1, 1)
                endDate = New Date(Date.Today.Year, Date.Today.Month - 1, CInt(last_day))
            End If

            BarEditItem1.EditValue = startDate
            BarEditItem2.EditValue = endDate

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub BarEditItem1_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem1.EditValueChanged
        startDate = BarEditItem1.EditValue
    End Sub

    Private Sub BarEditItem2_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItem2.EditValueChanged
        endDate = BarEditItem2.EditValue
    End Sub

    Private Sub BarButtonItem4_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        If String.IsNullOrEmpty(currentUser) Then
            MessageBox.Show("Please select a consultant")
            Exit sub
        End If

        ' A Date never set holds its default value, and comparing it with Nothing detects that. It
        ' means no period was picked and no dates were entered.
        If startDate=Nothing or endDate=Nothing Then
            MessageBox.Show("Please select a period or dates")
            Exit Sub
        End If
        TextBox1.Clear
        TextBox2.Clear
        TextBox3.Clear
        TextBox4.Clear
        TextBox5.Clear

        ' Earlier results are cleared before the query, so the no-vacancies exit leaves an empty
        ' grid.
        dtResults.Clear
        Dim dt As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery( _
          String.Format("Select JobNumber, Status, JobTitle, Company, RegDate, VacanciesCount From Vacancies Where Username='{0}' Order By RegDate", currentUser.Replace("'", "''")))
        ' This exit comes before SuspendBinding, so binding is never left suspended on this path.
        If dt.Rows.Count=0 Then
            MessageBox.Show("There are no Vacancies for this consultant")
            Exit sub
        End if

        Dim dr as DataRow
        Dim jobNumber as String
        Dim totalCVs As Integer = 0
        Dim totalInterviews As Integer = 0
        Dim totalOffers As Integer = 0
        Dim totalPlacements As Integer = 0
        Dim totalMultiples As Integer = 0

        Dim multiples as Integer
        ' The grid is not refreshed for each added row. If an exception occurs before
        ' ResumeBinding, Finally resumes binding.
        BindingSource1.SuspendBinding
        Cursor.Current = Cursors.WaitCursor
        Try
            For Each row As DataRow In dt.Rows
                jobNumber=row("JobNumber").ToString
                dr=dtresults.NewRow
                dr("Vacancy")= row("JobTitle").ToString
                dr("Company") = row("Company").ToString
                dr("Regdate")= cdate(row("Regdate"))
                If cint(row("Status"))=0 then
                    dr("Status") ="Open"
                Else
                    dr("Status")="Closed"
                End if
                ' An empty or non-integer VacanciesCount counts as one position.
                If String.IsNullOrEmpty(row("VacanciesCount").ToString) Then
                    multiples = 1
                else
                    If Not Integer.TryParse(row("VacanciesCount").ToString, multiples) then
                        multiples=1
                    End if
                End If
                dr("Multiples")=multiples

                dr("CVs Sent") =GetCVSentCount(jobNumber)
                totalCVs+=CInt(dr("CVs Sent"))

                dr("1stInterviews") = GetInterviewsCount(jobNumber)
                totalInterviews += CInt(dr("1stInterviews"))

                dr("Offers") = GetOffersCount(jobNumber)
                totalOffers += CInt(dr("Offers"))

                dr("Placements") = GetPlacementsCount(jobNumber)
                totalPlacements += CInt(dr("Placements"))

                ' A vacancy with Status 1 and all four counts zero gets no row, and its multiples
                ' stay out of totalMultiples. Its counts are already in the totals, but they are
                ' zero, so those totals don't change.
                If Not ( CInt(row("Status"))=1 AndAlso (CInt(dr("CVs Sent"))=0 And CInt(dr("1stInterviews"))=0 and CInt(dr("Offers"))=0 and CInt(dr("Placements"))=0 )) Then
                    totalMultiples += multiples
                    If CInt(dr("CVs Sent"))=0 Or multiples=0 Then
                        ' Ratio columns are String, so a ratio is stored as "F1" text, such as 7
                        ' CVs over 2 multiples giving "3.5". A zero numerator or divisor stores
                        ' 0.0 instead of dividing. In a String column that value becomes "0".
                        dr("CVs:Jobs")= 0.0
                    Else
                        dr("CVs:Jobs")=Decimal.Divide(dr("CVs Sent"),  multiples ).ToString("F1")
                    End if

                    If CInt(dr("CVs Sent"))=0 or CInt(dr("1stInterviews"))=0 Then
                        dr("CVs:Ints")= 0.0
                    Else
                        dr("CVs:Ints")=decimal.Divide(dr("CVs Sent"),dr("1stInterviews") ).ToString("F1")
                    End if

                    If CInt(dr("1stInterviews"))=0 or CInt(dr("Offers"))=0 Then
                        dr("Ints:Offers")= 0.0
                    Else
                        dr("Ints:Offers")=decimal.Divide(dr("1stInterviews"),dr("Offers") ).ToString("F1")
                    End if


                    If CInt(dr("1stInterviews"))=0 or CInt(dr("Placements"))=0 Then
                        dr("Ints:Placem")= 0.0
                    Else
                        dr("Ints:Placem")=decimal.Divide(dr("1stInterviews"),dr("Placements") ).ToString("F1")
                    End if


                    If CInt(dr("Offers"))=0 or CInt(dr("Placements"))=0 Then
                        dr("Offers:Placem")= 0.0
                    Else
                        dr("Offers:Placem")=decimal.Divide(dr("Offers"),dr("Placements") ).ToString("F1")
                    End if
                    dtResults.Rows.Add(dr)
                End If

            Next

            ' The totals row is added with placeholder ratios. dr still refers to this row after
            ' Rows.Add, so the overall ratios written below land in it; EndEdit commits them.
            dr = dtResults.NewRow
            dr("Vacancy") = "Totals"
            dr("CVs Sent") = totalCVs
            dr("1stInterviews") = totalInterviews
            dr("Offers") = totalOffers
            dr("Placements") = totalPlacements
            dr("Multiples") = totalmultiples
            dr("CVs:Jobs") = 0.0
            dr("CVs:Ints") = 0.0
            dr("Ints:Offers") = 0.0
            dr("Ints:Placem") = 0.0
            dr("Offers:Placem") = 0.0
            dtResults.Rows.Add(dr)

            BindingSource1.ResumeBinding
            ' Grid columns are generated from dtResults, so these names must match those in
            ' CreateDataTable.
            DataGridView1.Columns("RegDate").DefaultCellStyle.Format = "dd MMM yyyy"
            DataGridView1.Columns("Vacancy").Width=100

            ' Overall ratios divide the summed counts, not the average of the per-job ratios. For
            ' example, 10 CVs over 4 positions gives "2.5".
            If totalCVs=0 or totalMultiples=0 Then
                TextBox2.Text=0.0
            Else
                TextBox2.Text=decimal.Divide(totalCVs,totalMultiples).ToString("F1")
                dr("CVs:Jobs") = TextBox2.Text
            End If

            If totalCVs=0 or totalInterviews=0 Then
                TextBox3.Text=0.0
            Else
                TextBox3.Text=decimal.Divide(totalCVs,totalInterviews).ToString("F1")
                dr("CVs:Ints") = TextBox3.Text
            End If

            If totalInterviews=0 or totalOffers=0 Then
                TextBox4.Text=0.0
            Else
                TextBox4.Text=decimal.Divide(totalInterviews,totalOffers).ToString("F1")
                dr("Ints:Offers") = TextBox4.Text
            End If

            If totalInterviews=0 or totalPlacements=0 Then
                TextBox1.Text=0.0
            Else
                TextBox1.Text=decimal.Divide(totalInterviews,totalPlacements).ToString("F1")
                dr("Ints:Placem") = TextBox1.Text
            End If

            If totalOffers=0 or totalPlacements=0 Then
                TextBox5.Text=0.0
            Else
                TextBox5.Text=decimal.Divide(totalOffers,totalPlacements).ToString("F1")
                dr("Offers:Placem") = TextBox5.Text
            End If
            dr.EndEdit
        Catch ex as Exception
            MessageBox.Show(ex.ToString)
        Finally
            If BindingSource1.IsBindingSuspended Then
                BindingSource1.ResumeBinding
            End If
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        ' Writes what the form shows to a new workbook, as 022 does: consultant and period in row 1,
        ' the five overall ratios in rows 3 and 4, then the listing with its headers from row 6.
        Try
            Dim oxcel As Excel.Application = CType(CreateObject("Excel.Application"), Excel.Application)
            Dim osheet As Excel.Worksheet = CType(oxcel.Workbooks.Add(System.Reflection.Missing.Value).Sheets(1), Excel.Worksheet)
            osheet.Name = "KPI Ratios"
            osheet.Cells(1, 1) = Label1.Text
            osheet.Cells(1, 2) = "Start Date   " & startDate.ToString("dd MMM yyyy")
            osheet.Cells(1, 3) = "End Date   " & endDate.ToString("dd MMM yyyy")
            Dim ratios = {Label2, TextBox2, Label3, TextBox3, Label4, TextBox4, Label5, TextBox1, Label6, TextBox5}
            For i = 0 To ratios.Length - 1 Step 2
                osheet.Cells(3, i \ 2 + 1) = ratios(i).Text
                osheet.Cells(4, i \ 2 + 1) = ratios(i + 1).Text
            Next
            For Each c As DataGridViewColumn In DataGridView1.Columns
                osheet.Cells(6, c.Index + 1) = c.HeaderText
            Next
            For Each r As DataGridViewRow In DataGridView1.Rows
                For Each c As DataGridViewCell In r.Cells
                    osheet.Cells(7 + r.Index, c.ColumnIndex + 1) = c.FormattedValue
                Next
            Next
            oxcel.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Function GetInterviewsCount(jobNumber As String) As Integer
        ' InterviewNo below 2 or null counts as a first interview. Both ends of the range are
        ' whole days, from 00:00:00 on the start date to 23:59:59 on the end date. Placeholder 3
        ' is the job number and 2 is the consultant.
        Dim sql As String = String.Format("Select Count(*) From Interviews Where (InterviewNo<2 or InterviewNo is null) AND RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND VacancyId='{3}' AND Username='{2}'", startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), currentUser.Replace("'", "''"), jobNumber.Replace("'", "''"))
        Return RSObjectModel.Application.DataService.DataProperties.GetCount(sql)
    End Function

    Private Function GetCVSentCount(jobNumber As String) As Integer
        Dim sql As String = String.Format("Select Count(*) From CandidatesList2 Where JobNumber='{3}' AND DateCVSent>='{0}T00:00:00' AND DateCVSent<= '{1}T23:59:59' AND Username='{2}'", startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), currentUser.Replace("'", "''"), jobNumber.Replace("'", "''"))
        Return RSObjectModel.Application.DataService.DataProperties.GetCount(sql)
    End Function

    Private Function GetOffersCount(jobNumber As String) As Integer
        ' Unlike the other counts, this one has no Username filter. Offers reach the job number
        ' only through the join on ShortListId. The start bound has no time part, so it compares
        ' from midnight.
        Dim sql As String =String.Format ("Select Count(*) From  Offers INNER JOIN  CandidatesList2 ON Offers.ShortlistId = CandidatesList2.ShortListId where jobnumber = '{0}' and DateOffered>='{1}' AND DateOffered <= '{2}T23:59:59'", jobNumber.Replace("'", "''"),startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"))
        Return RSObjectModel.Application.DataService.DataProperties.GetCount(sql)
    End Function

    Private Function GetPlacementsCount(jobNumber As String) As Integer
        ' Placements are dated by LastUpdate, not by a placement date.
        Dim sql As String = String.Format("Select Count(*) From Placements Where LastUpdate>='{0}T00:00:00' AND LastUpdate<= '{1}T23:59:59' AND Username='{2}' AND VacancyId='{3}'", startDate.ToString("yyyy-MM-dd"), endDate.ToString("yyyy-MM-dd"), currentUser.Replace("'", "''"), jobNumber.Replace("'", "''"))
        Return RSObjectModel.Application.DataService.DataProperties.GetCount(sql)
    End Function

    ''' <summary>
    ''' Column names are the keys used when filling rows and formatting the grid. The order here
    ''' sets the grid column order.
    ''' </summary>
    Private Sub CreateDataTable()
        dtResults = New DataTable("Results")
        Dim dtColumn As New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Vacancy"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Company"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Status"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "Multiples"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "RegDate"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "CVs Sent"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "1stInterviews"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "Offers"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "Placements"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "CVs:Jobs"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "CVs:Ints"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ints:Offers"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ints:Placem"
        End With
        dtResults.Columns.Add(dtColumn)

        dtColumn = New DataColumn()
        With dtColumn
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Offers:Placem"
        End With
        dtResults.Columns.Add(dtColumn)

    End Sub

End Class
