' Stand-in for Divelements.SandRibbon (the ribbon widgets): buttons, tick boxes, labels, gallery and
' Windows combo boxes and the strips, groups and chunks that hold them. Each widget shows itself as a
' WinForms control and raises its events (Activate, CheckedChanged, SelectedItemChanged, ...) when
' that control is used or when the code calls it.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Divelements.SandRibbon

    ''' <summary>
    ''' Each widget wraps one WinForms control, its View, and its properties write straight through
    ''' to it. Inserting into a WidgetCollection sets the widget's Owner and then runs the
    ''' container's action: panels place the View at the same index, while a ComboBox adds the
    ''' item's text to its drop-down list and listens to that item's Activate. A Button's click and
    ''' PerformActivate take the same path. A disabled button does nothing. With Radio AutoToggle,
    ''' it first unchecks the other Radio buttons in its Owner collection and then checks itself,
    ''' raising CheckedChanged only when the state actually changes. It raises Activate last. When
    ''' an entry is committed in a ComboBox, the Button at the same index is activated, and
    ''' ItemActivated then sets SelectedItem and Value and raises SelectedItemChanged, so the combo
    ''' box's Items are cast to Button. Containers lay their items out in a FlowLayoutPanel whose
    ''' direction follows LayoutDirection, and a RibbonChunk stacks that panel above its caption in
    ''' a framed column.
    ''' </summary>
    Public Enum LayoutDirection
        Horizontal
        Vertical
    End Enum

    Public Enum TextContentRelation
        ImageBeforeText
        ImageAboveText
        TextUnderImage
        TextBelowImage
    End Enum

    Public Enum AutoToggleType
        None
        Radio
    End Enum

    ''' <summary>Space around or inside a widget, in pixels.</summary>
    Public Structure WidgetEdges
        Public Left, Top, Right, Bottom As Integer
        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
        Friend Function ToPadding() As Padding
            Return New Padding(Left, Top, Right, Bottom)
        End Function
    End Structure

    ''' <summary>A title and text shown when the mouse rests on a widget.</summary>
    Public Class SuperToolTip
        Public Property Title As String
        Public Property Text As String
        Public Sub New(title As String)
            Me.Title = title
        End Sub
        Public Sub New(title As String, text As String, image As Image, wide As Boolean)
            Me.Title = title
            Me.Text = text
        End Sub
    End Class

    ''' <summary>The items of a widget container; adding one puts its control in the container.</summary>
    Public Class WidgetCollection
        Inherits Collection(Of WidgetBase)
        Private ReadOnly added As Action(Of Integer, WidgetBase)

        Friend Sub New(added As Action(Of Integer, WidgetBase))
            Me.added = added
        End Sub

        Friend Sub New(panel As Control)
            Me.New(Sub(i, w)
                       panel.Controls.Add(w.View)
                       panel.Controls.SetChildIndex(w.View, i)
                   End Sub)
        End Sub

        Public Sub AddRange(items As WidgetBase())
            For Each w In items
                Add(w)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As WidgetBase)
            MyBase.InsertItem(index, item)
            item.Owner = Me
            added(index, item)
        End Sub
    End Class

    ''' <summary>What every widget has: the control that shows it, its text, image, spacing, tooltip and state.</summary>
    Public MustInherit Class WidgetBase
        Inherits Component
        Private Shared ReadOnly Tips As New System.Windows.Forms.ToolTip
        Private _text As String = ""
        Private _image As Image
        Private _margin, _padding As WidgetEdges
        Private _toolTip As SuperToolTip
        Private _visible As Boolean = True

        ''' <summary>The control that shows the widget on the ribbon.</summary>
        Friend ReadOnly View As Control
        ''' <summary>The collection that holds the widget.</summary>
        Friend Owner As WidgetCollection

        Protected Sub New(view As Control)
            Me.View = view
        End Sub

        Public Overridable Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                View.Text = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                ShowImage(value)
            End Set
        End Property

        Protected Overridable Sub ShowImage(value As Image)
        End Sub

        Public Property Margin As WidgetEdges
            Get
                Return _margin
            End Get
            Set(value As WidgetEdges)
                _margin = value
                View.Margin = value.ToPadding
            End Set
        End Property

        Public Property Padding As WidgetEdges
            Get
                Return _padding
            End Get
            Set(value As WidgetEdges)
                _padding = value
                View.Padding = value.ToPadding
            End Set
        End Property

        Public Property ToolTip As SuperToolTip
            Get
                Return _toolTip
            End Get
            Set(value As SuperToolTip)
                _toolTip = value
                Tips.SetToolTip(View, If(value Is Nothing, Nothing, value.Title & If(String.IsNullOrEmpty(value.Text), "", vbLf & value.Text)))
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                View.Visible = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return View.Enabled
            End Get
            Set(value As Boolean)
                View.Enabled = value
            End Set
        End Property

        Public Property MinimumSize As Size
            Get
                Return View.MinimumSize
            End Get
            Set(value As Size)
                View.MinimumSize = value
            End Set
        End Property

        Public Property Tag As Object
    End Class

    ''' <summary>A ribbon button: Activate when clicked; with AutoToggle Radio it stays pressed and releases the other radio buttons beside it.</summary>
    Public Class Button
        Inherits WidgetBase
        Private _relation As TextContentRelation

        Public Event Activate As EventHandler
        Public Event CheckedChanged As EventHandler
        Public Property AutoToggle As AutoToggleType

        Public Sub New()
            MyBase.New(New System.Windows.Forms.CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True, .TextImageRelation = TextImageRelation.ImageBeforeText})
            AddHandler View.Click, Sub() PerformActivate()
        End Sub

        Protected Overrides Sub ShowImage(value As Image)
            CType(View, System.Windows.Forms.CheckBox).Image = value
        End Sub

        Public Property TextContentRelation As TextContentRelation
            Get
                Return _relation
            End Get
            Set(value As TextContentRelation)
                _relation = value
                CType(View, System.Windows.Forms.CheckBox).TextImageRelation = If(value = TextContentRelation.ImageBeforeText, TextImageRelation.ImageBeforeText, TextImageRelation.ImageAboveText)
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return CType(View, System.Windows.Forms.CheckBox).Checked
            End Get
            Set(value As Boolean)
                If value = Checked Then Return
                CType(View, System.Windows.Forms.CheckBox).Checked = value
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Does what a click does.</summary>
        Public Sub PerformActivate()
            If Not Enabled Then Return
            If AutoToggle = AutoToggleType.Radio Then
                If Owner IsNot Nothing Then
                    For Each other In Owner.OfType(Of Button)()
                        If other IsNot Me AndAlso other.AutoToggle = AutoToggleType.Radio Then other.Checked = False
                    Next
                End If
                Checked = True
            End If
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>An entry of a gallery combo box; activating it picks it in its combo box.</summary>
    Public Class GalleryButton
        Inherits Button
        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    ''' <summary>An item of the application menu.</summary>
    Public Class MainMenuItem
        Inherits Button
    End Class

    Public Class CheckBox
        Inherits WidgetBase
        Public Event CheckedChanged As EventHandler

        Public Sub New()
            MyBase.New(New System.Windows.Forms.CheckBox With {.AutoSize = True})
            AddHandler CType(View, System.Windows.Forms.CheckBox).CheckedChanged, Sub() RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Sub

        Public Property Checked As Boolean
            Get
                Return CType(View, System.Windows.Forms.CheckBox).Checked
            End Get
            Set(value As Boolean)
                CType(View, System.Windows.Forms.CheckBox).Checked = value
            End Set
        End Property
    End Class

    Public Class Label
        Inherits WidgetBase
        Public Sub New()
            MyBase.New(New System.Windows.Forms.Label With {.AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft})
        End Sub
    End Class

    ''' <summary>A combo box whose list is a gallery of buttons: Value is the text shown (typed or picked);
    ''' picking an entry activates it and raises SelectedItemChanged.</summary>
    Public Class ComboBox
        Inherits WidgetBase
        Public Event SelectedItemChanged As EventHandler
        Public ReadOnly Property Items As WidgetCollection
        Public Property SelectedItem As WidgetBase
        Public Property Editable As Boolean
        Public Property Guid As Guid

        Public Sub New()
            MyBase.New(New System.Windows.Forms.ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .Width = 100})
            Dim box = CType(View, System.Windows.Forms.ComboBox)
            Items = New WidgetCollection(
                Sub(i, w)
                    box.Items.Insert(i, w.Text)
                    AddHandler CType(w, Button).Activate, AddressOf ItemActivated
                End Sub)
            AddHandler box.SelectionChangeCommitted, Sub() If box.SelectedIndex >= 0 Then CType(Items(box.SelectedIndex), Button).PerformActivate()
        End Sub

        Private Sub ItemActivated(sender As Object, e As EventArgs)
            SelectedItem = CType(sender, WidgetBase)
            Value = SelectedItem.Text
            RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
        End Sub

        Public Property Value As String
            Get
                Return View.Text
            End Get
            Set(value As String)
                View.Text = value
            End Set
        End Property

        Public Property DisplaySize As Size
            Get
                Return View.Size
            End Get
            Set(value As Size)
                View.Width = value.Width
            End Set
        End Property

        Public Property DropDownSize As Size
            Get
                Return New Size(View.Width, CType(View, System.Windows.Forms.ComboBox).DropDownHeight)
            End Get
            Set(value As Size)
                CType(View, System.Windows.Forms.ComboBox).DropDownHeight = value.Height
            End Set
        End Property
    End Class

    ''' <summary>A caption (Text) beside an ordinary Windows combo box.</summary>
    Public Class WindowsComboBox
        Inherits WidgetBase
        Private ReadOnly caption As New System.Windows.Forms.Label With {.AutoSize = True, .Anchor = AnchorStyles.Left}
        Public ReadOnly Property ComboBox As New System.Windows.Forms.ComboBox
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            MyBase.New(New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False})
            View.Controls.Add(caption)
            View.Controls.Add(ComboBox)
            AddHandler ComboBox.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(Me, e)
        End Sub

        Public Overrides Property Text As String
            Get
                Return caption.Text
            End Get
            Set(value As String)
                caption.Text = value
            End Set
        End Property

        Public ReadOnly Property Items As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return ComboBox.Items
            End Get
        End Property

        Public Property ControlWidth As Integer
            Get
                Return ComboBox.Width
            End Get
            Set(value As Integer)
                ComboBox.Width = value
            End Set
        End Property
    End Class

    ''' <summary>A widget that lays out other widgets in a row (or a column when LayoutDirection is Vertical).</summary>
    Public MustInherit Class WidgetContainer
        Inherits WidgetBase
        Protected ReadOnly Panel As FlowLayoutPanel
        Private _direction As LayoutDirection
        Public ReadOnly Property Items As WidgetCollection

        Protected Sub New()
            Me.New(New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)})
        End Sub

        Protected Sub New(panel As FlowLayoutPanel, Optional view As Control = Nothing)
            MyBase.New(If(view, panel))
            Me.Panel = panel
            Items = New WidgetCollection(panel)
        End Sub

        Public Property LayoutDirection As LayoutDirection
            Get
                Return _direction
            End Get
            Set(value As LayoutDirection)
                _direction = value
                Panel.FlowDirection = If(value = LayoutDirection.Vertical, FlowDirection.TopDown, FlowDirection.LeftToRight)
            End Set
        End Property
    End Class

    Public Class StripLayout
        Inherits WidgetContainer
    End Class

    Public Class ButtonGroup
        Inherits WidgetContainer
    End Class

    Public Class QuickAccessToolBar
        Inherits WidgetContainer
    End Class

    Public Class StatusBarStrip
        Inherits WidgetContainer
    End Class

    ''' <summary>The application menu's items.</summary>
    Public Class ApplicationMenu
        Inherits WidgetContainer
        Public Property ExitButtonImage As Image
        Public Property OptionsButtonImage As Image
        Public Property Font As Font
            Get
                Return View.Font
            End Get
            Set(value As Font)
                View.Font = value
            End Set
        End Property
    End Class

    ''' <summary>A group of a ribbon tab: its widgets above its caption (Text), in a frame.</summary>
    Public Class RibbonChunk
        Inherits WidgetContainer
        Private ReadOnly caption As System.Windows.Forms.Label
        Public Property Importance As Integer

        Public Sub New()
            MyBase.New(New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)},
                       New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .FlowDirection = FlowDirection.TopDown, .BorderStyle = BorderStyle.FixedSingle})
            caption = New System.Windows.Forms.Label With {.AutoSize = True, .ForeColor = SystemColors.GrayText}
            View.Controls.Add(Panel)
            View.Controls.Add(caption)
        End Sub

        Public Overrides Property Text As String
            Get
                Return caption.Text
            End Get
            Set(value As String)
                caption.Text = value
            End Set
        End Property
    End Class

End Namespace
