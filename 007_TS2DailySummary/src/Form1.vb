' Shows a week of time-register entries in a grid, with each entry's company, operative, units,
' rate and gross charge. The form fields startDate, endDate and selectedCompany hold the filter
' state. Load and the date buttons set the dates, and the company combo sets the company pattern.
' The Button5 handler reads all three fields, runs the query and binds the result. Changing the
' company reruns that query at once. The handler that Load attaches is detached again in
' CloseQuery.
Imports RSClientExtensions
Imports TempStaffReports
Public Class Form1

    ''' <summary>
    ''' startDate and endDate form an inclusive day range, and the Button5 handler reads both.
    ''' </summary>
    Dim startDate As Date
    Dim endDate As Date
    ''' <summary>
    ''' Used in a SQL LIKE, so "%" matches every company name; any other value is a company name
    ''' followed by "%".
    ''' </summary>
    Dim selectedCompany As String = "%"

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetGrid()

        endDate = Date.Today
        ' This walks back to the latest Sunday. If today is Sunday, today is kept. A Wednesday
        ' steps back three days.
        While (Not endDate.DayOfWeek = DayOfWeek.Sunday)
            endDate = endDate.AddDays(-1)
        End While
        ' Gives seven days ending on Sunday; for example, a Sunday on the 14th gives a start of
        ' Monday the 8th.
        startDate = endDate.AddDays(-6)

        WindowsComboBox3.ComboBox.Text = endDate.ToString("dd MMM yyyy")
        WindowsComboBox2.ComboBox.Text = "All Companies"

        ' Attached in code rather than with Handles, so CloseQuery must remove this same handler.
        AddHandler WindowsComboBox2.SelectedIndexChanged, AddressOf WindowsComboBox2_SelectedIndexChanged

        ComboBox3.Value = startDate.ToString("dd MMM yyyy")
        ComboBox4.Value = endDate.ToString("dd MMM yyyy")

        ' Added first; WindowsComboBox2_SelectedIndexChanged maps this exact text back to "%".
        WindowsComboBox2.ComboBox.Items.Add("All Companies")
        For Each cname As String In GetCompanies()
            WindowsComboBox2.ComboBox.Items.Add(cname)
        Next

    End Sub

    Private Sub Button5_Activate(sender As Object, e As EventArgs) Handles Button5.Activate

        ' Invariant culture keeps the digits and separators the same on any locale, and the letter
        ' T is copied literally. The times widen the range to the whole of both end days.
        Dim fDate As String = startDate.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture)
        Dim tDate As String = endDate.ToString("yyyy-MM-ddT23:59:59", System.Globalization.CultureInfo.InvariantCulture)
        ' TimeRegister rows join on both ContractId and OperativeId, and rows sort by company,
        ' then start time. Single quotes in the company are doubled so the value stays inside its
        ' quoted literal.
        Dim sqlStr As String = String.Format("SELECT Contracts2.CompanyName as Company, Contracts2.Description, Contacts.DisplayName as Operative,TimeRegister.StartTime as Date,
                                       TimeRegister.UnitsWorked, Contracts2.Shift as RateType, TimeRegister.ChargeRate FROM   Contracts2 INNER JOIN
                                       TimeRegister ON Contracts2.ContractId = TimeRegister.ContractId AND Contracts2.OperativeId = TimeRegister.OperativeId INNER JOIN
                                       Contacts ON Contracts2.OperativeId = Contacts.ContactId
                                       WHERE (TimeRegister.StartTime >= '{0}') AND (TimeRegister.StartTime <= '{1}') AND CompanyName like '{2}'Order By CompanyName, StartTime", fDate, tDate, selectedCompany.Replace("'", "''"))

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim dtable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)

            ' GrossCharge is not returned by the query; it is computed on the client after
            ' loading.
            Dim column As New System.Data.DataColumn
            column.AllowDBNull = True
            column.DataType = System.Type.GetType("System.Decimal")
            column.ColumnName = "GrossCharge"
            dtable.Columns.Add(column)

            For Each drow As DataRow In dtable.Rows
                ' For example, a ChargeRate of 12.50 and 8 UnitsWorked give 100.00. A DBNull in
                ' either column makes CDec throw, which goes to the Catch block.
                drow("GrossCharge") = CDec(drow("ChargeRate")) * CDec(drow("UnitsWorked"))
            Next

            BindingSource1.DataSource = dtable
            DataGridView1.DataSource = BindingSource1

            Dim sty As New DataGridViewCellStyle

            ' C2 shows currency with two decimals in the current culture.
            sty.Format = "C2"
            With DataGridView1
                .Columns("ChargeRate").DefaultCellStyle = sty
                .Columns("GrossCharge").DefaultCellStyle = sty
            End With

            ' AllowUserToAddRows is False in SetGrid, so Rows.Count has no blank new row and
            ' equals the data rows.
            RSObjectModel.Application.ShowStatus(Me, DataGridView1.Rows.Count.ToString + " records")


        Catch ex As Exception
            MessageBox.Show(ex.ToString)

        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    Private Function GetCompanies() As List(Of String)

        Dim companies As New List(Of String)

        ' Goes back 365 days, not one calendar year, and the date is put into the SQL as a
        ' yyyy-MM-dd literal.
        Dim aYearAgo As Date = DateTime.Now
        aYearAgo = aYearAgo.AddDays(-365)
        Dim aYearAgoString = aYearAgo.ToString("yyyy-MM-dd")

        Dim sqlStr As String = String.Format("Select CompanyName From Contracts2 where RegDate>'{0}'", aYearAgoString)

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim dtable As DataTable = RSObjectModel.Application.DataService.DataServer.SQLQuery(sqlStr)

            For Each drow As DataRow In dtable.Rows
                ' Column 0 is CompanyName; Contains removes duplicates before the sort.
                If (Not companies.Contains(drow(0).ToString)) Then companies.Add(drow(0).ToString)
            Next

            companies.Sort()
            Return companies

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            ' On failure Load still gets a list, so the combo holds only "All Companies".
            Return New List(Of String)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Changes only the start; the end date and the week combo are left as they were.
    ''' </summary>
    Private Sub Button3_Activate(sender As Object, e As EventArgs) Handles Button3.Activate
        Dim ds = New DateSelector
        ds.ShowDialog()
        ComboBox3.Editable = True
        ComboBox3.Value = ds.dateSelected.ToString("dd MMM yyyy")
        startDate = ds.dateSelected
        ds.Dispose()
    End Sub

    ''' <summary>
    ''' Changes the end and also shows it in the week combo.
    ''' </summary>
    Private Sub Button4_Activate(sender As Object, e As EventArgs) Handles Button4.Activate
        Dim ds = New DateSelector
        ds.ShowDialog()
        ComboBox4.Editable = True
        ComboBox4.Value = ds.dateSelected.ToString("dd MMM yyyy")
        WindowsComboBox3.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        endDate = ds.dateSelected
        ds.Dispose()
    End Sub

    ''' <summary>
    ''' Treats the chosen date as the week's end and sets the start six days earlier, whatever the
    ''' weekday.
    ''' </summary>
    Private Sub Button6_Activate(sender As Object, e As EventArgs) Handles Button6.Activate
        Dim ds = New DateSelector
        ds.ShowDialog()
        WindowsComboBox3.ComboBox.Text = ds.dateSelected.ToString("dd MMM yyyy")
        startDate = ds.dateSelected.AddDays(-6)
        ComboBox3.Value = startDate.ToString("dd MMM yyyy")
        endDate = ds.dateSelected
        ComboBox4.Value = endDate.ToString("dd MMM yyyy")
        ds.Dispose()
    End Sub

    Private Sub SetGrid()

        With DataGridView1
            .AllowDrop = True
            .BackgroundColor = Color.FromArgb(237, 237, 237)
            .ReadOnly = False
            .EnableHeadersVisualStyles = False
            .RowHeadersDefaultCellStyle.BackColor = Color.White
            .RowHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = True
            ' Header text goes with the copied cells, so a paste keeps the column names.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With
    End Sub

    Private Sub Button7_Activate(sender As Object, e As EventArgs) Handles Button7.Activate
        DataGridView1.SelectAll()
    End Sub

    Private Sub Button8_Activate(sender As Object, e As EventArgs) Handles Button8.Activate
        Dim content As DataObject = DataGridView1.GetClipboardContent
        ' GetClipboardContent gives Nothing when no cells are selected, so the clipboard is not
        ' touched.
        If content Is Nothing Then Return
        Clipboard.SetDataObject(content)
        DataGridView1.ClearSelection()
        MessageBox.Show("Selected data copied to Clipboard - paste into Excel")
    End Sub

    ''' <summary>
    ''' Detaches the combo handler that Load added, then returns True.
    ''' </summary>
    Public Function CloseQuery() As Boolean

        'Remove Handler---------------------------
        RemoveHandler WindowsComboBox2.SelectedIndexChanged, AddressOf WindowsComboBox2_SelectedIndexChanged
        Return True
    End Function

    Private Sub WindowsComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)
        If (String.Equals(WindowsComboBox2.ComboBox.Text, "All Companies")) Then
            selectedCompany = "%"
        Else
            selectedCompany = WindowsComboBox2.ComboBox.Text + "%"
        End If

        ' Reruns the Button5 query with the new pattern and the current dates.
        Button5.PerformActivate()

    End Sub

End Class
