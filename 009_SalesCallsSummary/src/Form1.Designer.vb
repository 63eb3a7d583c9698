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
