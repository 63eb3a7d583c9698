<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlanForm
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EnterHoursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WorkedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HalfDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuarterDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OtherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SickToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HolidayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PublicHolidayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnavailableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElsewhereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableAMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailablePMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableNTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RateExpiresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripTextBox1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripSeparator4, Me.ToolStripLabel3, Me.ToolStripTextBox2, Me.ToolStripSeparator5, Me.ToolStripLabel4, Me.ToolStripTextBox3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(996, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripLabel1.Text = "Week"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStripTextBox1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.ReadOnly = True
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Red
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(81, 22)
        Me.ToolStripLabel2.Text = "New Booking:"
        Me.ToolStripLabel2.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.Help
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "To create a new Booking," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "drag in a Client or Candidate."
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.Image = My.Resources.Resources.Delete
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(107, 22)
        Me.ToolStripButton2.Text = "Delete Booking"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.candidate
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripDropDownButton1.Text = "Drag in Candidate"
        Me.ToolStripDropDownButton1.ToolTipText = "Click to cancel Booking, or create a new Booking using" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "selected Company."
        Me.ToolStripDropDownButton1.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = My.Resources.Resources.CascadeWindowsHS
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem1.Text = "Clone Selected Booking"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = My.Resources.Resources.Delete
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem2.Text = "Cancel Booking"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3})
        Me.ToolStripDropDownButton2.Image = My.Resources.Resources.client
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripDropDownButton2.Text = "Drag in Client"
        Me.ToolStripDropDownButton2.ToolTipText = "Click to cancel Booking."
        Me.ToolStripDropDownButton2.Visible = False
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = My.Resources.Resources.Delete
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItem3.Text = "Cancel Booking"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Image = My.Resources.Resources.candidate
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(46, 22)
        Me.ToolStripLabel3.Text = "Find"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.BackColor = System.Drawing.Color.AliceBlue
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(85, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Image = My.Resources.Resources.company2
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(46, 22)
        Me.ToolStripLabel4.Text = "Find"
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.BackColor = System.Drawing.Color.AliceBlue
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(85, 25)
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 25)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(996, 237)
        Me.DataGridView1.TabIndex = 2
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnterHoursToolStripMenuItem, Me.ToolStripSeparator1, Me.WorkedToolStripMenuItem, Me.OtherToolStripMenuItem, Me.ToolStripSeparator2, Me.ClearEntryToolStripMenuItem, Me.ToolStripSeparator3, Me.RateExpiresToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(185, 132)
        '
        'EnterHoursToolStripMenuItem
        '
        Me.EnterHoursToolStripMenuItem.Name = "EnterHoursToolStripMenuItem"
        Me.EnterHoursToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.EnterHoursToolStripMenuItem.Text = "Enter Hours Worked"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'WorkedToolStripMenuItem
        '
        Me.WorkedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullDayToolStripMenuItem, Me.HalfDayToolStripMenuItem, Me.QuarterDayToolStripMenuItem})
        Me.WorkedToolStripMenuItem.Name = "WorkedToolStripMenuItem"
        Me.WorkedToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.WorkedToolStripMenuItem.Text = "Day Worked"
        '
        'FullDayToolStripMenuItem
        '
        Me.FullDayToolStripMenuItem.Name = "FullDayToolStripMenuItem"
        Me.FullDayToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FullDayToolStripMenuItem.Text = "Full Day"
        '
        'HalfDayToolStripMenuItem
        '
        Me.HalfDayToolStripMenuItem.Name = "HalfDayToolStripMenuItem"
        Me.HalfDayToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.HalfDayToolStripMenuItem.Text = "Half Day"
        '
        'QuarterDayToolStripMenuItem
        '
        Me.QuarterDayToolStripMenuItem.Name = "QuarterDayToolStripMenuItem"
        Me.QuarterDayToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.QuarterDayToolStripMenuItem.Text = "Quarter Day"
        '
        'OtherToolStripMenuItem
        '
        Me.OtherToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SickToolStripMenuItem, Me.HolidayToolStripMenuItem, Me.PublicHolidayToolStripMenuItem, Me.UnavailableToolStripMenuItem, Me.AvailableToolStripMenuItem, Me.ElsewhereToolStripMenuItem, Me.AvailableAMToolStripMenuItem, Me.AvailablePMToolStripMenuItem, Me.AvailableNTToolStripMenuItem})
        Me.OtherToolStripMenuItem.Name = "OtherToolStripMenuItem"
        Me.OtherToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.OtherToolStripMenuItem.Text = "Availability"
        '
        'SickToolStripMenuItem
        '
        Me.SickToolStripMenuItem.Name = "SickToolStripMenuItem"
        Me.SickToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.SickToolStripMenuItem.Text = "Sick"
        '
        'HolidayToolStripMenuItem
        '
        Me.HolidayToolStripMenuItem.Name = "HolidayToolStripMenuItem"
        Me.HolidayToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.HolidayToolStripMenuItem.Text = "Holiday"
        '
        'PublicHolidayToolStripMenuItem
        '
        Me.PublicHolidayToolStripMenuItem.Name = "PublicHolidayToolStripMenuItem"
        Me.PublicHolidayToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.PublicHolidayToolStripMenuItem.Text = "Public Holiday"
        '
        'UnavailableToolStripMenuItem
        '
        Me.UnavailableToolStripMenuItem.Name = "UnavailableToolStripMenuItem"
        Me.UnavailableToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.UnavailableToolStripMenuItem.Text = "Unavailable"
        '
        'AvailableToolStripMenuItem
        '
        Me.AvailableToolStripMenuItem.Name = "AvailableToolStripMenuItem"
        Me.AvailableToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AvailableToolStripMenuItem.Text = "Available"
        '
        'ElsewhereToolStripMenuItem
        '
        Me.ElsewhereToolStripMenuItem.Name = "ElsewhereToolStripMenuItem"
        Me.ElsewhereToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.ElsewhereToolStripMenuItem.Text = "Unknown"
        '
        'AvailableAMToolStripMenuItem
        '
        Me.AvailableAMToolStripMenuItem.Name = "AvailableAMToolStripMenuItem"
        Me.AvailableAMToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AvailableAMToolStripMenuItem.Text = "Available AM"
        '
        'AvailablePMToolStripMenuItem
        '
        Me.AvailablePMToolStripMenuItem.Name = "AvailablePMToolStripMenuItem"
        Me.AvailablePMToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AvailablePMToolStripMenuItem.Text = "Available PM"
        '
        'AvailableNTToolStripMenuItem
        '
        Me.AvailableNTToolStripMenuItem.Name = "AvailableNTToolStripMenuItem"
        Me.AvailableNTToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AvailableNTToolStripMenuItem.Text = "Available-NT"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(181, 6)
        '
        'ClearEntryToolStripMenuItem
        '
        Me.ClearEntryToolStripMenuItem.Name = "ClearEntryToolStripMenuItem"
        Me.ClearEntryToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ClearEntryToolStripMenuItem.Text = "Clear Day"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(181, 6)
        '
        'RateExpiresToolStripMenuItem
        '
        Me.RateExpiresToolStripMenuItem.Name = "RateExpiresToolStripMenuItem"
        Me.RateExpiresToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RateExpiresToolStripMenuItem.Text = "Rate Expires This Day"
        '
        'PlanForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 262)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "PlanForm"
        Me.Text = "PlanForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents EnterHoursToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents WorkedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FullDayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HalfDayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuarterDayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OtherToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SickToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HolidayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PublicHolidayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ClearEntryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UnavailableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AvailableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ElsewhereToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents RateExpiresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripTextBox2 As ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripTextBox3 As ToolStripTextBox
    Friend WithEvents AvailableAMToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AvailablePMToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AvailableNTToolStripMenuItem As ToolStripMenuItem
End Class
