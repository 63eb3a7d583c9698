''' <summary>
''' Displays a DataTable in a grid whose layout depends on the report number given to the
''' constructor. ShowData binds the table through BindingSource1 and only then calls SetGrid,
''' because SetGrid finds columns by name and they exist only after binding. Report 0 lays out
''' individual time rows with currency rates. Any higher number hides everything except Username,
''' Value and BarIndex, and report 1 formats Value as money while report 2 shows it with two
''' decimals. A context-menu item copies the whole grid, headers included, to the clipboard.
''' </summary>
Public Class DataPanel

    ''' <summary>
    ''' Set once in the constructor and read on every SetGrid call; 0 selects the detail layout and
    ''' anything higher the summary layout.
    ''' </summary>
    Dim reportNo As Integer

    Public Sub New(rp As Integer)

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        reportNo = rp
    End Sub

    Private Sub SetGrid()

        Dim defaultMoneyStyle As New DataGridViewCellStyle() With {.Format = "c"}
        Dim defaultIntStyle As New DataGridViewCellStyle() With {.Format = "#"}
        Dim defaultDoubleStyle As New DataGridViewCellStyle() With {.Format = "F2"}

        ' Summary reports start by hiding every column so that only the three named ones remain
        ' visible; the bound table must contain all three or the lookups throw.
        If reportNo > 0 Then
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next

            With DataGridView1

                .Columns("Username").Visible = True
                .Columns("Value").Visible = True
                .Columns("BarIndex").Visible = True
                .Columns("BarIndex").HeaderText = ""
                .Columns("BarIndex").Width = 15
                ' The "#" format prints no digits for zero, so a BarIndex of 0 shows as an empty
                ' cell.
                .Columns("BarIndex").DefaultCellStyle = defaultIntStyle

            End With

        End If

        With Me.DataGridView1

            .BackgroundColor = Color.FromArgb(237, 237, 237)

            .ReadOnly = False
            .EnableHeadersVisualStyles = False

            .RowHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .RowHeadersVisible = False 'makes top left blank header hidden

            .ColumnHeadersDefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.DimGray
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .BackgroundColor = Color.WhiteSmoke
            .RowsDefaultCellStyle.BackColor = Color.WhiteSmoke

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False

            .GridColor = Color.FromArgb(208, 194, 159)
            .MultiSelect = False

            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

            Select Case reportNo

                Case 0

                    With .Columns("DisplayName")
                        .HeaderText = "Candidate"

                    End With

                    With .Columns("StartTime")
                        .HeaderText = "Date"

                    End With

                    With .Columns("UnitsWorked")
                        .HeaderText = "Days/Hours Worked"

                    End With

                    With .Columns("PayRate")
                        ' The "c" format uses the currency symbol and decimal places of the
                        ' current culture.
                        .DefaultCellStyle = defaultMoneyStyle
                    End With

                    With .Columns("ChargeRate")
                        .DefaultCellStyle = defaultMoneyStyle
                    End With

                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill


                Case 1

                    With .Columns("Value")
                        .HeaderText = "Gross Profit"
                        .DefaultCellStyle = defaultMoneyStyle
                        .Width = 200

                    End With

                    With .Columns("Username")
                        .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    End With

                Case 2

                    With .Columns("Value")
                        .HeaderText = "Days"
                        .Width = 200

                    End With

                    With .Columns("Username")
                        .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    End With

                    With .Columns("Value")
                        ' F2 always shows two decimals, so 2.5 days appears as 2.50.
                        .DefaultCellStyle = defaultDoubleStyle
                    End With

            End Select


            ' Set after the Select for every report number, so even report 0 needs a Username
            ' column.
            .Columns("Username").HeaderText = "Consultant"

        End With


    End Sub

    Public Sub Clear()
        ' Only the grid is unbound; BindingSource1 still refers to the last table until ShowData
        ' replaces it.
        Me.DataGridView1.DataSource = Nothing
    End Sub

    Public Sub ShowData(ByRef dt As DataTable)


        Me.BindingSource1.DataSource = dt
        Me.DataGridView1.DataSource = Me.BindingSource1


        SetGrid()

        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click

        If Me.DataGridView1.Rows.Count = 0 Then
            Exit Sub
        End If

        ' SelectAll has no effect while MultiSelect is off, so it is switched on for the copy and
        ' back off once the content is placed.
        Me.DataGridView1.MultiSelect = True

        Me.DataGridView1.SelectAll()

        If Me.DataGridView1.GetClipboardContent() IsNot Nothing Then
            Clipboard.SetDataObject(Me.DataGridView1.GetClipboardContent())
            Me.DataGridView1.MultiSelect = False
        End If
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

        ' Handling DataError stops the grid raising its own exception dialog; the user sees only
        ' this short message.
        MessageBox.Show("Data Error")
    End Sub
End Class
