' The 010 e-shot contract called as the README shows, over BasicHttpBinding, against the e-shot
' stand-in of stubs/EShotService (both reached by name from the output folder).
Imports System.ServiceModel
Imports Xunit

Public Class EShotServiceTests
    <Fact>
    Public Sub SubmitGroup_IsReturnedByGetGroups_AndAnOperationNotKeptFaultsAsEsServiceException()
        Dim bin = IO.Path.GetDirectoryName(GetType(EShotServiceTests).Assembly.Location)
        ' The service assembly and its client contract are loaded by name from the test output
        ' folder, so the contract type is known only at run time.
        Dim server = Reflection.Assembly.LoadFrom(IO.Path.Combine(bin, "EShotService.exe")).GetType("EShotService.EShotServer")
        Dim contract = Reflection.Assembly.LoadFrom(IO.Path.Combine(bin, "EShotServiceServiceReference1.dll")).GetType("EShotService.ServiceReference1.IeService")
        Dim host As ServiceHost = server.GetMethod("Start").Invoke(Nothing, Nothing)
        Try
            ' ChannelFactory is built with MakeGenericType over that contract; the factory and its
            ' channel are then used through late-bound calls.
            Dim factory = Activator.CreateInstance(GetType(ChannelFactory(Of )).MakeGenericType(contract), New BasicHttpBinding, New EndpointAddress(CStr(server.GetProperty("Address").GetValue(Nothing))))
            Dim service = factory.CreateChannel()
            ' Each operation is invoked by name through reflection, with one XML string as its
            ' only argument.
            Dim send = Function(op As String, xml As String) CStr(contract.GetMethod(op).Invoke(service, {xml}))
            Assert.Contains("<GroupID>1</GroupID>", send("SubmitGroup", "<Group><Name>Clients</Name></Group>"))
            Assert.Equal("Clients", XElement.Parse(send("GetGroups", "<Groups/>")).Element("Group").Element("Name").Value)
            Dim ex = Assert.ThrowsAny(Of Exception)(Sub() send("GetEshots", "<Eshots/>"))
            ' MethodInfo.Invoke wraps an exception thrown by the operation in a
            ' TargetInvocationException, so the service's error is the inner exception. Its
            ' generic argument names the detail type.
            Dim fault As Object = ex.InnerException
            Assert.Equal("esServiceException", fault.GetType.GetGenericArguments()(0).Name)
            Assert.Equal("BadRequest", fault.Detail.ErrorCode.ToString)
            factory.Close()
        Finally
            ' Closing the host in Finally releases its address even when an assertion fails.
            host.Close()
        End Try
    End Sub
End Class
