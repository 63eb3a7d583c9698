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
        Dim StripLayout1 As Divelements.SandRibbon.StripLayout
        Dim StripLayout2 As Divelements.SandRibbon.StripLayout
        Dim RibbonRenderer1 As Divelements.SandRibbon.Rendering.RibbonRenderer = New Divelements.SandRibbon.Rendering.RibbonRenderer()
        Me.Label1 = New Divelements.SandRibbon.Label()
        Me.ComboBox1 = New Divelements.SandRibbon.ComboBox()
        Me.Button5 = New Divelements.SandRibbon.Button()
        Me.Label2 = New Divelements.SandRibbon.Label()
        Me.ComboBox2 = New Divelements.SandRibbon.ComboBox()
        Me.Button6 = New Divelements.SandRibbon.Button()
        Me.RibbonManager1 = New Divelements.SandRibbon.RibbonManager(Me.components)
        Me.Ribbon1 = New Divelements.SandRibbon.Ribbon()
        Me.RibbonTab1 = New Divelements.SandRibbon.RibbonTab()
        Me.RibbonChunk3 = New Divelements.SandRibbon.RibbonChunk()
        Me.RibbonChunk1 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button1 = New Divelements.SandRibbon.Button()
        Me.Button7 = New Divelements.SandRibbon.Button()
        Me.Button4 = New Divelements.SandRibbon.Button()
        Me.Button8 = New Divelements.SandRibbon.Button()
        Me.RibbonChunk2 = New Divelements.SandRibbon.RibbonChunk()
        Me.Button2 = New Divelements.SandRibbon.Button()
        Me.Button3 = New Divelements.SandRibbon.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        StripLayout1 = New Divelements.SandRibbon.StripLayout()
        StripLayout2 = New Divelements.SandRibbon.StripLayout()
        Me.Ribbon1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StripLayout1
        '
        StripLayout1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label1, Me.ComboBox1, Me.Button5})
        '
        'Label1
        '
        Me.Label1.Text = "Start Date"
        '
        'ComboBox1
        '
        Me.ComboBox1.Editable = True
        Me.ComboBox1.Guid = New System.Guid("d91c5ba5-c1da-458a-95aa-f8678127f5e5")
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.Calendar_scheduleHS
        '
        'StripLayout2
        '
        StripLayout2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Label2, Me.ComboBox2, Me.Button6})
        '
        'Label2
        '
        Me.Label2.Text = "End Date"
        '
        'ComboBox2
        '
        Me.ComboBox2.Editable = True
        Me.ComboBox2.Guid = New System.Guid("a974d54e-1f3e-4d2f-b505-675f5bd01dd7")
        '
        'Button6
        '
        Me.Button6.Image = My.Resources.Resources.Calendar_scheduleHS
        '
        'RibbonManager1
        '
        Me.RibbonManager1.OwnerForm = Me
        RibbonRenderer1.ColorScheme = Divelements.SandRibbon.Rendering.Office2007ColorScheme.Blue
        Me.RibbonManager1.Renderer = RibbonRenderer1
        '
        'Ribbon1
        '
        Me.Ribbon1.ApplicationToolTip = New Divelements.SandRibbon.SuperToolTip("File", "Click here to see everything you can do with your document.", Nothing, True)
        Me.Ribbon1.Controls.Add(Me.RibbonTab1)
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Manager = Me.RibbonManager1
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(800, 146)
        Me.Ribbon1.TabIndex = 1
        Me.Ribbon1.ToolBar = Nothing
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Chunks.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.RibbonChunk3, Me.RibbonChunk1, Me.RibbonChunk2})
        Me.RibbonTab1.Location = New System.Drawing.Point(1, 53)
        Me.RibbonTab1.Manager = Me.RibbonManager1
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Size = New System.Drawing.Size(798, 90)
        Me.RibbonTab1.TabIndex = 0
        Me.RibbonTab1.Text = "Sales Support Manager "
        '
        'RibbonChunk3
        '
        Me.RibbonChunk3.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {StripLayout1, StripLayout2})
        Me.RibbonChunk3.LayoutDirection = Divelements.SandRibbon.LayoutDirection.Vertical
        Me.RibbonChunk3.Text = "Select Report Period"
        '
        'RibbonChunk1
        '
        Me.RibbonChunk1.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button1, Me.Button7, Me.Button4, Me.Button8})
        Me.RibbonChunk1.Text = "Reports"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.gantt_chart_32x32
        Me.Button1.Margin = New Divelements.SandRibbon.WidgetEdges(10, 0, 10, 0)
        Me.Button1.Text = "Recruitment Campaign"
        Me.Button1.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Button7
        '
        Me.Button7.Image = My.Resources.Resources.user1_properties_32x32
        Me.Button7.Text = "DALDARA Comms"
        Me.Button7.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.task_assignments_32x32
        Me.Button4.Margin = New Divelements.SandRibbon.WidgetEdges(0, 0, 10, 0)
        Me.Button4.Text = "DALDARA Bookings"
        Me.Button4.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Button8
        '
        Me.Button8.Image = My.Resources.Resources.reports_32x32
        Me.Button8.Text = "Target List"
        Me.Button8.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'RibbonChunk2
        '
        Me.RibbonChunk2.Items.AddRange(New Divelements.SandRibbon.WidgetBase() {Me.Button2, Me.Button3})
        Me.RibbonChunk2.Text = "Copy to Clipboard"
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.property_sheet_32x32
        Me.Button2.Text = "Select All"
        Me.Button2.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.paste_32x32
        Me.Button3.Text = "To Clipboard"
        Me.Button3.TextContentRelation = Divelements.SandRibbon.TextContentRelation.ImageAboveText
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 146)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 304)
        Me.Panel1.TabIndex = 2
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.Ribbon1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonManager1 As Divelements.SandRibbon.RibbonManager
    Friend WithEvents Ribbon1 As Divelements.SandRibbon.Ribbon
    Friend WithEvents RibbonTab1 As Divelements.SandRibbon.RibbonTab
    Friend WithEvents RibbonChunk1 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button1 As Divelements.SandRibbon.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RibbonChunk2 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Button2 As Divelements.SandRibbon.Button
    Friend WithEvents Button3 As Divelements.SandRibbon.Button
    Friend WithEvents Button4 As Divelements.SandRibbon.Button
    Friend WithEvents RibbonChunk4 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents RibbonChunk3 As Divelements.SandRibbon.RibbonChunk
    Friend WithEvents Label1 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox1 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button5 As Divelements.SandRibbon.Button
    Friend WithEvents Label2 As Divelements.SandRibbon.Label
    Friend WithEvents ComboBox2 As Divelements.SandRibbon.ComboBox
    Friend WithEvents Button6 As Divelements.SandRibbon.Button
    Friend WithEvents Button7 As Divelements.SandRibbon.Button
    Friend WithEvents Button8 As Divelements.SandRibbon.Button

End Class
