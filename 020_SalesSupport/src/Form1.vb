' Hosts several report forms inside Panel1 and drives them from ribbon buttons. Each report form
' is created the first time its button is activated, embedded as a borderless child filling the
' panel, and reused on later activations. The most recently shown report is kept in activeReport,
' so the select-all and copy buttons act on it. All date-aware reports share one startDate and
' endDate, which default to the current Monday-to-Sunday week and can be changed through
' date-picker dialogs.
Imports Divelements.SandRibbon

Public Class Form1
    Dim Campaign As RecruitCampaign
    Dim DALDARACom As DALDARAComms
    Dim DALDARABook As DALDARABookings
    Dim Targets As TargetList
    Dim startDate As Date
    Dim endDate As Date
    ''' <summary>
    ''' Declared without a type, so it holds an Object. The SelectAll and ToClipboard calls on it
    ''' are late-bound, and each form stored here must provide those methods at runtime.
    ''' </summary>
    Dim activeReport = Nothing
    Dim Datasource
    Dim dsData As System.Data.DataSet
    Public Sub New()
        InitializeComponent()
        ' Creates the data object and makes it the active document's data object before the
        ' sub-dataset is requested from the data service.
        Datasource = RSObjectModel.Application.Factory.GetDataObject()
        RSObjectModel.Application.ActiveDocument.DataObject = Datasource

        Dim namesList As New ArrayList()
        With namesList
            .Add("Vacancies")
            .Add("Users")
            .Add("CandidatesList2")
            .Add("Interviews")
        End With

        ' dsData receives only the four tables named above.
        dsData = RSObjectModel.Application.DataService.DataProperties.GetSubDataSet(namesList)
    End Sub
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Date.DayOfWeek counts Sunday as 0, so on a Wednesday (3) this steps back 2 days to
        ' Monday, and on a Sunday 6 days.
        startDate = Date.Today.AddDays(-(Date.Today.DayOfWeek + 6) Mod 7)
        ' Ends the range on the Sunday of the same week, six days after the Monday start.
        endDate = startDate.AddDays(6)
        ComboBox1.Value = startDate.ToString("dd MMM yyyy")
        ComboBox2.Value = endDate.ToString("dd MMM yyyy")
    End Sub

    Private Sub Button1_Activate(sender As System.Object, e As System.EventArgs) Handles Button1.Activate
        ClearButtons()
        Button1.Checked = True
        If Campaign Is Nothing Then
            Campaign = New RecruitCampaign
            With Campaign
                ' A Form must have TopLevel set to False before it can be added to another
                ' control's Controls collection.
                .TopLevel = False
                .Location = New System.Drawing.Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            End With
            Panel1.Controls.Add(Campaign)
        End If
        Campaign.Show()
        activeReport = Campaign
        Campaign.BringToFront()
        ' Unlike the other reports, this Run call passes no dates, so the chosen range does not
        ' reach it from here.
        Campaign.Run()
    End Sub
    Private Sub Button4_Activate(sender As System.Object, e As System.EventArgs) Handles Button4.Activate
        ClearButtons()
        Button4.Checked = True
        If DALDARABook Is Nothing Then
            DALDARABook = New DALDARABookings
            With DALDARABook
                .TopLevel = False
                .Location = New System.Drawing.Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            End With
            Panel1.Controls.Add(DALDARABook)
        End If
        DALDARABook.Show()
        activeReport = DALDARABook
        DALDARABook.BringToFront()

        ' Each activation calls Run again with the current dates, so a changed range takes effect
        ' the next time the button is pressed.
        DALDARABook.Run(startDate, endDate)
    End Sub

    Private Sub Button5_Activate(sender As System.Object, e As System.EventArgs) Handles Button5.Activate


        Dim frmSelectDate As New DateSelector
        ' ShowDialog blocks until the picker closes. dateSelected is then read no matter how the
        ' dialog was closed.
        frmSelectDate.ShowDialog()
        ComboBox1.Editable = True
        ComboBox1.Value = frmSelectDate.dateSelected.ToString("dd MMM yyyy")
        ' Changing startDate does not rerun the visible report. The new value is only used by the
        ' next report button activation.
        startDate = frmSelectDate.dateSelected
        frmSelectDate.Dispose()

    End Sub
    Private Sub Button6_Activate(sender As System.Object, e As System.EventArgs) Handles Button6.Activate

        Dim frmSelectDate As New DateSelector
        frmSelectDate.ShowDialog()
        ComboBox2.Editable = True
        ComboBox2.Value = frmSelectDate.dateSelected.ToString("dd MMM yyyy")
        ' No check here ensures endDate is on or after startDate.
        endDate = frmSelectDate.dateSelected
        frmSelectDate.Dispose()
    End Sub
    ''' <summary>
    ''' Unchecks all four report buttons, so only the one the caller checks next stays highlighted.
    ''' </summary>
    Private Sub ClearButtons()
        Button1.Checked = False
        Button4.Checked = False
        Button7.Checked = False
        Button8.Checked = False
    End Sub


    Private Sub Form1_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Datasource = Nothing
        dsData = Nothing
        ' CloseDown is called only for the campaign and communications forms. The references to
        ' the communications and bookings forms are then cleared.
        If Campaign IsNot Nothing Then Campaign.CloseDown()
        If DALDARACom IsNot Nothing Then DALDARACom.CloseDown()
        DALDARACom = Nothing
        DALDARABook = Nothing
        ' The cancel flag is set back to False at the end, so the close always goes ahead.
        e.Cancel = False
    End Sub
    Private Sub Button2_Activate(sender As System.Object, e As System.EventArgs) Handles Button2.Activate
        ' Does nothing until a report button has been activated at least once.
        If activeReport IsNot Nothing Then activeReport.SelectAll()
    End Sub

    Private Sub Button3_Activate(sender As System.Object, e As System.EventArgs) Handles Button3.Activate
        If activeReport IsNot Nothing Then activeReport.ToClipboard()
    End Sub

    Private Sub Button7_Activate(sender As System.Object, e As System.EventArgs) Handles Button7.Activate
        ClearButtons()
        Button7.Checked = True
        If DALDARACom Is Nothing Then
            DALDARACom = New DALDARAComms
            With DALDARACom
                .TopLevel = False
                .Location = New System.Drawing.Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            End With
            Panel1.Controls.Add(DALDARACom)
        End If
        DALDARACom.Show()
        activeReport = DALDARACom
        DALDARACom.BringToFront()
        DALDARACom.Run(startDate, endDate)
    End Sub


    Private Sub Button8_Activate(sender As System.Object, e As System.EventArgs) Handles Button8.Activate
        ClearButtons()
        Button8.Checked = True
        If Targets Is Nothing Then
            Targets = New TargetList
            With Targets
                .TopLevel = False
                .Location = New System.Drawing.Point(0, 0)
                .Dock = DockStyle.Fill
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            End With
            Panel1.Controls.Add(Targets)
        End If
        Targets.Show()
        activeReport = Targets
        Targets.BringToFront()
        ' Passes the same shared date range that the bookings and communications reports receive.
        Targets.Run(startDate, endDate)
    End Sub

  
End Class
