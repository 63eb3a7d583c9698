' Stand-in for Crownwood.DotNetMagic (the tabbed groups layout): TabbedGroups splits its area among a
' tree of sequences and leaves; each leaf is a TabControl of TabPages. A sequence lays its children
' out one after another (top to bottom when Vertical), the nested one across its parent's direction.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Crownwood.DotNetMagic.Common

    Public Enum LayoutDirection
        Horizontal
        Vertical
    End Enum

    Public Enum VisualStyle
        IDE2005
        Office2007
        Office2007Blue
    End Enum

End Namespace

Namespace Crownwood.DotNetMagic.Controls

    Public Enum DisplayTabModes
        ShowAll
        HideAll
    End Enum

    Public Enum HideTabsModes
        ShowAlways
        HideAlways
    End Enum

    ''' <summary>A page with a title that shows one control (a form too, as a child) filling it.</summary>
    Public Class TabPage
        Inherits Panel
        Private ReadOnly form As Form

        Public Sub New(title As String, control As Control)
            Text = title
            form = TryCast(control, Form)
            If form IsNot Nothing Then
                form.FormBorderStyle = FormBorderStyle.None
                form.TopLevel = False
            End If
            control.Dock = DockStyle.Fill
            Controls.Add(control)
        End Sub

        ''' <summary>A form is shown once the windows around it are (Mono cannot show a child form before).</summary>
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If form IsNot Nothing Then BeginInvoke(New Action(Sub() form.Visible = True))
        End Sub
    End Class

    Public Class TabPageCollection
        Inherits Collection(Of TabPage)
        Private ReadOnly owner As TabControl

        Friend Sub New(owner As TabControl)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TabPage)
            MyBase.InsertItem(index, item)
            owner.PageAdded(item)
        End Sub
    End Class

    ''' <summary>A header row with a button per page (unless hidden) above the page chosen.</summary>
    Public Class TabControl
        Inherits Control
        Private ReadOnly header As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 26, .WrapContents = False}
        Private _hide As HideTabsModes
        Friend Groups As TabbedGroups
        Public ReadOnly Property TabPages As TabPageCollection
        Public Property SelectedTab As TabPage

        Public Sub New()
            TabPages = New TabPageCollection(Me)
            Controls.Add(header)
        End Sub

        Public Property HideTabsMode As HideTabsModes
            Get
                Return _hide
            End Get
            Set(value As HideTabsModes)
                _hide = value
                UpdateHeader()
            End Set
        End Property

        Friend Sub UpdateHeader()
            header.Visible = _hide <> HideTabsModes.HideAlways AndAlso (Groups Is Nothing OrElse Groups.DisplayTabMode <> DisplayTabModes.HideAll)
        End Sub

        Friend Sub PageAdded(page As TabPage)
            page.Dock = DockStyle.Fill
            Controls.Add(page)
            Dim pick As New RadioButton With {.Appearance = Appearance.Button, .AutoSize = True, .Text = page.Text, .Tag = page}
            AddHandler pick.Click, Sub() Select_(page)
            header.Controls.Add(pick)
            If SelectedTab Is Nothing Then
                SelectedTab = page
                pick.Checked = True
                page.BringToFront()
            Else
                page.Visible = False
            End If
        End Sub

        ''' <summary>Shows a page, as a click on its header does; a change of page raises SelectionChanged.</summary>
        Private Sub Select_(page As TabPage)
            If page Is SelectedTab Then Return
            For Each p In TabPages
                p.Visible = p Is page
            Next
            For Each pick In header.Controls.OfType(Of RadioButton)()
                pick.Checked = pick.Tag Is page
            Next
            SelectedTab = page
            page.BringToFront()
            If Groups IsNot Nothing Then Groups.OnPageChanged(page)
        End Sub
    End Class

    Public MustInherit Class TabGroupBase
        Friend ReadOnly Groups As TabbedGroups
        Friend ReadOnly Parent As TabGroupSequence
        Friend MustOverride ReadOnly Property View As Control

        Protected Sub New(groups As TabbedGroups, parent As TabGroupSequence)
            Me.Groups = groups
            Me.Parent = parent
        End Sub
    End Class

    Public Class TabGroupLeaf
        Inherits TabGroupBase
        Public ReadOnly Property TabControl As New TabControl

        Friend Sub New(groups As TabbedGroups, parent As TabGroupSequence)
            MyBase.New(groups, parent)
            TabControl.Groups = groups
            TabControl.UpdateHeader()
        End Sub

        Public ReadOnly Property TabPages As TabPageCollection
            Get
                Return TabControl.TabPages
            End Get
        End Property

        Friend Overrides ReadOnly Property View As Control
            Get
                Return TabControl
            End Get
        End Property
    End Class

    Public Class TabGroupSequence
        Inherits TabGroupBase
        Private ReadOnly children As New List(Of TabGroupBase)
        Private ReadOnly table As New TableLayoutPanel With {.Margin = New Padding(0)}
        Private _direction As Common.LayoutDirection

        Friend Sub New(groups As TabbedGroups, parent As TabGroupSequence)
            MyBase.New(groups, parent)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As TabGroupBase
            Get
                Return children(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return children.Count
            End Get
        End Property

        ''' <summary>The root's is set by TabbedGroups.RootDirection; a nested sequence runs across its parent.</summary>
        Friend Property Direction As Common.LayoutDirection
            Get
                If Parent Is Nothing Then Return _direction
                Return If(Parent.Direction = Common.LayoutDirection.Vertical, Common.LayoutDirection.Horizontal, Common.LayoutDirection.Vertical)
            End Get
            Set(value As Common.LayoutDirection)
                _direction = value
                Relayout()
            End Set
        End Property

        ''' <summary>Removes every child; a TabbedGroups with AtLeastOneLeaf keeps one empty leaf in its root.</summary>
        Public Sub Clear()
            children.Clear()
            If Parent Is Nothing AndAlso Groups.AtLeastOneLeaf Then children.Add(New TabGroupLeaf(Groups, Me))
            Relayout()
        End Sub

        Public Function AddNewLeaf() As TabGroupLeaf
            Dim leaf As New TabGroupLeaf(Groups, Me)
            children.Add(leaf)
            Relayout()
            Return leaf
        End Function

        Public Function AddNewSequence() As TabGroupSequence
            Dim seq As New TabGroupSequence(Groups, Me)
            children.Add(seq)
            Relayout()
            Return seq
        End Function

        Friend Overrides ReadOnly Property View As Control
            Get
                Return table
            End Get
        End Property

        ''' <summary>Shares the area equally among the children, in order.</summary>
        Friend Sub Relayout()
            table.SuspendLayout()
            table.Controls.Clear()
            table.RowStyles.Clear()
            table.ColumnStyles.Clear()
            Dim vertical = Direction = Common.LayoutDirection.Vertical
            Dim n = Math.Max(children.Count, 1)
            table.RowCount = If(vertical, n, 1)
            table.ColumnCount = If(vertical, 1, n)
            For i = 0 To n - 1
                If vertical Then table.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / n)) Else table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / n))
            Next
            If vertical Then table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100)) Else table.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            For i = 0 To children.Count - 1
                Dim v = children(i).View
                v.Dock = DockStyle.Fill
                v.Margin = New Padding(1)
                If vertical Then table.Controls.Add(v, 0, i) Else table.Controls.Add(v, i, 0)
                Dim seq = TryCast(children(i), TabGroupSequence)
                If seq IsNot Nothing Then seq.Relayout()
            Next
            table.ResumeLayout()
        End Sub
    End Class

    ''' <summary>The area split among groups of tabs.</summary>
    Public Class TabbedGroups
        Inherits Control
        Implements ISupportInitialize
        Private _atLeastOneLeaf As Boolean
        Private _displayTabMode As DisplayTabModes
        Public ReadOnly Property RootSequence As TabGroupSequence
        ''' <summary>
        ''' Stored only: this stub draws every VisualStyle in the same plain way, unlike
        ''' DotNetMagic, whose TabbedGroups draws its tabs and borders in the chosen style.
        ''' </summary>
        Public Property Style As Common.VisualStyle
        Public Property ProminentLeaf As TabGroupLeaf
        ''' <summary>
        ''' Stored only: this stub has no resize bars, and Relayout always gives each child an equal
        ''' share, unlike DotNetMagic, where bars between groups let the user drag their sizes.
        ''' </summary>
        Public Property ResizeBarColor As Color
        Public Event PageChanged(tg As TabbedGroups, tp As TabPage)

        Public Sub New()
            RootSequence = New TabGroupSequence(Me, Nothing)
            RootSequence.View.Dock = DockStyle.Fill
            Controls.Add(RootSequence.View)
        End Sub

        Public Property RootDirection As Common.LayoutDirection
            Get
                Return RootSequence.Direction
            End Get
            Set(value As Common.LayoutDirection)
                RootSequence.Direction = value
            End Set
        End Property

        Public Property AtLeastOneLeaf As Boolean
            Get
                Return _atLeastOneLeaf
            End Get
            Set(value As Boolean)
                _atLeastOneLeaf = value
                If value AndAlso RootSequence.Count = 0 Then RootSequence.AddNewLeaf()
            End Set
        End Property

        ''' <summary>HideAll hides the header row of every leaf.</summary>
        Public Property DisplayTabMode As DisplayTabModes
            Get
                Return _displayTabMode
            End Get
            Set(value As DisplayTabModes)
                _displayTabMode = value
                For Each leaf In Leaves(RootSequence)
                    leaf.TabControl.UpdateHeader()
                Next
            End Set
        End Property

        Private Iterator Function Leaves(seq As TabGroupSequence) As IEnumerable(Of TabGroupLeaf)
            For i = 0 To seq.Count - 1
                If TypeOf seq(i) Is TabGroupLeaf Then
                    Yield CType(seq(i), TabGroupLeaf)
                Else
                    For Each leaf In Leaves(CType(seq(i), TabGroupSequence))
                        Yield leaf
                    Next
                End If
            Next
        End Function

        Friend Sub OnPageChanged(page As TabPage)
            RaiseEvent PageChanged(Me, page)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
