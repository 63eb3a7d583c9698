<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TSGPForm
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
        Me.TabbedGroups1 = New Crownwood.DotNetMagic.Controls.TabbedGroups()
        CType(Me.TabbedGroups1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabbedGroups1
        '
        Me.TabbedGroups1.AllowDrop = True
        Me.TabbedGroups1.AtLeastOneLeaf = True
        Me.TabbedGroups1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups1.Location = New System.Drawing.Point(0, 0)
        Me.TabbedGroups1.Name = "TabbedGroups1"
        Me.TabbedGroups1.ProminentLeaf = Nothing
        Me.TabbedGroups1.ResizeBarColor = System.Drawing.SystemColors.Control
        Me.TabbedGroups1.Size = New System.Drawing.Size(328, 266)
        Me.TabbedGroups1.TabIndex = 0
        '
        'TSGPForm
        '
        Me.ClientSize = New System.Drawing.Size(328, 266)
        Me.Controls.Add(Me.TabbedGroups1)
        Me.Name = "TSGPForm"
        Me.ShowInTaskbar = False
        CType(Me.TabbedGroups1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabbedGroups1 As Crownwood.DotNetMagic.Controls.TabbedGroups
End Class
