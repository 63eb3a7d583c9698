' Shows a checklist of column names, one per dictionary key, each ticked according to its Boolean.
' Every tick or untick is written straight back into the caller's dictionary. When the button is
' clicked and CheckBox1 is ticked, the choices are saved under a settings folder in My Documents,
' one name and True/False pair per line. The form closes either way.
Imports System.IO

Public Class SelectCols
    Private listOfColumns As Dictionary(Of String, Boolean)
    Dim folder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RSFormSettings\"
    Dim filename1 As String

    Public Sub New(ByRef colsList As Dictionary(Of String, Boolean))
        InitializeComponent()
        ' Only a reference to the caller's dictionary is kept, so changes made here reach the
        ' caller even if the form closes without saving.
        Me.listOfColumns = colsList
    End Sub

    Public Property Filename As String
        Get
            Return filename1
        End Get
        Set(ByVal value As String)
            filename1 = value
        End Set
    End Property

    Private Sub SelectCols_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each f As KeyValuePair(Of String, Boolean) In listOfColumns
            CheckedListBox1.Items.Add(f.Key, f.Value)
        Next

        AddHandler CheckedListBox1.ItemCheck, AddressOf CheckedListBox1_ItemCheck

    End Sub

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        ' ItemCheck fires before the box changes, so NewValue is read rather than the current
        ' state, and Indeterminate is stored as False.
        If e.NewValue = CheckState.Checked Then
            listOfColumns(CheckedListBox1.Items(e.Index).ToString) = True
        Else
            listOfColumns(CheckedListBox1.Items(e.Index).ToString) = False
        End If

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If CheckBox1.Checked = True Then
            Directory.CreateDirectory(folder)
            ' Filename must be set first, since the path is the folder plus that name;
            ' FileMode.Create replaces any earlier file.
            Dim fs1 As New FileStream(folder & filename1, FileMode.Create, IO.FileAccess.ReadWrite)
            Dim write1 As New StreamWriter(fs1)
            For Each f As KeyValuePair(Of String, Boolean) In listOfColumns
                If Not String.IsNullOrEmpty(f.Key) Then
                    write1.WriteLine(f.Key & "," & f.Value.ToString)
                End If
            Next
            write1.Flush()
            fs1.Flush()
            write1.Close()
            fs1.Close()
            fs1.Dispose()
            write1.Dispose()
        End If

        Me.Close()
    End Sub

End Class
