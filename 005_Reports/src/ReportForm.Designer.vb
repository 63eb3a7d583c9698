<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm
    Inherits Divelements.SandRibbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim RibbonStripLayout1 As Divelements.SandRibbon.StripLayout
        Dim RibbonStripLayout2 As Divelements.SandRibbon.StripLayout
        Dim RibbonStripLayout3 As Divelements.SandRibbon.StripLayout
        Dim RibbonStripLayout4 As Divelements.SandRibbon.StripLayout
        Dim RibbonRenderer1 As Divelements.SandRibbon.Rendering.RibbonRenderer = New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Me.Button6 = New Divelements.SandRibbon.Button()
        Me.CheckBox3 = New Divelements.SandRibbon.CheckBox()
        Me.CheckBox4 = New Divelements.SandRibbon.CheckBox()
        Me.Label1 = New Divelements.SandRibbon.Label()
        Me.ComboBox4 = New Divelements.SandRibbon.ComboBox()
        Me.ButtonGroup1 = New Divelements.SandRibbon.ButtonGroup()
        Me.Button4 = New Divelements.SandRibbon.Button()
        Me.Button5 = New Divelements.SandRibbon.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.RibbonTab1 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.CheckBox1 = New Divelements.SandRibbon.CheckBox()
        Me.ComboBox1 = New Divelements.SandRibbon.ComboBox()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.CheckBox2 = New Divelements.SandRibbon.CheckBox()
        Me.ComboBox2 = New Divelements.SandRibbon.ComboBox()
        Me.RibbonChunk4 = New Divelements.SandRibbon.RibbonChunk()
        Me.CheckBox5 = New Divelements.SandRibbon.CheckBox()
        Me.RibbonChunk5 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk6 = New Divelements.SandRibbon.RibbonChunk()
        Me.QuickAccessToolBar1 = New Divelements.SandRibbon.QuickAccessToolBar()
        Me.Button3 = New Divelements.SandRibbon.Button()
        Me.Button7 = New Divelements.SandRibbon.Button()
        RibbonStripLayout1 = New Divelements.SandRibbon.StripLayout()
        RibbonStripLayout2 = New Divelements.SandRibbon.StripLayout()
        RibbonStripLayout3 = New Divelements.SandRibbon.StripLayout()
        RibbonStripLayout4 = New Divelements.SandRibbon.StripLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ribbon1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonStripLayout1
        '
        RibbonStripLayout1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button6})
        '
        'Button6
        '
        Me.Button6.Image = My.Resources.Resources.calendar
        Me.Button6.ToolTip = New Divelements.SandRibbon.SuperToolTip("Show Calendar", "Click any day within the required week (Mon - Sun), or any day within the re" & _
                "quired Month.", Nothing, False)
        '
        'RibbonStripLayout2
        '
        RibbonStripLayout2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.CheckBox3, Me.CheckBox4})
        RibbonStripLayout2.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        '
        'CheckBox3
        '
        Me.CheckBox3.Text = "Weekly View"
        Me.CheckBox3.ToolTip = New Divelements.SandRibbon.SuperToolTip("Weekly View", "Shows data for a week starting Monday and ending Sunday. Select any day from th" & _
                "e calendar within the required week.", Nothing, False)
        '
        'CheckBox4
        '
        Me.CheckBox4.Text = "Monthly View"
        Me.CheckBox4.ToolTip = New Divelements.SandRibbon.SuperToolTip("Monthly View", "Shows data for a Month selected by the calendar.", Nothing, False)
        '
        'RibbonStripLayout3
        '
        RibbonStripLayout3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label1, Me.ComboBox4})
        '
        'Label1
        '
        Me.Label1.Text = "Bars in Chart"
        '
        'ComboBox4
        '
        Me.ComboBox4.DisplaySize = New System.Drawing.Size(30, 20)
        Me.ComboBox4.DropDownSize = New System.Drawing.Size(30, 200)
        Me.ComboBox4.Editable = True
        Me.ComboBox4.Guid = New System.Guid("26652d3b-525b-4182-8cad-5d3b441b236e")
        Me.ComboBox4.ToolTip = New Divelements.SandRibbon.SuperToolTip("Chart bars per Chart", "Select the number of bars to show on the chart display. Use the arrow buttons t" & _
                "o scroll back and forward.", Nothing, False)
        '
        'RibbonStripLayout4
        '
        RibbonStripLayout4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.ButtonGroup1})
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button4, Me.Button5})
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.arrow_back_161
        Me.Button4.ToolTip = New Divelements.SandRibbon.SuperToolTip("Back", "Scroll back the chart.", Nothing, False)
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.arrow_forward_16
        Me.Button5.ToolTip = New Divelements.SandRibbon.SuperToolTip("Forward", "Scroll forward the chart.", Nothing, False)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Location = New System.Drawing.Point(12, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(957, 189)
        Me.DataGridView1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 149)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MonthCalendar1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(981, 507)
        Me.SplitContainer1.SplitterDistance = 305
        Me.SplitContainer1.TabIndex = 2
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MonthCalendar1.BackColor = System.Drawing.Color.DimGray
        Me.MonthCalendar1.ForeColor = System.Drawing.Color.LawnGreen
        Me.MonthCalendar1.Location = New System.Drawing.Point(763, 40)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 1
        Me.MonthCalendar1.TitleBackColor = System.Drawing.Color.DimGray
        Me.MonthCalendar1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.DimGray
        Me.PictureBox1.Location = New System.Drawing.Point(12, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(957, 296)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'RibbonManager1
        '
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Me.RibbonManager1.Renderer = RibbonRenderer1
        '
        'Ribbon1
        '
        Me.Ribbon1.ApplicationImage = My.Resources.Resources.applications_32
        Me.Ribbon1.ApplicationToolTip = New Divelements.SandRibbon.SuperToolTip("File", "Click here to see everything you can do with your document.", Nothing, True)
        Me.Ribbon1.Controls.Add(Me.RibbonTab1)
        Me.Ribbon1.Location = New System.Drawing.Point(3, 3)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(981, 146)
        Me.Ribbon1.TabIndex = 3
        Me.Ribbon1.ToolBar = Me.QuickAccessToolBar1
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk1, Me.RibbonChunk2, Me.RibbonChunk3, Me.RibbonChunk4, Me.RibbonChunk5, Me.RibbonChunk6})
        Me.RibbonTab1.Location = New System.Drawing.Point(1, 53)
        Me.RibbonTab1.Manager = Me.RibbonManager1
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Size = New System.Drawing.Size(979, 90)
        Me.RibbonTab1.TabIndex = 0
        Me.RibbonTab1.Text = "Logs Analysis V3.2"
        '
        'RibbonChunk1
        '
        Me.RibbonChunk1.Importance = 3
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button1})
        Me.RibbonChunk1.Text = "Show Chart"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Icon1
        Me.Button1.Text = "Click to Show Chart"
        Me.Button1.TextContentRelation = Divelements.SandRibbon.TextContentRelation.TextUnderImage
        '
        'RibbonChunk2
        '
        Me.RibbonChunk2.Importance = 1
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.CheckBox1, Me.ComboBox1})
        Me.RibbonChunk2.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk2.Text = "Select Consultants"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.Text = "All Consultants"
        '
        'ComboBox1
        '
        Me.ComboBox1.Editable = True
        Me.ComboBox1.Guid = New System.Guid("be499219-d0fb-4219-a42c-356704e754b5")
        '
        'RibbonChunk3
        '
        Me.RibbonChunk3.Importance = 1
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.CheckBox2, Me.ComboBox2})
        Me.RibbonChunk3.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk3.Text = "Select Log Types"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.Text = "All Log Types"
        '
        'ComboBox2
        '
        Me.ComboBox2.Editable = True
        Me.ComboBox2.Guid = New System.Guid("7a360673-3b88-40dd-abd8-7aae9435b6f2")
        Me.ComboBox2.ToolTip = New Divelements.SandRibbon.SuperToolTip("Log Types", "Select a Log type or click on the All Log Types tick box." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10), Nothing, False)
        '
        'RibbonChunk4
        '
        Me.RibbonChunk4.Importance = 4
        Me.RibbonChunk4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {RibbonStripLayout1, RibbonStripLayout2, Me.CheckBox5})
        Me.RibbonChunk4.Text = "Time Period"
        '
        'CheckBox5
        '
        Me.CheckBox5.Checked = True
        Me.CheckBox5.Text = "Day View"
        '
        'RibbonChunk5
        '
        Me.RibbonChunk5.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button2})
        Me.RibbonChunk5.Text = "Print"
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.print_24
        Me.Button2.Margin = New Divelements.SandRibbon.WidgetEdges(15, 0, 15, 0)
        '
        'RibbonChunk6
        '
        Me.RibbonChunk6.Importance = 2
        Me.RibbonChunk6.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {RibbonStripLayout3, RibbonStripLayout4})
        Me.RibbonChunk6.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk6.Text = "Chart"
        '
        'QuickAccessToolBar1
        '
        Me.QuickAccessToolBar1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button3, Me.Button7})
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.graphhs
        Me.Button3.ToolTip = New Divelements.SandRibbon.SuperToolTip("Re-Show Chart", "Click here to refresh the chart area.", Nothing, False)
        '
        'Button7
        '
        Me.Button7.Image = My.Resources.Resources.pageNumberHS
        Me.Button7.ToolTip = New Divelements.SandRibbon.SuperToolTip("RS Reports", "RS Reports Version 3.1", Nothing, False)
        '
        'ReportForm
        '
        Me.ApplicationText = ""
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 659)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Name = "ReportForm"
        Me.Text = "Recruit Studio Reports"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ribbon1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab1 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents CheckBox1 As Divelements.SandRibbon.CheckBox
    Friend WithEvents ComboBox1 As Divelements.SandRibbon.ComboBox
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents CheckBox2 As Divelements.SandRibbon.CheckBox
    Friend WithEvents ComboBox2 As Divelements.SandRibbon.ComboBox
    Friend WithEvents QuickAccessToolBar1 As Divelements.SandRibbon.QuickAccessToolBar
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents CheckBox3 As Divelements.SandRibbon.CheckBox
    Friend WithEvents CheckBox4 As Divelements.SandRibbon.CheckBox
    Friend WithEvents RibbonChunk5 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents Button3 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk6 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Label1 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox4 As Divelements.SandRibbon.ComboBox
    Friend WithEvents ButtonGroup1 As Divelements.SandRibbon.ButtonGroup
    Friend WithEvents Button4 As Divelements.SandRibbon.Button
    Friend WithEvents Button5 As Divelements.SandRibbon.Button
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Button6 As Divelements.SandRibbon.Button
    Friend WithEvents Button7 As Divelements.SandRibbon.Button
    Friend WithEvents CheckBox5 As Divelements.SandRibbon.CheckBox
End Class
