' Stand-in for DevExpress.XtraBars (bar items of the DevExpress ribbon): the items the parts put on
' their ribbons, with the members the parts call. Each item makes the WinForms controls that show it
' on the ribbon and keeps them in step with its caption, state and value.
Imports System.ComponentModel

Namespace DevExpress.XtraBars

    ''' <summary>
    ''' BarButtonStyle here has only Default and Check, whereas the DevExpress enum also has
    ''' DropDown and CheckDropDown.
    ''' </summary>
    Public Enum BarButtonStyle
        [Default]
        Check
    End Enum

    Public Enum CheckBoxVisibility
        None
        BeforeText
        AfterText
    End Enum

    ''' <summary>
    ''' BarItemVisibility here has only Always and Never, whereas the DevExpress enum also has
    ''' OnlyInCustomizing and OnlyInRuntime.
    ''' </summary>
    Public Enum BarItemVisibility
        Always
        Never
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItemImageOptions
        Public Property Image As Image
        Public Property LargeImage As Image
    End Class

    ''' <summary>An item of a ribbon; the controls that show it are in Views.</summary>
    Public Class BarItem
        Inherits Component
        Private mCaption As String = ""
        Private mEnabled As Boolean = True
        Private mVisibility As BarItemVisibility = BarItemVisibility.Always
        Friend ReadOnly Views As New List(Of Control)
        Friend Ribbon As Ribbon.RibbonControl

        Public Event ItemClick As ItemClickEventHandler

        Public Property Id As Integer
        Public Property Name As String
        Public Property Tag As Object
        Public Property GroupIndex As Integer
        Public Property AllowAllUp As Boolean
        Public Property SuperTip As Utils.SuperToolTip
        Public ReadOnly Property ImageOptions As New BarItemImageOptions

        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                For Each v In Views
                    If TypeOf v Is ButtonBase Then v.Text = value Else v.Controls(0).Text = value
                Next
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(value As Boolean)
                mEnabled = value
                For Each v In Views
                    v.Enabled = value
                Next
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return mVisibility
            End Get
            Set(value As BarItemVisibility)
                mVisibility = value
                For Each v In Views
                    v.Visible = value <> BarItemVisibility.Never
                Next
            End Set
        End Property

        ''' <summary>Clicks the item: raises ItemClick as a click on its ribbon control does.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        ''' <summary>The control that shows the item in a ribbon group.</summary>
        Friend Overridable Function CreateView() As Control
            Dim b As New Button With {.Text = Caption, .AutoSize = True, .Image = ImageOptions.Image, .TextImageRelation = TextImageRelation.ImageBeforeText}
            AddHandler b.Click, Sub() PerformClick()
            Return b
        End Function

        Friend Function AddView(v As Control) As Control
            v.Enabled = mEnabled
            v.Visible = mVisibility <> BarItemVisibility.Never
            If SuperTip IsNot Nothing AndAlso Ribbon IsNot Nothing Then Ribbon.ToolTips.SetToolTip(v, SuperTip.ToString)
            Views.Add(v)
            Return v
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem
        Private down As Boolean

        Public Property ButtonStyle As BarButtonStyle

        ''' <summary>A click presses a check-style button, or releases it where it may be up; pressing one releases
        ''' the others of its GroupIndex group.</summary>
        Public Overrides Sub PerformClick()
            If ButtonStyle = BarButtonStyle.Check Then SetDown(Not down OrElse (GroupIndex <> 0 AndAlso Not AllowAllUp))
            MyBase.PerformClick()
        End Sub

        Private Sub SetDown(value As Boolean)
            down = value
            For Each v In Views
                CType(v, CheckBox).Checked = value
            Next
            If value AndAlso GroupIndex <> 0 AndAlso Ribbon IsNot Nothing Then
                For Each other In Ribbon.Items.OfType(Of BarButtonItem)()
                    If other IsNot Me AndAlso other.GroupIndex = GroupIndex AndAlso other.down Then other.SetDown(False)
                Next
            End If
        End Sub

        ''' <summary>A check-style button shows as a toggle button, pressed while it is down.</summary>
        Friend Overrides Function CreateView() As Control
            If ButtonStyle <> BarButtonStyle.Check Then Return MyBase.CreateView()
            Dim c As New CheckBox With {.Appearance = Appearance.Button, .Text = Caption, .AutoSize = True, .AutoCheck = False, .Checked = down,
                                        .Image = ImageOptions.Image, .TextImageRelation = TextImageRelation.ImageBeforeText}
            AddHandler c.Click, Sub() PerformClick()
            Return c
        End Function
    End Class

    ''' <summary>A tick item; in a GroupIndex group ticking one unticks the others.</summary>
    Public Class BarCheckItem
        Inherits BarItem
        Private mChecked As Boolean

        Public Event CheckedChanged As ItemClickEventHandler

        Public Property CheckBoxVisibility As CheckBoxVisibility

        Public Property Checked As Boolean
            Get
                Return mChecked
            End Get
            Set(value As Boolean)
                If value = mChecked Then Return
                mChecked = value
                For Each v In Views
                    CType(v, CheckBox).Checked = value
                Next
                If value AndAlso GroupIndex <> 0 AndAlso Ribbon IsNot Nothing Then
                    For Each other In Ribbon.Items.OfType(Of BarCheckItem)()
                        If other IsNot Me AndAlso other.GroupIndex = GroupIndex Then other.Checked = False
                    Next
                End If
                RaiseEvent CheckedChanged(Me, New ItemClickEventArgs(Me))
            End Set
        End Property

        Public Property BindableChecked As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        ''' <summary>A click toggles the tick; a ticked item of a group that allows no all-up stays ticked.</summary>
        Public Overrides Sub PerformClick()
            If Not (Checked AndAlso GroupIndex <> 0 AndAlso Not AllowAllUp) Then Checked = Not Checked
            MyBase.PerformClick()
        End Sub

        Friend Overrides Function CreateView() As Control
            Dim c As New CheckBox With {.Text = Caption, .AutoSize = True, .AutoCheck = False, .Checked = Checked,
                                        .CheckAlign = If(CheckBoxVisibility = CheckBoxVisibility.AfterText, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)}
            AddHandler c.Click, Sub() PerformClick()
            Return c
        End Function
    End Class

    ''' <summary>A captioned editor on the ribbon; its editor comes from the Edit repository item.</summary>
    Public Class BarEditItem
        Inherits BarItem
        Private mEditValue As Object
        Private syncing As Boolean

        Public Event EditValueChanged As EventHandler

        Public Property Edit As XtraEditors.Repository.RepositoryItem
        Public Property EditWidth As Integer = 100

        Public Property EditValue As Object
            Get
                Return mEditValue
            End Get
            Set(value As Object)
                If Object.Equals(value, mEditValue) Then Return
                mEditValue = value
                If Not syncing Then
                    syncing = True
                    Try
                        For Each v In Views
                            If Edit IsNot Nothing Then Edit.Show(v.Controls(1), value)
                        Next
                    Finally
                        syncing = False
                    End Try
                End If
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Called by an editor control when the user changes it.</summary>
        Friend Sub EditorChanged(value As Object)
            If syncing Then Return
            syncing = True
            Try
                EditValue = value
            Finally
                syncing = False
            End Try
        End Sub

        Friend Overrides Function CreateView() As Control
            Dim p As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .Margin = New Padding(0)}
            Dim l As New Label With {.Text = Caption, .AutoSize = True, .Anchor = AnchorStyles.Left}
            Dim repository = If(Edit, New XtraEditors.Repository.RepositoryItem)
            Dim editor = repository.CreateEditor(Me)
            editor.Width = EditWidth
            p.Controls.Add(l)
            p.Controls.Add(editor)
            syncing = True
            Try
                repository.Show(editor, EditValue)
            Finally
                syncing = False
            End Try
            AddHandler l.Click, Sub() PerformClick()
            AddHandler editor.Click, Sub() PerformClick()
            Return p
        End Function
    End Class

End Namespace
