' Stand-in for DevExpress.XtraBars.Ribbon (the DevExpress ribbon): a WinForms control docked at the
' top of the form that shows its pages as tabs, each page's groups as group boxes and each group's
' items as the controls the items make (buttons, tick boxes, captioned editors).
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevExpress.XtraBars.Ribbon

    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property Items As New BarItemCollection(Me)
        Public ReadOnly Property Pages As New List(Of RibbonPage)
        Public ReadOnly Property RepositoryItems As New List(Of XtraEditors.Repository.RepositoryItem)
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property SearchEditItem As New BarEditItem
        Public ReadOnly Property EmptyAreaImageOptions As New RibbonEmptyAreaImageOptions
        Public Property MaxItemId As Integer
        Public Property OptionsMenuMinWidth As Integer
        Friend ReadOnly ToolTips As New ToolTip

        Public Sub New()
            Dock = DockStyle.Top
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>Lays out the pages, groups and items once the designer has set them.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Controls.Clear()
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            For Each page In Pages
                Dim tab As New TabPage(page.Text) With {.Name = page.Name}
                Dim groups As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
                For Each group In page.Groups
                    Dim box As New GroupBox With {.Text = group.Text, .Name = group.Name}
                    Dim links As New GroupLinks With {.Location = New Point(3, 16), .Height = Math.Max(Height - 60, 30), .FlowDirection = FlowDirection.TopDown, .WrapContents = True}
                    For Each item In group.ItemLinks
                        item.Ribbon = Me
                        links.Controls.Add(item.AddView(item.CreateView()))
                    Next
                    box.Controls.Add(links)
                    links.PerformLayout()
                    groups.Controls.Add(box)
                Next
                tab.Controls.Add(groups)
                tabs.TabPages.Add(tab)
            Next
            Controls.Add(tabs)
        End Sub
    End Class

    ''' <summary>A group's items in columns of the ribbon's height; it and its group's box take the width the columns
    ''' reach whenever the items are laid out (a flow panel's preferred size covers its first column only).</summary>
    Friend Class GroupLinks
        Inherits FlowLayoutPanel

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Width = Controls.Cast(Of Control).Select(Function(c) c.Right + c.Margin.Right).DefaultIfEmpty(0).Max
            If Parent IsNot Nothing Then Parent.Size = New Size(Math.Max(Width, TextRenderer.MeasureText(Parent.Text, Parent.Font).Width) + 10, Height + 22)
        End Sub
    End Class

    Public Class BarItemCollection
        Inherits Collection(Of BarItem)
        Private ReadOnly owner As RibbonControl

        Friend Sub New(owner As RibbonControl)
            Me.owner = owner
        End Sub

        Public Sub AddRange(items As BarItem())
            For Each i In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            item.Ribbon = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class RibbonEmptyAreaImageOptions
        Public Property ImagePadding As Padding
    End Class

    Public Class RibbonPage
        Inherits Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Groups As New List(Of RibbonPageGroup)
    End Class

    Public Class RibbonPageGroup
        Inherits Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property ItemLinks As New List(Of BarItem)
    End Class

End Namespace
