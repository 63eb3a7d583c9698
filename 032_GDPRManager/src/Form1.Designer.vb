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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemDateEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem12 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem13 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CancelFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit2.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.RibbonControl1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1322, 463)
        Me.Panel1.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 150)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1322, 313)
        Me.DataGridView1.TabIndex = 1
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.RibbonControl1.SearchEditItem, Me.BarEditItem1, Me.BarEditItem2, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarButtonItem6, Me.BarButtonItem7, Me.BarButtonItem8, Me.BarButtonItem9, Me.BarButtonItem10, Me.BarButtonItem11, Me.BarButtonItem12, Me.BarButtonItem13})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 16
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemDateEdit1, Me.RepositoryItemDateEdit2})
        Me.RibbonControl1.Size = New System.Drawing.Size(1322, 150)
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Start Date"
        Me.BarEditItem1.Edit = Me.RepositoryItemDateEdit1
        Me.BarEditItem1.EditWidth = 100
        Me.BarEditItem1.Id = 1
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemDateEdit1
        '
        Me.RepositoryItemDateEdit1.AutoHeight = False
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "End Date  "
        Me.BarEditItem2.Edit = Me.RepositoryItemDateEdit2
        Me.BarEditItem2.EditWidth = 100
        Me.BarEditItem2.Id = 2
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemDateEdit2
        '
        Me.RepositoryItemDateEdit2.AutoHeight = False
        Me.RepositoryItemDateEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit2.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit2.Name = "RepositoryItemDateEdit2"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.AllowAllUp = True
        Me.BarButtonItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem1.Caption = "Consents Requested"
        Me.BarButtonItem1.GroupIndex = 1
        Me.BarButtonItem1.Id = 3
        Me.BarButtonItem1.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.upload2
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem1.Tag = "1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.AllowAllUp = True
        Me.BarButtonItem2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem2.Caption = "Manually Entered"
        Me.BarButtonItem2.GroupIndex = 1
        Me.BarButtonItem2.Id = 4
        Me.BarButtonItem2.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.edit
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.BarButtonItem2.Tag = "2"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.AllowAllUp = True
        Me.BarButtonItem3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem3.Caption = "Accepted"
        Me.BarButtonItem3.GroupIndex = 1
        Me.BarButtonItem3.Id = 5
        Me.BarButtonItem3.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.check2
        Me.BarButtonItem3.Name = "BarButtonItem3"
        Me.BarButtonItem3.Tag = "3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.AllowAllUp = True
        Me.BarButtonItem4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem4.Caption = "Declined"
        Me.BarButtonItem4.GroupIndex = 1
        Me.BarButtonItem4.Id = 6
        Me.BarButtonItem4.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.cancel2
        Me.BarButtonItem4.Name = "BarButtonItem4"
        Me.BarButtonItem4.Tag = "4"
        '
        'BarButtonItem5
        '
        Me.BarButtonItem5.AllowAllUp = True
        Me.BarButtonItem5.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem5.Caption = "No Reply"
        Me.BarButtonItem5.GroupIndex = 1
        Me.BarButtonItem5.Id = 7
        Me.BarButtonItem5.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.questionmark1
        Me.BarButtonItem5.Name = "BarButtonItem5"
        Me.BarButtonItem5.Tag = "5"
        '
        'BarButtonItem6
        '
        Me.BarButtonItem6.AllowAllUp = True
        Me.BarButtonItem6.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem6.Caption = "Deleted"
        Me.BarButtonItem6.GroupIndex = 1
        Me.BarButtonItem6.Id = 8
        Me.BarButtonItem6.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.delete1
        Me.BarButtonItem6.Name = "BarButtonItem6"
        Me.BarButtonItem6.Tag = "6"
        '
        'BarButtonItem7
        '
        Me.BarButtonItem7.AllowAllUp = True
        Me.BarButtonItem7.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem7.Caption = "New Candidates"
        Me.BarButtonItem7.GroupIndex = 1
        Me.BarButtonItem7.Id = 9
        Me.BarButtonItem7.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.add1
        Me.BarButtonItem7.Name = "BarButtonItem7"
        Me.BarButtonItem7.Tag = "7"
        '
        'BarButtonItem8
        '
        Me.BarButtonItem8.AllowAllUp = True
        Me.BarButtonItem8.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem8.Caption = "UnSubscribes"
        Me.BarButtonItem8.GroupIndex = 1
        Me.BarButtonItem8.Id = 10
        Me.BarButtonItem8.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.minus
        Me.BarButtonItem8.Name = "BarButtonItem8"
        Me.BarButtonItem8.Tag = "8"
        '
        'BarButtonItem9
        '
        Me.BarButtonItem9.AllowAllUp = True
        Me.BarButtonItem9.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem9.Caption = "Candidates No GDPR"
        Me.BarButtonItem9.GroupIndex = 1
        Me.BarButtonItem9.Id = 11
        Me.BarButtonItem9.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.candidate30
        Me.BarButtonItem9.Name = "BarButtonItem9"
        Me.BarButtonItem9.Tag = "9"
        '
        'BarButtonItem10
        '
        Me.BarButtonItem10.Caption = "E-Mail Selected"
        Me.BarButtonItem10.Id = 12
        Me.BarButtonItem10.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.mail2
        Me.BarButtonItem10.Name = "BarButtonItem10"
        Me.BarButtonItem10.Tag = "10"
        '
        'BarButtonItem11
        '
        Me.BarButtonItem11.Caption = "E-Mail SendGrid"
        Me.BarButtonItem11.Id = 13
        Me.BarButtonItem11.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.mail2
        Me.BarButtonItem11.Name = "BarButtonItem11"
        Me.BarButtonItem11.Tag = "11"
        '
        'BarButtonItem12
        '
        Me.BarButtonItem12.Caption = "Delete Selected"
        Me.BarButtonItem12.Id = 14
        Me.BarButtonItem12.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.delete_32
        Me.BarButtonItem12.Name = "BarButtonItem12"
        Me.BarButtonItem12.Tag = "12"
        '
        'BarButtonItem13
        '
        Me.BarButtonItem13.Caption = "Change Status"
        Me.BarButtonItem13.Id = 15
        Me.BarButtonItem13.ImageOptions.LargeImage = Global.GDPRManager.My.Resources.Resources.property_sheet_32x32
        Me.BarButtonItem13.Name = "BarButtonItem13"
        Me.BarButtonItem13.Tag = "13"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2, Me.RibbonPageGroup3})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "GDPR Manager V2.0"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarEditItem1)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarEditItem2)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Select Report Period"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem1)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem2)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem3)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem4)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem5)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem6)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem7)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem8)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItem9)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Listings"
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem10)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem11)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem12)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem13)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        Me.RibbonPageGroup3.Text = "Actions"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CancelFilterToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(140, 26)
        '
        'CancelFilterToolStripMenuItem
        '
        Me.CancelFilterToolStripMenuItem.Image = Global.GDPRManager.My.Resources.Resources.LegendHS
        Me.CancelFilterToolStripMenuItem.Name = "CancelFilterToolStripMenuItem"
        Me.CancelFilterToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CancelFilterToolStripMenuItem.Text = "Cancel Filter"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1322, 463)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Form1"
        Me.Text = "GDPR Manager"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit2.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CancelFilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemDateEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem9 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup3 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem12 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem13 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DataGridView1 As DataGridView
End Class
