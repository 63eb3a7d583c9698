' Holds a copy of the Shifts table, with the schema of the controller's dataset, for editing.
' SaveData sends only the changed rows and then notifies the controller.
Option Explicit On


Public Class ShiftModel

    Private Controller As TempStaff.Controller
    Private ds As DataSet
    Private newRecords As New ArrayList

    Public Sub New()

        Controller = CType(RSObjectModel.Application.ActiveDocument.DataObject, Controller)
        ' Clone copies the structure of the dataset, not its rows, so only the rows merged below
        ' are held.
        ds = Controller.TempDataSet.Clone

        ds.Tables("Shifts").Merge((RSObjectModel.Application.DataService.DataServer.SelectFromTable("Shifts", "ShiftId LIKE '%'")))
        ' The loaded rows are marked unchanged, so a later HasChanges reports only edits made
        ' after loading.
        ds.AcceptChanges()

    End Sub

    Public ReadOnly Property ShiftsData() As DataSet
        Get
            Return ds
        End Get
    End Property

    Public ReadOnly Property NewShifts() As ArrayList
        Get
            Return newRecords
        End Get
    End Property

    Public Sub SaveData()

        If ds.HasChanges Then
            RSObjectModel.Application.DataService.Datasave.SaveData(ds.GetChanges)
            ds.AcceptChanges()
            Controller.ShiftsUpdated()
        End If

    End Sub

End Class
