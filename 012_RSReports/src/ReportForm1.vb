' Builds a ribbon report window with two stacked charts that share one ObjectModel1, which holds
' the state between the ribbon controls and the charts. At load the form creates both chart panels
' and the data helpers, lays out the charts, fills the user, log-type and bar-count galleries, and
' subscribes to ObjectModel1's ChartSelect and DateFromCalendar events. Most ribbon buttons set a
' flag or selection on ObjectModel1 and then call CreateData or a chart command. A chosen date
' arrives through DateFromCalendar and becomes a week or month period before data is rebuilt.
Imports Divelements.SandRibbon
Imports Crownwood.DotNetMagic.Controls

Public Class ReportForm1
    Inherits Divelements.SandRibbon.RibbonForm

    Private DataPanel1 As DataPanel
    Private ChartPanel1 As ChartPanel
    Private ChartPanel2 As ChartPanel

    Private GetData1 As GetData
    Private LogData1 As LogData

    Private leaf1, leaf2, leaf3 As TabGroupLeaf
    Private seq2 As TabGroupSequence

    Private WithEvents TabControl1 As Crownwood.DotNetMagic.Controls.TabControl

    Private ObjectModel1 As New ObjectModel

    Private dsData As DataSet
    ''' <summary>
    ''' Bar counts offered in ComboBox3; the chosen value is pushed to both chart panels.
    ''' </summary>
    Private barsInChart() As Integer = {5, 10, 20, 30, 40, 50}
    ''' <summary>
    ''' Maps each UserName to its ShortUser; filled once in AddUsers and handed to
    ''' ObjectModel1.UserTable.
    ''' </summary>
    Private users As New Dictionary(Of String, String)
    ''' <summary>
    ''' Array position becomes each log button's Tag (0 to 3) and then ObjectModel1.LogIndex; the
    ''' extra "All Log Types" button uses -1.
    ''' </summary>
    Private logTypes() As String = {"Log Notes", "Phone Calls", "Meetings", "Sales Calls"}
    Private logEntries As New Dictionary(Of Integer, String)
    Private icons() As Integer = {1, 2, 13, 14}

    Private daysInMonth() As Integer = {0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}

    Private Sub ReportForm1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The current style is applied first, and later style changes arrive through OnSetStyle.
        Style(RSObjectModel.Application.UIStyle)
        AddHandler RSObjectModel.Application.OnSetStyle, AddressOf OnUIStyleSelected

        ' Chart numbers 0 and 1 are the same numbers used by SelectChart and OnChartSelected.
        ChartPanel1 = New ChartPanel(ObjectModel1, 0)
        ChartPanel2 = New ChartPanel(ObjectModel1, 1)

        ' ChartPanel1 is made active to match the SelectChart(0) call below.
        ObjectModel1.ActiveChartObject = ChartPanel1

        LogData1 = New LogData(ObjectModel1)
        ObjectModel1.LogData1 = LogData1

        ObjectModel1.SelectChart(0)

        FormLayout()

        AddUsers()

        SetupLogs()

        Dim btn As GalleryButton
        For i As Integer = 0 To barsInChart.Length - 1
            btn = New GalleryButton(barsInChart(i).ToString)
            btn.MinimumSize = New Size(17, 13)
            btn.Padding = New WidgetEdges(2, 2, 2, 2)
            ComboBox3.Items.Add(btn)
        Next

        GetData1 = New GetData(ObjectModel1)
        ObjectModel1.Data = GetData1

        ' These are attached after SelectChart(0), so any ChartSelect raised by that first call is
        ' not handled here.
        AddHandler ObjectModel1.ChartSelect, AddressOf OnChartSelected
        AddHandler ObjectModel1.DateFromCalendar, AddressOf OnDateFromCalendar

        ' Called last, once GetData1 and both handlers are in place, so the first period is built
        ' around today.
        ObjectModel1.DateSelected(Date.Today)

    End Sub

    Private Sub FormLayout()

        TabbedGroups1.RootSequence.Clear()
        ' The vertical root stacks its children top to bottom: leaf1 with the upper chart, then
        ' seq2 holding leaf2 with the lower chart.
        TabbedGroups1.RootDirection = Crownwood.DotNetMagic.Common.LayoutDirection.Vertical

        seq2 = TabbedGroups1.RootSequence.AddNewSequence()
        leaf1 = TabbedGroups1.RootSequence(0)
        TabControl1 = leaf1.TabControl
        ' Hides the tab strip on the upper chart's leaf, which holds a single page.
        TabControl1.HideTabsMode = Crownwood.DotNetMagic.Controls.HideTabsModes.HideAlways

        leaf2 = seq2.AddNewLeaf()

        ' Add content to each leaf
        Dim TabPage1 As New Crownwood.DotNetMagic.Controls.TabPage("Chart", ChartPanel1)
        TabPage1.BackColor = Color.White
        leaf1.TabPages.Add(TabPage1)

        Dim TabPage2 As New Crownwood.DotNetMagic.Controls.TabPage("Lower Chart", ChartPanel2)
        leaf2.TabPages.Add(TabPage2)

    End Sub

    Private Sub AddUsers()

        WindowsComboBox1.ComboBox.ForeColor = Drawing.Color.Blue

        Dim dv As New DataView(RSObjectModel.Application.CustomTables.Tables("Users"))
        ' Sorting gives an alphabetical list below the fixed "All Consultants" entry added first.
        dv.Sort = "Username ASC"
        WindowsComboBox1.ComboBox.DropDownHeight = 250
        WindowsComboBox1.ComboBox.Items.Add("All Consultants")

        Dim drv As DataRowView
        For Each drv In dv
            ' A repeated UserName is skipped, so the first row's ShortUser is the one kept.
            If Not users.ContainsKey(drv("UserName").ToString) Then
                users.Add(drv("UserName").ToString, drv("ShortUser").ToString)
                WindowsComboBox1.ComboBox.Items.Add(drv("UserName").ToString)
            End If
        Next

        ' Attached only after the list is filled.
        AddHandler WindowsComboBox1.ComboBox.SelectedValueChanged, AddressOf WindowsCB1_SelectedValueChanged

        ObjectModel1.UserTable = users

        dv.Dispose()
    End Sub

    Private Sub SetupLogs()

        Dim col As Integer = 0
        Dim btn As GalleryButton
        For Each s As String In logTypes
            btn = New GalleryButton(s)
            ' The Tag carries the log type's position for OnLogTypeSelected.
            btn.Tag = col
            btn.MinimumSize = New Size(17, 13)
            btn.Padding = New WidgetEdges(2, 2, 2, 2)
            AddHandler btn.Activate, AddressOf OnLogTypeSelected
            ComboBox2.Items.Add(btn)
            col += 1
        Next

        btn = New GalleryButton("All Log Types")
        btn.Tag = -1
        btn.MinimumSize = New Size(17, 13)
        btn.Padding = New WidgetEdges(2, 2, 2, 2)
        AddHandler btn.Activate, AddressOf OnLogTypeSelected
        ComboBox2.Items.Add(btn)

        ' Only sets the shown text; no Activate fires, so LogIndex is not set here.
        ComboBox2.Value = "All Log Types"

    End Sub

    Private Sub OnDateFromCalendar(dt As Date)

        Dim sNewDate As Date = dt
        Dim adj As Integer

        If ObjectModel1.Monthly Then
            ' Monthly mode builds the first and last day of the month as text and parses it back,
            ' relying on Date.Parse reading the culture's month abbreviation; a February date in a
            ' leap year ends on the 29th.
            ObjectModel1.PeriodStarting = Date.Parse("1 " & sNewDate.ToString("MMM") & " " & sNewDate.ToString("yyyy"))
            ObjectModel1.PeriodEnd = Date.Parse(Date.DaysInMonth(sNewDate.Year, sNewDate.Month).ToString & " " & sNewDate.ToString("MMM") & " " & sNewDate.ToString("yyyy"))
        Else

            ' Weekly mode moves back to the Monday of the week; a Thursday gives adj -3, so the
            ' period runs from the Monday three days earlier to the Sunday after it.
            Select Case sNewDate.DayOfWeek
                Case DayOfWeek.Monday
                    adj = 0
                Case DayOfWeek.Tuesday
                    adj = -1
                Case DayOfWeek.Wednesday
                    adj = -2
                Case DayOfWeek.Thursday
                    adj = -3
                Case DayOfWeek.Friday
                    adj = -4
                Case DayOfWeek.Saturday
                    adj = -5
                Case DayOfWeek.Sunday
                    adj = -6
            End Select

            ObjectModel1.PeriodStarting = sNewDate.AddDays(adj)
            ObjectModel1.PeriodEnd = ObjectModel1.PeriodStarting.AddDays(6)
        End If

        ' Only the period start is shown.
        Label2.Text = ObjectModel1.PeriodStarting.ToString("dd MMM yyyy")
        ' Data is rebuilt for the new period on every date change.
        ObjectModel1.CreateData()

    End Sub

    Private Sub Button13_Activate(sender As Object, e As System.EventArgs) Handles Button13.Activate

        ObjectModel1.Monthly = False
        ' Skipped while no period has been set (still the default Date); otherwise the current
        ' start is recomputed as a week, so the week holding the month's first day follows a
        ' monthly view.
        If ObjectModel1.PeriodStarting <> Nothing Then
            OnDateFromCalendar(ObjectModel1.PeriodStarting)
        End If
    End Sub

    Private Sub Button14_Activate(sender As Object, e As System.EventArgs) Handles Button14.Activate

        ObjectModel1.Monthly = True
        ' Same as the weekly button, but a week start becomes its whole month.
        If ObjectModel1.PeriodStarting <> Nothing Then
            OnDateFromCalendar(ObjectModel1.PeriodStarting)
        End If
    End Sub

    Private Sub OnUIStyleSelected(source As Object, e As RSObjectModel.StringArgs)
        Style(e.Data)
    End Sub

    Private Sub Style(ByVal Style As String)

        ' Any style name starting with "O" gets IDE2005 tabs and the blue ribbon scheme; anything
        ' else gets Office2007 tabs and the black scheme.
        If Style.StartsWith("O") Then
            TabbedGroups1.Style = Crownwood.DotNetMagic.Common.VisualStyle.IDE2005
            RibbonManager1.Renderer.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Else
            TabbedGroups1.Style = Crownwood.DotNetMagic.Common.VisualStyle.Office2007
            RibbonManager1.Renderer.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Black
        End If

    End Sub

    Private Sub Button1_Activate(sender As Object, e As System.EventArgs) Handles Button1.Activate
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button4_Activate(sender As Object, e As System.EventArgs) Handles Button4.Activate

        ' Each of these buttons turns its data series on and rebuilds at once; its CheckedChanged
        ' handler below also keeps the flag matched to the button state.
        ObjectModel1.ClientsChecked = True
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button5_Activate(sender As Object, e As System.EventArgs) Handles Button5.Activate
        ObjectModel1.CandidatesChecked = True
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button6_Activate(sender As Object, e As System.EventArgs) Handles Button6.Activate
        ObjectModel1.CVsSentChecked = True
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button7_Activate(sender As Object, e As System.EventArgs) Handles Button7.Activate
        ObjectModel1.InterviewsChecked = True
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button11_Activate(sender As Object, e As System.EventArgs) Handles Button11.Activate
        ObjectModel1.VacanciesChecked = True
        ObjectModel1.CreateData()
    End Sub

    Private Sub Button18_Activate(sender As Object, e As System.EventArgs) Handles Button18.Activate
        ObjectModel1.LogsChecked = True
        ObjectModel1.CreateData()
    End Sub


    Private Sub Button3_Activate(sender As Object, e As System.EventArgs) Handles Button3.Activate
        ' Calendar, print, scroll and clear requests go straight to ObjectModel1 with no state
        ' kept on the form.
        ObjectModel1.CalendarClicked()
    End Sub

    Private Sub Button10_Activate(sender As Object, e As System.EventArgs) Handles Button10.Activate
        ObjectModel1.Print()
    End Sub

    Private Sub Button8_Activate(sender As Object, e As System.EventArgs) Handles Button8.Activate
        ObjectModel1.ScrollLeftClicked()
    End Sub

    Private Sub Button9_Activate(sender As Object, e As System.EventArgs) Handles Button9.Activate
        ObjectModel1.ScrollRightClicked()
    End Sub

    Private Sub Button12_Activate(sender As Object, e As System.EventArgs) Handles Button12.Activate
        ObjectModel1.ClearChart()
    End Sub


    Private Sub Button15_Activate(sender As Object, e As System.EventArgs) Handles Button15.Activate
        ' Button15 selects the lower chart (1) and Button16 the upper chart (0) before redrawing.
        ObjectModel1.SelectChart(1)
        ObjectModel1.DisplayChart()
    End Sub

    Private Sub Button16_Activate(sender As Object, e As System.EventArgs) Handles Button16.Activate
        ObjectModel1.SelectChart(0)
        ObjectModel1.DisplayChart()
    End Sub


    Private Sub OnLogTypeSelected(sender As Object, e As EventArgs)

        ' Locks the gallery so the user cannot type a log type after choosing one.
        ComboBox2.Editable = False
        ' Tag is the logTypes position, or -1 for all types.
        ObjectModel1.LogIndex = sender.tag
    End Sub

    Private Sub ComboBox3_SelectedItemChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedItemChanged
        ' Value is the chosen gallery text, such as "20", and is converted on assignment to set
        ' the same bar count on both charts.
        ChartPanel1.BarsCount = ComboBox3.Value
        ChartPanel2.BarsCount = ComboBox3.Value
    End Sub

    Private Sub OnChartSelected(chNo As Integer)
        ' Keeps the two chart buttons acting as a pair and makes the matching panel active; any
        ' other chart number changes nothing.
        Select Case chNo
            Case 0
                Button15.Checked = False
                Button16.Checked = True
                ObjectModel1.ActiveChartObject = ChartPanel1

            Case 1
                Button15.Checked = True
                Button16.Checked = False
                ObjectModel1.ActiveChartObject = ChartPanel2
        End Select

    End Sub

    ''' <summary>
    ''' These keep each series flag equal to its button, including when the user handlers below
    ''' clear the buttons in code.
    ''' </summary>
    Private Sub Button4_CheckedChanged(sender As Object, e As EventArgs) Handles Button4.CheckedChanged
        ObjectModel1.ClientsChecked = Button4.Checked
    End Sub

    Private Sub Button5_CheckedChanged(sender As Object, e As EventArgs) Handles Button5.CheckedChanged
        ObjectModel1.CandidatesChecked = Button5.Checked
    End Sub

    Private Sub Button6_CheckedChanged(sender As Object, e As EventArgs) Handles Button6.CheckedChanged
        ObjectModel1.CVsSentChecked = Button6.Checked
    End Sub

    Private Sub Button7_CheckedChanged(sender As Object, e As EventArgs) Handles Button7.CheckedChanged
        ObjectModel1.InterviewsChecked = Button7.Checked
    End Sub

    Private Sub Button11_CheckedChanged(sender As Object, e As EventArgs) Handles Button11.CheckedChanged
        ObjectModel1.VacanciesChecked = Button11.Checked
    End Sub

    Private Sub Button18_CheckedChanged(sender As Object, e As EventArgs) Handles Button18.CheckedChanged
        ObjectModel1.LogsChecked = Button18.Checked
    End Sub

    Private Sub Button17_Activate(sender As Object, e As System.EventArgs) Handles Button17.Activate
        ' Takes whatever text the combo box shows as the user, typed or picked.
        ObjectModel1.SelectedUser = WindowsComboBox1.ComboBox.Text
        ObjectModel1.AllConsultants = False

        Button4.Checked = False
        Button5.Checked = False
        Button6.Checked = False
        Button7.Checked = False
        Button11.Checked = False
        Button18.Checked = False
    End Sub

    Private Sub WindowsCB1_SelectedValueChanged(sender As Object, e As EventArgs)
        ' A prefix match on the fixed first entry; choosing it clears SelectedUser.
        If WindowsComboBox1.ComboBox.Text.StartsWith("All Consul") Then
            ObjectModel1.AllConsultants = True
            ObjectModel1.SelectedUser = ""
        Else
            ObjectModel1.AllConsultants = False
            ObjectModel1.SelectedUser = WindowsComboBox1.ComboBox.Text

            ' Choosing one consultant clears every series button, which through the CheckedChanged
            ' handlers also sets each ObjectModel1 flag to False.
            Button4.Checked = False
            Button5.Checked = False
            Button6.Checked = False
            Button7.Checked = False
            Button11.Checked = False
            Button18.Checked = False
        End If
    End Sub
End Class
