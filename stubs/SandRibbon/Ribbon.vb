' Stand-in for Divelements.SandRibbon (the ribbon itself): RibbonForm, Ribbon, RibbonTab, StatusBar,
' RibbonManager and the renderer's colour scheme. The ribbon is a WinForms control docked at the top
' of its form: a row with the quick access toolbar and one header button per tab, and below it the
' chunks of the tab chosen.
Imports System.ComponentModel

Namespace Divelements.SandRibbon

    ''' <summary>A form that carries a ribbon.</summary>
    Public Class RibbonForm
        Inherits Form
        Public Property ApplicationText As String
    End Class

    ''' <summary>Ties a form's ribbon, tabs and status bar to one renderer.</summary>
    Public Class RibbonManager
        Inherits Component
        Public Property OwnerForm As Form
        Public Property Renderer As New Rendering.RibbonRenderer

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class Ribbon
        Inherits Control
        Private ReadOnly header As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28, .WrapContents = False}
        Private _toolBar As QuickAccessToolBar
        Public Property ApplicationImage As Image
        Public Property ApplicationMenu As ApplicationMenu
        Public Property ApplicationToolTip As SuperToolTip
        Public Property Manager As RibbonManager
        Public Property HelpVisible As Boolean = True

        Public Sub New()
            Dock = DockStyle.Top
            Height = 146
            Controls.Add(header)
        End Sub

        ''' <summary>The quick access toolbar, shown at the start of the header row.</summary>
        Public Property ToolBar As QuickAccessToolBar
            Get
                Return _toolBar
            End Get
            Set(value As QuickAccessToolBar)
                _toolBar = value
                If value IsNot Nothing Then
                    header.Controls.Add(value.View)
                    header.Controls.SetChildIndex(value.View, 0)
                End If
            End Set
        End Property

        ''' <summary>The tab whose chunks are shown.</summary>
        Private SelectedTab As RibbonTab

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim tab = TryCast(e.Control, RibbonTab)
            If tab Is Nothing Then Return
            tab.Dock = DockStyle.Fill
            Dim pick As New RadioButton With {.Appearance = Appearance.Button, .AutoSize = True, .Text = tab.Text}
            AddHandler tab.TextChanged, Sub() pick.Text = tab.Text
            AddHandler pick.Click, Sub() ShowTab(tab)
            tab.HeaderButton = pick
            header.Controls.Add(pick)
            If SelectedTab Is Nothing Then ShowTab(tab) Else tab.Visible = False
        End Sub

        Private Sub ShowTab(tab As RibbonTab)
            For Each other In Controls.OfType(Of RibbonTab)()
                other.Visible = other Is tab
            Next
            SelectedTab = tab
            tab.HeaderButton.Checked = True
            ' The shown tab fills what the header row leaves.
            tab.BringToFront()
        End Sub
    End Class

    ''' <summary>A ribbon tab: its chunks side by side.</summary>
    Public Class RibbonTab
        Inherits Control
        Private ReadOnly panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
        Friend HeaderButton As RadioButton
        Public ReadOnly Property Chunks As WidgetCollection
        Public Property Manager As RibbonManager

        Public Sub New()
            Controls.Add(panel)
            Chunks = New WidgetCollection(panel)
        End Sub
    End Class

    ''' <summary>A status bar docked at the bottom of the form that shows its strips' widgets.</summary>
    Public Class StatusBar
        Inherits Control
        Private ReadOnly panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        Private _main As StatusBarStrip
        Public Property Manager As RibbonManager
        Public Property ExtendedStrip As StatusBarStrip

        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 22
            Controls.Add(panel)
        End Sub

        Public Property MainStrip As StatusBarStrip
            Get
                Return _main
            End Get
            Set(value As StatusBarStrip)
                _main = value
                If value IsNot Nothing Then panel.Controls.Add(value.View)
            End Set
        End Property
    End Class

End Namespace

Namespace Divelements.SandRibbon.Rendering

    Public Enum Office2007ColorScheme
        Blue
        Black
        Silver
    End Enum

    Public Class RibbonRenderer
        Public Property ColorScheme As Office2007ColorScheme
    End Class

End Namespace
