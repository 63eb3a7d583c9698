<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Availability2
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearSelectedDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableAMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailablePMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnavailableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PublicHolidayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HolidayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SickToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteBookingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelBookingOnSelectedDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvailableNTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(565, 242)
        Me.Panel1.TabIndex = 2
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearSelectedDayToolStripMenuItem, Me.AvailableToolStripMenuItem, Me.AvailableAMToolStripMenuItem, Me.AvailablePMToolStripMenuItem, Me.AvailableNTToolStripMenuItem, Me.UnavailableToolStripMenuItem, Me.PublicHolidayToolStripMenuItem, Me.HolidayToolStripMenuItem, Me.SickToolStripMenuItem, Me.DeleteBookingToolStripMenuItem, Me.CancelBookingOnSelectedDayToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(247, 268)
        '
        'ClearSelectedDayToolStripMenuItem
        '
        Me.ClearSelectedDayToolStripMenuItem.Image = My.Resources.Resources.delete_16
        Me.ClearSelectedDayToolStripMenuItem.Name = "ClearSelectedDayToolStripMenuItem"
        Me.ClearSelectedDayToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.ClearSelectedDayToolStripMenuItem.Text = "Clear Availability (Not Bookings)"
        '
        'AvailableToolStripMenuItem
        '
        Me.AvailableToolStripMenuItem.Image = My.Resources.Resources.TaskHS
        Me.AvailableToolStripMenuItem.Name = "AvailableToolStripMenuItem"
        Me.AvailableToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.AvailableToolStripMenuItem.Text = "Available"
        '
        'AvailableAMToolStripMenuItem
        '
        Me.AvailableAMToolStripMenuItem.Image = My.Resources.Resources.TaskHS
        Me.AvailableAMToolStripMenuItem.Name = "AvailableAMToolStripMenuItem"
        Me.AvailableAMToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.AvailableAMToolStripMenuItem.Text = "Available-AM"
        '
        'AvailablePMToolStripMenuItem
        '
        Me.AvailablePMToolStripMenuItem.Image = My.Resources.Resources.TaskHS
        Me.AvailablePMToolStripMenuItem.Name = "AvailablePMToolStripMenuItem"
        Me.AvailablePMToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.AvailablePMToolStripMenuItem.Text = "Available-PM"
        '
        'UnavailableToolStripMenuItem
        '
        Me.UnavailableToolStripMenuItem.Name = "UnavailableToolStripMenuItem"
        Me.UnavailableToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.UnavailableToolStripMenuItem.Text = "Unavailable"
        '
        'PublicHolidayToolStripMenuItem
        '
        Me.PublicHolidayToolStripMenuItem.Name = "PublicHolidayToolStripMenuItem"
        Me.PublicHolidayToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.PublicHolidayToolStripMenuItem.Text = "Public Holiday"
        '
        'HolidayToolStripMenuItem
        '
        Me.HolidayToolStripMenuItem.Name = "HolidayToolStripMenuItem"
        Me.HolidayToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.HolidayToolStripMenuItem.Text = "Holiday"
        '
        'SickToolStripMenuItem
        '
        Me.SickToolStripMenuItem.Image = My.Resources.Resources.add_16
        Me.SickToolStripMenuItem.Name = "SickToolStripMenuItem"
        Me.SickToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.SickToolStripMenuItem.Text = "Sick"
        '
        'DeleteBookingToolStripMenuItem
        '
        Me.DeleteBookingToolStripMenuItem.Image = My.Resources.Resources.Delete
        Me.DeleteBookingToolStripMenuItem.Name = "DeleteBookingToolStripMenuItem"
        Me.DeleteBookingToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.DeleteBookingToolStripMenuItem.Text = "Delete Booking"
        '
        'CancelBookingOnSelectedDayToolStripMenuItem
        '
        Me.CancelBookingOnSelectedDayToolStripMenuItem.Image = My.Resources.Resources.delete_16
        Me.CancelBookingOnSelectedDayToolStripMenuItem.Name = "CancelBookingOnSelectedDayToolStripMenuItem"
        Me.CancelBookingOnSelectedDayToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.CancelBookingOnSelectedDayToolStripMenuItem.Text = "Cancel Booking On Selected Day"
        '
        'AvailableNTToolStripMenuItem
        '
        Me.AvailableNTToolStripMenuItem.Image = My.Resources.Resources.TaskHS
        Me.AvailableNTToolStripMenuItem.Name = "AvailableNTToolStripMenuItem"
        Me.AvailableNTToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.AvailableNTToolStripMenuItem.Text = "Available-NT"
        '
        'Availability2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 266)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Availability2"
        Me.Text = "Availability"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearSelectedDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AvailableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AvailableAMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AvailablePMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnavailableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublicHolidayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HolidayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SickToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteBookingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelBookingOnSelectedDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AvailableNTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
