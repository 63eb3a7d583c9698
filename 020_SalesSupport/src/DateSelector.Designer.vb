<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
    Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
    Me.SuspendLayout()
    '
    'MonthCalendar1
    '
    Me.MonthCalendar1.CalendarDimensions = New System.Drawing.Size(2, 1)
    Me.MonthCalendar1.Location = New System.Drawing.Point(13, 11)
    Me.MonthCalendar1.Name = "MonthCalendar1"
    Me.MonthCalendar1.TabIndex = 1
    Me.MonthCalendar1.TitleBackColor = System.Drawing.SystemColors.InactiveCaption
    '
    'DateSelector
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(230, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(488, 183)
    Me.Controls.Add(Me.MonthCalendar1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "DateSelector"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Select a Start or End Date"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
End Class
