' Stand-in for the outside e-shot (e-mail campaign) service that 010's IeService contract calls:
' a ServiceHost on 127.0.0.1 (port ESHOT_PORT, default 8731) over BasicHttpBinding. It keeps the
' groups and contacts submitted to it in memory and answers GetGroups/GetContacts from them; every
' other operation answers with the esServiceException fault.
Imports System.ServiceModel
Imports EShotService.ServiceReference1

Namespace EShotService

    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
    Public Class EShotServer
        Implements IeService

        Private ReadOnly _groups As New XElement("Groups")
        Private ReadOnly _contacts As New XElement("Contacts")

        ''' <summary>The address the stand-in listens on: http://127.0.0.1:ESHOT_PORT/eService.</summary>
        Public Shared ReadOnly Property Address As String
            Get
                Dim port = Environment.GetEnvironmentVariable("ESHOT_PORT")
                Return "http://127.0.0.1:" & If(String.IsNullOrEmpty(port), "8731", port) & "/eService"
            End Get
        End Property

        ''' <summary>Opens the stand-in on Address; Close the host to stop it.</summary>
        Public Shared Function Start() As ServiceHost
            Dim host As New ServiceHost(New EShotServer)
            host.AddServiceEndpoint(GetType(IeService), New BasicHttpBinding, Address)
            host.Open()
            Return host
        End Function

        Public Shared Sub Main()
            Dim host = Start()
            Console.WriteLine("e-shot stand-in listening on " & Address & " (Ctrl+C stops it)")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Sub

        Private Shared Function Fault(code As ServiceExceptionErrorCode, message As String) As FaultException(Of esServiceException)
            Return New FaultException(Of esServiceException)(New esServiceException With {.ErrorCode = code, .Message = message}, message)
        End Function

        Private Shared Function Parse(xml As String) As XElement
            Try
                Return XElement.Parse(xml)
            Catch ex As Exception
                Throw Fault(ServiceExceptionErrorCode.XmlSuppliedIsInvalid, ex.Message)
            End Try
        End Function

        ' A group is kept as sent, numbered with a GroupID; the reply carries that GroupID.
        Public Function SubmitGroup(requestXML As String) As String Implements IeService.SubmitGroup
            Dim group = Parse(requestXML)
            group.SetElementValue("GroupID", _groups.Elements.Count + 1)
            _groups.Add(group)
            Return New XElement("Result", group.Element("GroupID")).ToString
        End Function

        Public Function GetGroups(RqXML As String) As String Implements IeService.GetGroups
            Return _groups.ToString
        End Function

        ' A contact names the GroupID it joins, which must have been submitted.
        Public Function SubmitContact(RqXML As String) As String Implements IeService.SubmitContact
            Dim contact = Parse(RqXML)
            If Not _groups.Elements.Any(Function(g) g.Element("GroupID").Value = CStr(contact.Element("GroupID"))) Then
                Throw Fault(ServiceExceptionErrorCode.GroupDoesNotExist, "No group " & CStr(contact.Element("GroupID")))
            End If
            _contacts.Add(contact)
            Return "<Result>OK</Result>"
        End Function

        Public Function GetContacts(XML As String) As String Implements IeService.GetContacts
            Return _contacts.ToString
        End Function

        ''' <summary>
        ''' The operations below each throw a BadRequest fault here and carry out none of the work
        ''' the outside service does, so nothing is deleted, queued or reported.
        ''' </summary>
        Private Shared Function NotKept(operation As String) As String
            Throw Fault(ServiceExceptionErrorCode.BadRequest, operation & " is not kept by the e-shot stand-in")
        End Function

        Public Function DeleteContactFromGroup(RqXML As String) As String Implements IeService.DeleteContactFromGroup
            Return NotKept("DeleteContactFromGroup")
        End Function
        Public Function GetContactDisplayNames(requestXML As String) As String Implements IeService.GetContactDisplayNames
            Return NotKept("GetContactDisplayNames")
        End Function
        Public Function GetEshotDetails(RqXML As String) As String Implements IeService.GetEshotDetails
            Return NotKept("GetEshotDetails")
        End Function
        Public Function GetEshotReports(RqXML As String) As String Implements IeService.GetEshotReports
            Return NotKept("GetEshotReports")
        End Function
        Public Function GetEshots(RqXML As String) As String Implements IeService.GetEshots
            Return NotKept("GetEshots")
        End Function
        Public Function UnsubscribeContact(RqXML As String) As String Implements IeService.UnsubscribeContact
            Return NotKept("UnsubscribeContact")
        End Function
        Public Function GetCampaignsByStatus(input As String) As String Implements IeService.GetCampaignsByStatus
            Return NotKept("GetCampaignsByStatus")
        End Function
        Public Function GetCampaignsSentRecipientFilter(input As String) As String Implements IeService.GetCampaignsSentRecipientFilter
            Return NotKept("GetCampaignsSentRecipientFilter")
        End Function
        Public Function GetReadyToSendMessages(input As String) As String Implements IeService.GetReadyToSendMessages
            Return NotKept("GetReadyToSendMessages")
        End Function
        Public Function GetIdentities(input As String) As String Implements IeService.GetIdentities
            Return NotKept("GetIdentities")
        End Function
        Public Function GetRecipientFilterRuleSet(input As String) As String Implements IeService.GetRecipientFilterRuleSet
            Return NotKept("GetRecipientFilterRuleSet")
        End Function
        Public Function GetRecipientFilterRuleSetNames(input As String) As String Implements IeService.GetRecipientFilterRuleSetNames
            Return NotKept("GetRecipientFilterRuleSetNames")
        End Function
        Public Function GetMonitoredLinksSentRecipientFilter(input As String) As String Implements IeService.GetMonitoredLinksSentRecipientFilter
            Return NotKept("GetMonitoredLinksSentRecipientFilter")
        End Function
        Public Function CreateCampaignRecipientFilterRuleset(input As String) As String Implements IeService.CreateCampaignRecipientFilterRuleset
            Return NotKept("CreateCampaignRecipientFilterRuleset")
        End Function
        Public Function QueueSimpleEshotSend(input As String) As String Implements IeService.QueueSimpleEshotSend
            Return NotKept("QueueSimpleEshotSend")
        End Function
        Public Function QueueEshotSend(input As String) As String Implements IeService.QueueEshotSend
            Return NotKept("QueueEshotSend")
        End Function
        Public Function ReQueueEshotSend(input As String) As String Implements IeService.ReQueueEshotSend
            Return NotKept("ReQueueEshotSend")
        End Function
        Public Function SetQueuedEshotOnHold(input As String) As String Implements IeService.SetQueuedEshotOnHold
            Return NotKept("SetQueuedEshotOnHold")
        End Function
        Public Function CancelQueuedEshotSend(input As String) As String Implements IeService.CancelQueuedEshotSend
            Return NotKept("CancelQueuedEshotSend")
        End Function
        Public Function DeleteRecipientFilterRule(input As String) As String Implements IeService.DeleteRecipientFilterRule
            Return NotKept("DeleteRecipientFilterRule")
        End Function
        Public Function DeleteQueuedEshotSend(input As String) As String Implements IeService.DeleteQueuedEshotSend
            Return NotKept("DeleteQueuedEshotSend")
        End Function
    End Class

End Namespace
