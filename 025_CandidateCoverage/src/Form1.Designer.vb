<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim StatusBar1Strip As Divelements.SandRibbon.StatusBarStrip
        Dim StripLayout1 As Divelements.SandRibbon.StripLayout
        Dim StripLayout3 As Divelements.SandRibbon.StripLayout
        Dim RibbonRenderer1 As New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Me.WindowsComboBox1 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.WindowsComboBox2 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.StatusBar1 = New Divelements.SandRibbon.StatusBar()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.RibbonTab1 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.WindowsComboBox3 = New Divelements.SandRibbon.WindowsComboBox()
        Me.RibbonChunk4 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button4 = New Divelements.SandRibbon.Button()
        Me.WindowsComboBox4 = New Divelements.SandRibbon.WindowsComboBox()
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button3 = New Divelements.SandRibbon.Button()
        Me.QuickAccessToolBar1 = New Divelements.SandRibbon.QuickAccessToolBar()
        Me.Button5 = New Divelements.SandRibbon.Button()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        StatusBar1Strip = New Divelements.SandRibbon.StatusBarStrip()
        StripLayout1 = New Divelements.SandRibbon.StripLayout()
        StripLayout3 = New Divelements.SandRibbon.StripLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ribbon1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StripLayout1
        '
        StripLayout1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox1, Me.Button1})
        '
        'WindowsComboBox1
        '
        Me.WindowsComboBox1.ControlWidth = 121
        Me.WindowsComboBox1.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 0, 0)
        Me.WindowsComboBox1.Text = "Start Date"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Calendar_scheduleHS
        Me.Button1.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        '
        'StripLayout3
        '
        StripLayout3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox2, Me.Button2})
        '
        'WindowsComboBox2
        '
        Me.WindowsComboBox2.ControlWidth = 121
        Me.WindowsComboBox2.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 0, 0)
        Me.WindowsComboBox2.Text = "End Date"
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.Calendar_scheduleHS
        Me.Button2.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        '
        'RibbonManager1
        '
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Me.RibbonManager1.Renderer = RibbonRenderer1
        '
        'StatusBar1
        '
        Me.StatusBar1.ExtendedStrip = Nothing
        Me.StatusBar1.Location = New System.Drawing.Point(3, 427)
        Me.StatusBar1.MainStrip = StatusBar1Strip
        Me.StatusBar1.Manager = Me.RibbonManager1
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(794, 22)
        Me.StatusBar1.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 149)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(794, 278)
        Me.DataGridView1.TabIndex = 2
        '
        'Ribbon1
        '
        Me.Ribbon1.ApplicationImage = My.Resources.Resources.Candidate30_transp1
        Me.Ribbon1.ApplicationToolTip = New Divelements.SandRibbon.SuperToolTip("File", "Click here to see everything you can do with your document.", Nothing, True)
        Me.Ribbon1.Controls.Add(Me.RibbonTab1)
        Me.Ribbon1.Location = New System.Drawing.Point(3, 3)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(794, 146)
        Me.Ribbon1.TabIndex = 0
        Me.Ribbon1.ToolBar = Me.QuickAccessToolBar1
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk1, Me.RibbonChunk4, Me.RibbonChunk2, Me.RibbonChunk3})
        Me.RibbonTab1.Location = New System.Drawing.Point(1, 53)
        Me.RibbonTab1.Manager = Me.RibbonManager1
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Size = New System.Drawing.Size(792, 90)
        Me.RibbonTab1.TabIndex = 0
        Me.RibbonTab1.Text = "Version 2.0"
        '
        'RibbonChunk1
        '
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox3})
        Me.RibbonChunk1.Text = "Teams"
        '
        'WindowsComboBox3
        '
        Me.WindowsComboBox3.ControlWidth = 121
        Me.WindowsComboBox3.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 10, 0)
        Me.WindowsComboBox3.Text = "Select Team"
        '
        'RibbonChunk4
        '
        Me.RibbonChunk4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button4, Me.WindowsComboBox4})
        Me.RibbonChunk4.Text = "Consultant"
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.users1_32x32
        Me.Button4.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 0, 0)
        Me.Button4.Text = "Select Consultant"
        Me.Button4.TextContentRelation = Divelements.SandRibbon.TextContentRelation.TextBelowImage
        '
        'WindowsComboBox4
        '
        Me.WindowsComboBox4.ControlWidth = 121
        Me.WindowsComboBox4.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        '
        'RibbonChunk2
        '
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout1, StripLayout3})
        Me.RibbonChunk2.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk2.Text = "Report Period"
        '
        'RibbonChunk3
        '
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button3})
        Me.RibbonChunk3.Text = "Show"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.view_select_area_32x32
        Me.Button3.Text = "Show Report"
        Me.Button3.TextContentRelation = Divelements.SandRibbon.TextContentRelation.TextBelowImage
        '
        'QuickAccessToolBar1
        '
        Me.QuickAccessToolBar1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button5})
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.delete_16
        Me.Button5.ToolTip = New Divelements.SandRibbon.SuperToolTip("Remove Filters", "Click here to remove the Team and Consultant filters.", Nothing, False)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ribbon1.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab1 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents WindowsComboBox3 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents WindowsComboBox1 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents WindowsComboBox2 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents QuickAccessToolBar1 As Divelements.SandRibbon.QuickAccessToolBar
    Friend WithEvents StatusBar1 As Divelements.SandRibbon.StatusBar
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button3 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button4 As Divelements.SandRibbon.Button
    Friend WithEvents Button5 As Divelements.SandRibbon.Button
    Friend WithEvents WindowsComboBox4 As Divelements.SandRibbon.WindowsComboBox
End Class
