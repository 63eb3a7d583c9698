' Stand-in for DevExpress.XtraEditors (the editors of DevExpress bar edit items) and DevExpress.Utils
' (super tooltips): a repository item makes the WinForms editor of a BarEditItem and shows its value;
' what the user types or picks goes back to the item's EditValue.
Imports System.ComponentModel

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public Property Kind As ButtonPredefines
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>The settings of a bar item's editor; the plain one is a text box.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Buttons As New List(Of Controls.EditorButton)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Overridable Function CreateEditor(item As XtraBars.BarEditItem) As Control
            Dim t As New TextBox
            AddHandler t.TextChanged, Sub() item.EditorChanged(t.Text)
            Return t
        End Function

        ''' <summary>Shows a value in an editor this item made.</summary>
        Friend Overridable Sub Show(editor As Control, value As Object)
            editor.Text = If(value Is Nothing, "", value.ToString)
        End Sub
    End Class

    ''' <summary>An editable drop-down list; its list is Items.</summary>
    Public Class RepositoryItemComboBox
        Inherits RepositoryItem

        Public ReadOnly Property Items As New List(Of Object)

        Friend Overrides Function CreateEditor(item As XtraBars.BarEditItem) As Control
            Dim c As New ComboBox
            ' The list is read when it drops down, since the parts fill Items after the ribbon is laid out.
            AddHandler c.DropDown, Sub()
                                       c.Items.Clear()
                                       c.Items.AddRange(Items.ToArray)
                                   End Sub
            AddHandler c.SelectionChangeCommitted, Sub() item.EditorChanged(c.SelectedItem)
            AddHandler c.TextUpdate, Sub() item.EditorChanged(c.Text)
            Return c
        End Function
    End Class

    ''' <summary>A date editor: a date picker whose date becomes the item's EditValue; it shows no date while the value is empty.</summary>
    Public Class RepositoryItemDateEdit
        Inherits RepositoryItem
        Private Const DateFormat = "dd MMM yyyy", NoDate = " "

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItem

        Friend Overrides Function CreateEditor(item As XtraBars.BarEditItem) As Control
            Dim d As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = NoDate}
            Dim picked = Sub()
                             d.CustomFormat = DateFormat
                             item.EditorChanged(d.Value.Date)
                         End Sub
            AddHandler d.ValueChanged, picked
            AddHandler d.CloseUp, picked ' picking the date an empty editor holds changes no value
            Return d
        End Function

        Friend Overrides Sub Show(editor As Control, value As Object)
            Dim d As Date
            Dim picker = CType(editor, DateTimePicker)
            If value IsNot Nothing AndAlso Date.TryParse(value.ToString, d) Then
                picker.Value = d
                picker.CustomFormat = DateFormat
            Else
                picker.CustomFormat = NoDate
            End If
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils

    Public Class ToolTipItem
        Public Property Text As String
    End Class

    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of ToolTipItem)

        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, Items.Select(Function(i) i.Text))
        End Function
    End Class

End Namespace
