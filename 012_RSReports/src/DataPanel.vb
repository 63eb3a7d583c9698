' Lists the active chart's data in a grid and passes a clicked row back to the object model. The
' constructor binds the grid to ChartData. A click sends the first cell of the selected row, with
' the binding source's DataMember, to ShowData.
Imports System.Windows.Forms

Public Class DataPanel
    Private dsData As DataSet
    Private ObjectModel1 As ObjectModel


    Public Sub New(ByVal objmod As ObjectModel)
        InitializeComponent()
        ObjectModel1 = objmod
        With DataGridView1
            .AutoResizeColumns()
            .DataSource = ObjectModel1.ActiveChartObject.ChartData
        End With
    End Sub

    Private Sub OnKPIChartClicked(ByVal chType As Integer)

        Select Case chType
            Case 0
                BindingSource1.DataMember = "SalesCalls"
                DataGridView1.Columns("Id").Visible = False
            Case 1
                BindingSource1.DataMember = "Interviews"
                DataGridView1.Columns("Id").Visible = False
        End Select
        DataGridView1.Refresh()
    End Sub

    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        ' Nothing happens unless a whole row is selected. The first cell's value, converted with
        ' CStr, is used as the row key.
        If DataGridView1.SelectedRows.Count() <> 0 Then
            ObjectModel1.ShowData(CStr(DataGridView1.SelectedRows(0).Cells(0).Value), BindingSource1.DataMember)
        End If
    End Sub


End Class
