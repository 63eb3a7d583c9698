<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Dim StripLayout5 As Divelements.SandRibbon.StripLayout = New Divelements.SandRibbon.StripLayout()
        Dim StripLayout6 As Divelements.SandRibbon.StripLayout = New Divelements.SandRibbon.StripLayout()
        Dim StripLayout7 As Divelements.SandRibbon.StripLayout = New Divelements.SandRibbon.StripLayout()
        Dim StripLayout8 As Divelements.SandRibbon.StripLayout = New Divelements.SandRibbon.StripLayout()
        Dim RibbonRenderer1 As Divelements.SandRibbon.Rendering.RibbonRenderer = New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New Divelements.SandRibbon.Label()
        Me.ComboBox1 = New Divelements.SandRibbon.ComboBox()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.Label2 = New Divelements.SandRibbon.Label()
        Me.ComboBox2 = New Divelements.SandRibbon.ComboBox()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.Label3 = New Divelements.SandRibbon.Label()
        Me.ComboBox3 = New Divelements.SandRibbon.ComboBox()
        Me.Button3 = New Divelements.SandRibbon.Button()
        Me.Label4 = New Divelements.SandRibbon.Label()
        Me.ComboBox4 = New Divelements.SandRibbon.ComboBox()
        Me.Button4 = New Divelements.SandRibbon.Button()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.ApplicationMenu1 = New Divelements.SandRibbon.ApplicationMenu()
        Me.MainMenuItem1 = New Divelements.SandRibbon.MainMenuItem()
        Me.RibbonTab4 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.WindowsComboBox2 = New Divelements.SandRibbon.WindowsComboBox()
        Me.RibbonChunk5 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button7 = New Divelements.SandRibbon.Button()
        Me.Button8 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk6 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button5 = New Divelements.SandRibbon.Button()
        Me.QuickAccessToolBar1 = New Divelements.SandRibbon.QuickAccessToolBar()
        Me.Label6 = New Divelements.SandRibbon.Label()
        Me.RibbonChunk4 = New Divelements.SandRibbon.RibbonChunk()
        Me.WindowsComboBox1 = New Divelements.SandRibbon.WindowsComboBox()
        Me.CheckBox1 = New Divelements.SandRibbon.CheckBox()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.RibbonChunk7 = New Divelements.SandRibbon.RibbonChunk()
        Me.WindowsComboBox3 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button6 = New Divelements.SandRibbon.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ribbon1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        StripLayout5.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label1, Me.ComboBox1, Me.Button1})
        Label1.Text = "Start Date"
        StripLayout6.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label2, Me.ComboBox2, Me.Button2})
        Label2.Text = "  End Date"
        StripLayout7.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label3, Me.ComboBox3, Me.Button3})
        Label3.Text = "Start Date"
        ComboBox3.Editable = True
        ComboBox3.Guid = New System.Guid("2eb663d3-89d9-4a34-90bb-d5021adac499")
        Button3.Image = My.Resources.Resources.Calendar_scheduleHS
        StripLayout8.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label4, Me.ComboBox4, Me.Button4})
        Label4.Text = "  End Date"
        ComboBox4.Editable = True
        ComboBox4.Guid = New System.Guid("cfdfe9d0-f49f-45d9-900e-849455b5deb1")
        Button4.Image = My.Resources.Resources.Calendar_scheduleHS
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Silver
        Me.RibbonManager1.Renderer = RibbonRenderer1
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout5, StripLayout6})
        Me.RibbonChunk2.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk2.Padding = New Divelements.SandRibbon.WidgetEdges(10, 4, 6, 4)
        Me.RibbonChunk2.Text = "Select Report Period"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 146)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1099, 217)
        Me.Panel1.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1099, 217)
        Me.DataGridView1.TabIndex = 0
        '
        'Ribbon1
        '
        Me.Ribbon1.ApplicationMenu = Me.ApplicationMenu1
        Me.Ribbon1.ApplicationToolTip = New Divelements.SandRibbon.SuperToolTip("File", "Click here to see everything you can do with your document.", Nothing, True)
        Me.Ribbon1.Controls.Add(Me.RibbonTab4)
        Me.Ribbon1.HelpVisible = False
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(1099, 146)
        Me.Ribbon1.TabIndex = 1
        Me.Ribbon1.ToolBar = Me.QuickAccessToolBar1
        '
        'ApplicationMenu1
        '
        Me.ApplicationMenu1.ExitButtonImage = CType(resources.GetObject("ApplicationMenu1.ExitButtonImage"), System.Drawing.Image)
        Me.ApplicationMenu1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationMenu1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.MainMenuItem1})
        Me.ApplicationMenu1.OptionsButtonImage = CType(resources.GetObject("ApplicationMenu1.OptionsButtonImage"), System.Drawing.Image)
        '
        'MainMenuItem1
        '
        Me.MainMenuItem1.Text = "MainMenuItem1"
        '
        'RibbonTab4
        '
        Me.RibbonTab4.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk7, Me.RibbonChunk3, Me.RibbonChunk1, Me.RibbonChunk6, Me.RibbonChunk5})
        Me.RibbonTab4.Location = New System.Drawing.Point(1, 53)
        Me.RibbonTab4.Manager = Me.RibbonManager1
        Me.RibbonTab4.Name = "RibbonTab4"
        Me.RibbonTab4.Size = New System.Drawing.Size(1097, 90)
        Me.RibbonTab4.TabIndex = 3
        Me.RibbonTab4.Text = "Daily Summary"
        '
        'RibbonChunk3
        '
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout7, StripLayout8})
        Me.RibbonChunk3.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk3.Padding = New Divelements.SandRibbon.WidgetEdges(10, 4, 6, 4)
        Me.RibbonChunk3.Text = "Report Period"
        '
        'RibbonChunk1
        '
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox2})
        Me.RibbonChunk1.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk1.Text = "Select Company"
        '
        'WindowsComboBox2
        '
        Me.WindowsComboBox2.ControlWidth = 150
        Me.WindowsComboBox2.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 10, 0)
        Me.WindowsComboBox2.Text = "Company"
        '
        'RibbonChunk5
        '
        Me.RibbonChunk5.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button7, Me.Button8})
        Me.RibbonChunk5.Text = "Copy Results"
        '
        'Button7
        '
        Me.Button7.Image = My.Resources.Resources.outline_group_32x32
        Me.Button7.Text = "Select All"
        Me.Button7.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Button8
        '
        Me.Button8.Image = My.Resources.Resources.table_add_32x32
        Me.Button8.Text = "To Clipboard"
        Me.Button8.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        Me.Button8.ToolTip = New Divelements.SandRibbon.SuperToolTip("Copy to Clipboard", "Copy the selected data rows to the Clipboard. You can then paste into Excel.", Nothing, False)
        '
        'RibbonChunk6
        '
        Me.RibbonChunk6.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button5})
        Me.RibbonChunk6.Text = "Show"
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.property_sheet_32x32
        Me.Button5.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 10, 0)
        Me.Button5.Text = "Run Report"
        Me.Button5.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'QuickAccessToolBar1
        '
        Me.QuickAccessToolBar1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label6})
        '
        'RibbonChunk4
        '
        Me.RibbonChunk4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox1, Me.CheckBox1})
        Me.RibbonChunk4.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk4.Text = "Select Team"
        '
        'WindowsComboBox1
        '
        Me.WindowsComboBox1.ControlWidth = 180
        Me.WindowsComboBox1.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 5, 0)
        Me.WindowsComboBox1.Text = "Team"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        Me.CheckBox1.Text = "All Consultants"
        Me.CheckBox1.Visible = False
        '
        'RibbonChunk7
        '
        Me.RibbonChunk7.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox3, Me.Button6})
        Me.RibbonChunk7.Text = "By Week Ending"
        '
        'WindowsComboBox3
        '
        Me.WindowsComboBox3.ControlWidth = 121
        Me.WindowsComboBox3.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 0, 0)
        Me.WindowsComboBox3.Text = "Week Ending"
        '
        'Button6
        '
        Me.Button6.Image = My.Resources.Resources.Calendar_scheduleHS
        Me.Button6.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1099, 363)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Name = "Form1"
        Me.Text = "TempStaff2 Reports"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ribbon1.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab4 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Label3 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox3 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button3 As Divelements.SandRibbon.Button
    Friend WithEvents Label4 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox4 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button4 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Label1 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox1 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents Label2 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox2 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk5 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button7 As Divelements.SandRibbon.Button
    Friend WithEvents Button8 As Divelements.SandRibbon.Button
    Friend WithEvents ApplicationMenu1 As Divelements.SandRibbon.ApplicationMenu
    Friend WithEvents MainMenuItem1 As Divelements.SandRibbon.MainMenuItem
    Friend WithEvents QuickAccessToolBar1 As Divelements.SandRibbon.QuickAccessToolBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As Divelements.SandRibbon.Label
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents WindowsComboBox1 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents CheckBox1 As Divelements.SandRibbon.CheckBox
    Friend WithEvents WindowsComboBox2 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents RibbonChunk6 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button5 As Divelements.SandRibbon.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents RibbonChunk7 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents WindowsComboBox3 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button6 As Divelements.SandRibbon.Button

End Class
