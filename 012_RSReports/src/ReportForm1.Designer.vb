<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm1
    Inherits Divelements.SandRibbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim StripLayout5 As Divelements.SandRibbon.StripLayout
        Dim StripLayout6 As Divelements.SandRibbon.StripLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm1))
        Dim RibbonRenderer1 As Divelements.SandRibbon.Rendering.RibbonRenderer = New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Me.Label1 = New Divelements.SandRibbon.Label()
        Me.ComboBox3 = New Divelements.SandRibbon.ComboBox()
        Me.ButtonGroup2 = New Divelements.SandRibbon.ButtonGroup()
        Me.Button8 = New Divelements.SandRibbon.Button()
        Me.Button9 = New Divelements.SandRibbon.Button()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.TabbedGroups1 = New Crownwood.DotNetMagic.Controls.TabbedGroups()
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.ApplicationMenu1 = New Divelements.SandRibbon.ApplicationMenu()
        Me.MainMenuItem1 = New Divelements.SandRibbon.MainMenuItem()
        Me.RibbonTab1 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.WindowsComboBox1 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button17 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button3 = New Divelements.SandRibbon.Button()
        Me.ButtonGroup3 = New Divelements.SandRibbon.ButtonGroup()
        Me.Button13 = New Divelements.SandRibbon.Button()
        Me.Button14 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk4 = New Divelements.SandRibbon.RibbonChunk()
        Me.ButtonGroup1 = New Divelements.SandRibbon.ButtonGroup()
        Me.Button4 = New Divelements.SandRibbon.Button()
        Me.Button5 = New Divelements.SandRibbon.Button()
        Me.Button6 = New Divelements.SandRibbon.Button()
        Me.Button7 = New Divelements.SandRibbon.Button()
        Me.Button11 = New Divelements.SandRibbon.Button()
        Me.Button18 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk5 = New Divelements.SandRibbon.RibbonChunk()
        Me.ComboBox2 = New Divelements.SandRibbon.ComboBox()
        Me.RibbonChunk8 = New Divelements.SandRibbon.RibbonChunk()
        Me.ButtonGroup4 = New Divelements.SandRibbon.ButtonGroup()
        Me.Button15 = New Divelements.SandRibbon.Button()
        Me.Button16 = New Divelements.SandRibbon.Button()
        Me.RibbonTab2 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk6 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk7 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button10 = New Divelements.SandRibbon.Button()
        Me.QuickAccessToolBar1 = New Divelements.SandRibbon.QuickAccessToolBar()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.Button12 = New Divelements.SandRibbon.Button()
        Me.Label2 = New Divelements.SandRibbon.Label()
        StripLayout5 = New Divelements.SandRibbon.StripLayout()
        StripLayout6 = New Divelements.SandRibbon.StripLayout()
        CType(Me.TabbedGroups1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ribbon1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StripLayout5
        '
        StripLayout5.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label1, Me.ComboBox3})
        '
        'Label1
        '
        Me.Label1.Text = "Bars in Chart"
        '
        'ComboBox3
        '
        Me.ComboBox3.DisplaySize = New System.Drawing.Size(50, 20)
        Me.ComboBox3.Guid = New System.Guid("806c4ec0-1131-4641-821c-b7f9f9aea82d")
        '
        'StripLayout6
        '
        StripLayout6.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.ButtonGroup2})
        '
        'ButtonGroup2
        '
        Me.ButtonGroup2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button8, Me.Button9})
        '
        'Button8
        '
        Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
        '
        'Button9
        '
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        '
        'RibbonManager1
        '
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Me.RibbonManager1.Renderer = RibbonRenderer1
        '
        'TabbedGroups1
        '
        Me.TabbedGroups1.AllowDrop = True
        Me.TabbedGroups1.AtLeastOneLeaf = True
        Me.TabbedGroups1.DisplayTabMode = Crownwood.DotNetMagic.Controls.DisplayTabModes.HideAll
        Me.TabbedGroups1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups1.Location = New System.Drawing.Point(3, 148)
        Me.TabbedGroups1.Name = "TabbedGroups1"
        Me.TabbedGroups1.ProminentLeaf = Nothing
        Me.TabbedGroups1.ResizeBarColor = System.Drawing.SystemColors.Control
        Me.TabbedGroups1.Size = New System.Drawing.Size(1042, 246)
        Me.TabbedGroups1.TabIndex = 2
        '
        'Ribbon1
        '
        Me.Ribbon1.ApplicationImage = CType(resources.GetObject("Ribbon1.ApplicationImage"), System.Drawing.Image)
        Me.Ribbon1.ApplicationMenu = Me.ApplicationMenu1
        Me.Ribbon1.ApplicationToolTip = New Divelements.SandRibbon.SuperToolTip("File", "Click here to see everything you can do with your document.", Nothing, True)
        Me.Ribbon1.Controls.Add(Me.RibbonTab1)
        Me.Ribbon1.Controls.Add(Me.RibbonTab2)
        Me.Ribbon1.Location = New System.Drawing.Point(3, 3)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(1042, 145)
        Me.Ribbon1.TabIndex = 0
        Me.Ribbon1.ToolBar = Me.QuickAccessToolBar1
        '
        'ApplicationMenu1
        '
        Me.ApplicationMenu1.ExitButtonImage = CType(resources.GetObject("ApplicationMenu1.ExitButtonImage"), System.Drawing.Image)
        Me.ApplicationMenu1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.MainMenuItem1})
        Me.ApplicationMenu1.OptionsButtonImage = CType(resources.GetObject("ApplicationMenu1.OptionsButtonImage"), System.Drawing.Image)
        '
        'MainMenuItem1
        '
        Me.MainMenuItem1.Text = "MainMenuItem1"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk1, Me.RibbonChunk2, Me.RibbonChunk3, Me.RibbonChunk4, Me.RibbonChunk5, Me.RibbonChunk8})
        Me.RibbonTab1.Location = New System.Drawing.Point(1, 52)
        Me.RibbonTab1.Manager = Me.RibbonManager1
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Size = New System.Drawing.Size(1040, 90)
        Me.RibbonTab1.TabIndex = 0
        Me.RibbonTab1.Text = "Report Selection"
        '
        'RibbonChunk1
        '
        Me.RibbonChunk1.Importance = 5
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button1})
        Me.RibbonChunk1.Text = "Show Chart"
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Text = "Click to Show Chart"
        Me.Button1.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button1.ToolTip = New Divelements.SandRibbon.SuperToolTip("Show Chart", "Click here to chart the selected report in the selected Chart.", Nothing, False)
        '
        'RibbonChunk2
        '
        Me.RibbonChunk2.Importance = 5
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox1, Me.Button17})
        Me.RibbonChunk2.Text = "Select Consultant"
        '
        'WindowsComboBox1
        '
        Me.WindowsComboBox1.ControlWidth = 121
        '
        'Button17
        '
        Me.Button17.Image = Global.RSReports.My.Resources.Resources.execute
        Me.Button17.ToolTip = New Divelements.SandRibbon.SuperToolTip("Action Button", "After selecting a Consultant click here to accept it. Select a Consultant by ent" & _
                "ering the first few characters of the login name - then click on the name to sel" & _
                "ect.", Nothing, False)
        Me.Button17.Visible = False
        '
        'RibbonChunk3
        '
        Me.RibbonChunk3.Importance = 4
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button3, Me.ButtonGroup3})
        Me.RibbonChunk3.Text = "Report Period"
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Margin = New Divelements.SandRibbon.WidgetEdges(6, 0, 6, 0)
        Me.Button3.ToolTip = New Divelements.SandRibbon.SuperToolTip("Select Start of Period", "Click here to show a calendar to select a week or month.", Nothing, False)
        '
        'ButtonGroup3
        '
        Me.ButtonGroup3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button13, Me.Button14})
        '
        'Button13
        '
        Me.Button13.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button13.Image = CType(resources.GetObject("Button13.Image"), System.Drawing.Image)
        Me.Button13.Text = "Weekly"
        Me.Button13.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button13.ToolTip = New Divelements.SandRibbon.SuperToolTip("Weekly Chart", "Data is shown on a per week basis.", Nothing, False)
        '
        'Button14
        '
        Me.Button14.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button14.Checked = True
        Me.Button14.Image = CType(resources.GetObject("Button14.Image"), System.Drawing.Image)
        Me.Button14.Text = "Monthly"
        Me.Button14.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button14.ToolTip = New Divelements.SandRibbon.SuperToolTip("Monthly Chart", "Data is shown a per month basis.", Nothing, False)
        '
        'RibbonChunk4
        '
        Me.RibbonChunk4.Importance = 4
        Me.RibbonChunk4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.ButtonGroup1})
        Me.RibbonChunk4.Text = "Report New  Items"
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button4, Me.Button5, Me.Button6, Me.Button7, Me.Button11, Me.Button18})
        '
        'Button4
        '
        Me.Button4.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Margin = New Divelements.SandRibbon.WidgetEdges(5, 0, 5, 0)
        Me.Button4.Text = "Clients"
        Me.Button4.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button4.ToolTip = New Divelements.SandRibbon.SuperToolTip("New Clients", "Click here to show a chart of the numbers of new Clients entered in the specified" & _
                " period.", Nothing, False)
        '
        'Button5
        '
        Me.Button5.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 5, 0)
        Me.Button5.Text = "Candidates"
        Me.Button5.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button5.ToolTip = New Divelements.SandRibbon.SuperToolTip("New Candidates", "Click here to show the number of new Candidates entered in the specified period." & _
                "", Nothing, False)
        '
        'Button6
        '
        Me.Button6.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 5, 0)
        Me.Button6.Text = "CVs Sent"
        Me.Button6.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button6.ToolTip = New Divelements.SandRibbon.SuperToolTip("CVs Sent", "Click here to show the number of CVs sent in the specified period.", Nothing, False)
        '
        'Button7
        '
        Me.Button7.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 5, 0)
        Me.Button7.Text = "Interviews"
        Me.Button7.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button7.ToolTip = New Divelements.SandRibbon.SuperToolTip("Interviews Arranged", "Click here to show the number of Interviews arranged in the specified period.", Nothing, False)
        '
        'Button11
        '
        Me.Button11.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button11.Image = CType(resources.GetObject("Button11.Image"), System.Drawing.Image)
        Me.Button11.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 5, 0)
        Me.Button11.Text = "Vacancies"
        Me.Button11.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button11.ToolTip = New Divelements.SandRibbon.SuperToolTip("Vacancies Entered", "Click here to show the number of new Vacancies entered in the specified period.", Nothing, False)
        '
        'Button18
        '
        Me.Button18.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button18.Image = Global.RSReports.My.Resources.Resources.documents_24
        Me.Button18.Margin = New Divelements.SandRibbon.WidgetEdges(0, 3, 5, 0)
        Me.Button18.Text = "Logs"
        Me.Button18.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'RibbonChunk5
        '
        Me.RibbonChunk5.Importance = 2
        Me.RibbonChunk5.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.ComboBox2})
        Me.RibbonChunk5.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk5.Text = "Logs Analysis"
        '
        'ComboBox2
        '
        Me.ComboBox2.Editable = True
        Me.ComboBox2.Guid = New System.Guid("11eccb27-ad5b-4518-bb78-fbdeba2a1266")
        Me.ComboBox2.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 10, 0)
        '
        'RibbonChunk8
        '
        Me.RibbonChunk8.Importance = 1
        Me.RibbonChunk8.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.ButtonGroup4})
        Me.RibbonChunk8.Text = "Select Chart"
        '
        'ButtonGroup4
        '
        Me.ButtonGroup4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button15, Me.Button16})
        '
        'Button15
        '
        Me.Button15.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button15.Image = CType(resources.GetObject("Button15.Image"), System.Drawing.Image)
        Me.Button15.Text = "Lower"
        Me.Button15.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button15.ToolTip = New Divelements.SandRibbon.SuperToolTip("Select Lower Chart", "Select the lower chart area. Or click on the Chart to select it.", Nothing, False)
        '
        'Button16
        '
        Me.Button16.AutoToggle = Divelements.SandRibbon.AutoToggleType.Radio
        Me.Button16.Checked = True
        Me.Button16.Image = CType(resources.GetObject("Button16.Image"), System.Drawing.Image)
        Me.Button16.Text = "Upper"
        Me.Button16.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button16.ToolTip = New Divelements.SandRibbon.SuperToolTip("Upper Chart", "Click here to show charts in the upper chart area. Or click on the Chart to Selec" & _
                "t it.", Nothing, False)
        '
        'RibbonTab2
        '
        Me.RibbonTab2.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk6, Me.RibbonChunk7})
        Me.RibbonTab2.Location = New System.Drawing.Point(1, 50)
        Me.RibbonTab2.Manager = Me.RibbonManager1
        Me.RibbonTab2.Name = "RibbonTab2"
        Me.RibbonTab2.Size = New System.Drawing.Size(1040, 90)
        Me.RibbonTab2.TabIndex = 1
        Me.RibbonTab2.Text = "Chart Layout"
        '
        'RibbonChunk6
        '
        Me.RibbonChunk6.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout5, StripLayout6})
        Me.RibbonChunk6.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk6.Text = "Chart Properties"
        '
        'RibbonChunk7
        '
        Me.RibbonChunk7.Image = CType(resources.GetObject("RibbonChunk7.Image"), System.Drawing.Image)
        Me.RibbonChunk7.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button10})
        Me.RibbonChunk7.Text = "Print"
        Me.RibbonChunk7.Visible = False
        '
        'Button10
        '
        Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
        Me.Button10.Margin = New Divelements.SandRibbon.WidgetEdges(15, 0, 15, 0)
        '
        'QuickAccessToolBar1
        '
        Me.QuickAccessToolBar1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button2, Me.Button12, Me.Label2})
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ToolTip = New Divelements.SandRibbon.SuperToolTip("Recruit Studio Reports Version 3")
        '
        'Button12
        '
        Me.Button12.Image = CType(resources.GetObject("Button12.Image"), System.Drawing.Image)
        Me.Button12.ToolTip = New Divelements.SandRibbon.SuperToolTip("Clear Chart", "Click here to clear the selected Chart.", Nothing, False)
        '
        'ReportForm1
        '
        Me.ApplicationText = "Recruit Studio Reports"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1048, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabbedGroups1)
        Me.Controls.Add(Me.Ribbon1)
        Me.MinimizeBox = False
        Me.Name = "ReportForm1"
        Me.ShowInTaskbar = False
        CType(Me.TabbedGroups1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ribbon1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab1 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents QuickAccessToolBar1 As Divelements.SandRibbon.QuickAccessToolBar
    Friend WithEvents TabbedGroups1 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents ApplicationMenu1 As Divelements.SandRibbon.ApplicationMenu
    Friend WithEvents MainMenuItem1 As Divelements.SandRibbon.MainMenuItem
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button3 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents ButtonGroup1 As Divelements.SandRibbon.ButtonGroup
    Friend WithEvents Button4 As Divelements.SandRibbon.Button
    Friend WithEvents Button5 As Divelements.SandRibbon.Button
    Friend WithEvents Button6 As Divelements.SandRibbon.Button
    Friend WithEvents Button7 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk5 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents ComboBox2 As Divelements.SandRibbon.ComboBox
    Friend WithEvents RibbonTab2 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk6 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Label1 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox3 As Divelements.SandRibbon.ComboBox
    Friend WithEvents ButtonGroup2 As Divelements.SandRibbon.ButtonGroup
    Friend WithEvents Button8 As Divelements.SandRibbon.Button
    Friend WithEvents Button9 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk7 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button10 As Divelements.SandRibbon.Button
    Friend WithEvents Button11 As Divelements.SandRibbon.Button
    Friend WithEvents Button12 As Divelements.SandRibbon.Button
    Friend WithEvents ButtonGroup3 As Divelements.SandRibbon.ButtonGroup
    Friend WithEvents Button13 As Divelements.SandRibbon.Button
    Friend WithEvents Button14 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk8 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents ButtonGroup4 As Divelements.SandRibbon.ButtonGroup
    Friend WithEvents Button15 As Divelements.SandRibbon.Button
    Friend WithEvents Button16 As Divelements.SandRibbon.Button
    Friend WithEvents Label2 As Divelements.SandRibbon.Label
    Friend WithEvents WindowsComboBox1 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button17 As Divelements.SandRibbon.Button
    Friend WithEvents Button18 As Divelements.SandRibbon.Button

End Class
