''' <summary>
''' The placements summary: one row per booking and rate of the current user (all users with
''' ShowAllAvailableOperatives), with its temp, job, rate, pay, charge and dates. OpSummary filters
''' it to the week; it reloads when bookings change.
''' </summary>
Public Class OpSummaryControl
    Private ReadOnly controller As Controller = CType(RSObjectModel.Application.ActiveDocument.DataObject, Controller)
    Public ReadOnly Property DataTable As New DataTable

    Public Sub New()
        GetData()
        AddHandler controller.RefreshData, AddressOf GetData
        AddHandler controller.UserChanged, AddressOf OnUserChanged
    End Sub

    Private Sub GetData()
        DataTable.Clear()
        DataTable.Merge(RSObjectModel.Application.DataService.DataServer.SQLQuery(
            "SELECT Contracts2.OperativeId, Contracts2.CompanyName, Contacts.DisplayName, Contracts2.Description, Rates.RateName AS ratename, " &
            "Rates.PayRate AS payrate, Rates.ChargeRate AS chargerate, Contracts2.StartDate AS startdate, Contracts2.EndDate AS enddate FROM Contracts2 " &
            "INNER JOIN Contacts ON Contracts2.OperativeId = Contacts.ContactId " &
            "INNER JOIN RateInstances ON Contracts2.ContractId = RateInstances.ContractId " &
            "INNER JOIN Rates ON RateInstances.RateId = Rates.RateId WHERE Contracts2.Username LIKE @p0",
            If(controller.ShowAllAvailableOperatives, "%", controller.CurrentUser & "%")))
    End Sub

    Private Sub OnUserChanged(user As String)
        GetData()
    End Sub

    Public Sub OnClose()
        RemoveHandler controller.RefreshData, AddressOf GetData
        RemoveHandler controller.UserChanged, AddressOf OnUserChanged
    End Sub
End Class
