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

    'NOTE: The designer body was missing: it creates and lays out the declared controls as Form1.vb uses them.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim StatusBar1Strip As New Divelements.SandRibbon.StatusBarStrip()
        Dim StripLayout1 As New Divelements.SandRibbon.StripLayout()
        Dim StripLayout2 As New Divelements.SandRibbon.StripLayout()
        Dim RibbonRenderer1 As New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.RibbonTab1 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk4 = New Divelements.SandRibbon.RibbonChunk()
        Me.QuickAccessToolBar1 = New Divelements.SandRibbon.QuickAccessToolBar()
        Me.StatusBar1 = New Divelements.SandRibbon.StatusBar()
        Me.WindowsComboBox1 = New Divelements.SandRibbon.WindowsComboBox()
        Me.CheckBox1 = New Divelements.SandRibbon.CheckBox()
        Me.WindowsComboBox2 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.WindowsComboBox3 = New Divelements.SandRibbon.WindowsComboBox()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.WindowsComboBox4 = New Divelements.SandRibbon.WindowsComboBox()
        Me.CheckBox2 = New Divelements.SandRibbon.CheckBox()
        Me.CheckBox3 = New Divelements.SandRibbon.CheckBox()
        Me.CheckBox4 = New Divelements.SandRibbon.CheckBox()
        Me.Label1 = New Divelements.SandRibbon.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonManager1
        '
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Me.RibbonManager1.Renderer = RibbonRenderer1
        '
        'Consultant: one consultant, or all of them
        '
        Me.WindowsComboBox1.ControlWidth = 121
        Me.WindowsComboBox1.Text = "Consultant"
        Me.CheckBox1.Text = "All Consultants"
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox1, Me.CheckBox1})
        Me.RibbonChunk1.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk1.Text = "Consultant"
        '
        'Report Period: start and end dates, each with its calendar button
        '
        Me.WindowsComboBox2.ControlWidth = 121
        Me.WindowsComboBox2.Text = "Start Date"
        Me.Button1.Text = "..."
        Me.WindowsComboBox3.ControlWidth = 121
        Me.WindowsComboBox3.Text = "End Date"
        Me.Button2.Text = "..."
        StripLayout1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox2, Me.Button1})
        StripLayout2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox3, Me.Button2})
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout1, StripLayout2})
        Me.RibbonChunk2.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk2.Text = "Report Period"
        '
        'Tag: one sales-call tag, or all of them
        '
        Me.WindowsComboBox4.ControlWidth = 121
        Me.WindowsComboBox4.Text = "Tag"
        Me.CheckBox2.Text = "All Tags"
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.WindowsComboBox4, Me.CheckBox2})
        Me.RibbonChunk3.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk3.Text = "Tag"
        '
        'Contacts: clients (Descriptor 1) and candidates (Descriptor 2)
        '
        Me.CheckBox3.Text = "Clients"
        Me.CheckBox4.Text = "Candidates"
        Me.RibbonChunk4.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.CheckBox3, Me.CheckBox4})
        Me.RibbonChunk4.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk4.Text = "Contacts"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk1, Me.RibbonChunk2, Me.RibbonChunk3, Me.RibbonChunk4})
        Me.RibbonTab1.Manager = Me.RibbonManager1
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Sales Calls"
        '
        'Ribbon1
        '
        Me.Ribbon1.Controls.Add(Me.RibbonTab1)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(794, 146)
        Me.Ribbon1.ToolBar = Me.QuickAccessToolBar1
        '
        'StatusBar1: Label1 gives the number of calls found
        '
        StatusBar1Strip.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label1})
        Me.StatusBar1.MainStrip = StatusBar1Strip
        Me.StatusBar1.Manager = Me.RibbonManager1
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(794, 22)
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "Form1"
        Me.Text = "Sales Calls Summary"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab1 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents QuickAccessToolBar1 As Divelements.SandRibbon.QuickAccessToolBar
    Friend WithEvents StatusBar1 As Divelements.SandRibbon.StatusBar
    Friend WithEvents CheckBox1 As Divelements.SandRibbon.CheckBox
    Friend WithEvents WindowsComboBox1 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents WindowsComboBox2 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents WindowsComboBox3 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Label1 As Divelements.SandRibbon.Label
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents CheckBox2 As Divelements.SandRibbon.CheckBox
    Friend WithEvents WindowsComboBox4 As Divelements.SandRibbon.WindowsComboBox
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents CheckBox3 As Divelements.SandRibbon.CheckBox
    Friend WithEvents CheckBox4 As Divelements.SandRibbon.CheckBox

End Class
