
''' <summary>
''' Contract for the remote service. Every operation takes one XML document as a string and
''' returns one as a string, so this interface checks nothing about the shape of requests or
''' replies; that rests entirely on the XML each caller builds and parses.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReference1.IeService")>  _
Public Interface IeService
    
    ''' <summary>
    ''' The Action and ReplyAction URIs are what the service dispatches on and must stay exactly
    ''' as the service publishes them. Renaming the method does not change them, because they
    ''' are set explicitly here.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/DeleteContactFromGroup", ReplyAction:="http://tempuri.org/IeService/DeleteContactFromGroupResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/DeleteContactFromGroupesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function DeleteContactFromGroup(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' WCF writes each argument into the request body under its parameter name. That makes
    ''' requestXML here, RqXML and XML elsewhere, and input further down all part of what the
    ''' service reads. Renaming a parameter to make the interface consistent would leave the service
    ''' without its argument.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetContactDisplayNames", ReplyAction:="http://tempuri.org/IeService/GetContactDisplayNamesResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetContactDisplayNamesesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetContactDisplayNames(ByVal requestXML As String) As String
    
    ''' <summary>
    ''' Every operation declares the same fault pair, and its fault Action is the operation's own
    ''' Action ending in the operation name plus esServiceExceptionFault. When the Action, Name and
    ''' Namespace match the fault the service sends, the caller catches FaultException(Of
    ''' esServiceException) and reads the service's data from its Detail. A fault that matches none
    ''' of them arrives as a plain FaultException instead.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetContacts", ReplyAction:="http://tempuri.org/IeService/GetContactsResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetContactsesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetContacts(ByVal XML As String) As String
    
    ''' <summary>
    ''' Each call is synchronous: the proxy blocks the calling thread until the reply string
    ''' arrives, or throws a TimeoutException once the binding's send timeout passes. A caller that
    ''' must keep working during the call has to run it on another thread.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetEshotDetails", ReplyAction:="http://tempuri.org/IeService/GetEshotDetailsResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetEshotDetailsesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetEshotDetails(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' The contract cannot show whether an empty result comes back as a normal reply or as a fault.
    ''' Because NoEshotReportsFound (30) exists as a code, a caller that treats "no reports" as
    ''' normal should handle that fault code as well as an empty reply.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetEshotReports", ReplyAction:="http://tempuri.org/IeService/GetEshotReportsResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetEshotReportsesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetEshotReports(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' Because the request is only a string, nothing checks a malformed or schema-invalid document
    ''' before it is sent. Any rejection costs a full round trip and can only come back from the
    ''' service, for example as a fault whose code is XmlSchemaValidation (1) or
    ''' XmlSuppliedIsInvalid (2).
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetEshots", ReplyAction:="http://tempuri.org/IeService/GetEshotsResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetEshotsesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetEshots(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' GetGroups, SubmitGroup and DeleteContactFromGroup are the operations that name groups.
    ''' GroupsNotSpecified (21) and GroupDoesNotExist (26) are separate codes, so handling written
    ''' for one does not cover the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetGroups", ReplyAction:="http://tempuri.org/IeService/GetGroupsResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetGroupsesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetGroups(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' No operation is marked one-way, so even submit, delete and queue calls wait for a reply
    ''' string. The caller learns the outcome only from that string or from a fault. Nothing on the
    ''' client raises an error for a reply that reports a failure inside its XML.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/SubmitContact", ReplyAction:="http://tempuri.org/IeService/SubmitContactResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/SubmitContactesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function SubmitContact(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' Dispatch matches on the Action string, not on the order of methods in this interface. New
    ''' operations can therefore go in any position, as long as their Action and ReplyAction match
    ''' what the service publishes.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/SubmitGroup", ReplyAction:="http://tempuri.org/IeService/SubmitGroupResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/SubmitGroupesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function SubmitGroup(ByVal requestXML As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/UnsubscribeContact", ReplyAction:="http://tempuri.org/IeService/UnsubscribeContactResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/UnsubscribeContactesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function UnsubscribeContact(ByVal RqXML As String) As String
    
    ''' <summary>
    ''' From this operation to the end of the interface, every parameter is named input. That name
    ''' is what the service expects for these operations, so it should not be changed to RqXML to
    ''' match the earlier ones.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetCampaignsByStatus", ReplyAction:="http://tempuri.org/IeService/GetCampaignsByStatusResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetCampaignsByStatusesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetCampaignsByStatus(ByVal input As String) As String
    
    ''' <summary>
    ''' Every operation declares the same single fault type, so the contract ties no error code to
    ''' any operation. A handler for this call cannot assume that only codes whose names fit it,
    ''' such as RecipientFilterResultNotFound (18), will arrive.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetCampaignsSentRecipientFilter", ReplyAction:="http://tempuri.org/IeService/GetCampaignsSentRecipientFilterResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetCampaignsSentRecipientFilteresServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetCampaignsSentRecipientFilter(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetReadyToSendMessages", ReplyAction:="http://tempuri.org/IeService/GetReadyToSendMessagesResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetReadyToSendMessagesesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetReadyToSendMessages(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetIdentities", ReplyAction:="http://tempuri.org/IeService/GetIdentitiesResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetIdentitiesesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetIdentities(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetRecipientFilterRuleSet", ReplyAction:="http://tempuri.org/IeService/GetRecipientFilterRuleSetResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetRecipientFilterRuleSetesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetRecipientFilterRuleSet(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetRecipientFilterRuleSetNames", ReplyAction:="http://tempuri.org/IeService/GetRecipientFilterRuleSetNamesResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetRecipientFilterRuleSetNamesesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetRecipientFilterRuleSetNames(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/GetMonitoredLinksSentRecipientFilter", ReplyAction:="http://tempuri.org/IeService/GetMonitoredLinksSentRecipientFilterResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/GetMonitoredLinksSentRecipientFilteresServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function GetMonitoredLinksSentRecipientFilter(ByVal input As String) As String
    
    ''' <summary>
    ''' This method and its Action spell Ruleset with a lowercase s, while GetRecipientFilterRuleSet
    ''' and GetRecipientFilterRuleSetNames use a capital S. Each spelling is fixed by its own Action
    ''' string, so neither can be made to match the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/CreateCampaignRecipientFilterRuleset", ReplyAction:="http://tempuri.org/IeService/CreateCampaignRecipientFilterRulesetResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/CreateCampaignRecipientFilterRulesetesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function CreateCampaignRecipientFilterRuleset(ByVal input As String) As String
    
    ''' <summary>
    ''' QueueSimpleEshotSend and QueueEshotSend are separate operations with separate Actions, and
    ''' both take a string and return one. Only the method the caller invokes decides which one
    ''' runs, so the compiler cannot catch a request document sent to the wrong one.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/QueueSimpleEshotSend", ReplyAction:="http://tempuri.org/IeService/QueueSimpleEshotSendResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/QueueSimpleEshotSendesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function QueueSimpleEshotSend(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/QueueEshotSend", ReplyAction:="http://tempuri.org/IeService/QueueEshotSendResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/QueueEshotSendesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function QueueEshotSend(ByVal input As String) As String
    
    ''' <summary>
    ''' Action matching is an exact, case-sensitive string comparison. The capital Q in
    ''' ReQueueEshotSend must therefore stay in both the Action and the ReplyAction.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/ReQueueEshotSend", ReplyAction:="http://tempuri.org/IeService/ReQueueEshotSendResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/ReQueueEshotSendesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function ReQueueEshotSend(ByVal input As String) As String
    
    ''' <summary>
    ''' The name CampaignSendStateModification (9) covers changes to send state, which fits this
    ''' call, CancelQueuedEshotSend and DeleteQueuedEshotSend. As with every operation, though, the
    ''' contract lets any code arrive.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/SetQueuedEshotOnHold", ReplyAction:="http://tempuri.org/IeService/SetQueuedEshotOnHoldResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/SetQueuedEshotOnHoldesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function SetQueuedEshotOnHold(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/CancelQueuedEshotSend", ReplyAction:="http://tempuri.org/IeService/CancelQueuedEshotSendResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/CancelQueuedEshotSendesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function CancelQueuedEshotSend(ByVal input As String) As String
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/DeleteRecipientFilterRule", ReplyAction:="http://tempuri.org/IeService/DeleteRecipientFilterRuleResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/DeleteRecipientFilterRuleesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function DeleteRecipientFilterRule(ByVal input As String) As String
    
    ''' <summary>
    ''' A service operation can be called through this interface only once it has its own entry
    ''' here, with an Action, ReplyAction and fault attributes that match the service.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IeService/DeleteQueuedEshotSend", ReplyAction:="http://tempuri.org/IeService/DeleteQueuedEshotSendResponse"),  _
     System.ServiceModel.FaultContractAttribute(GetType(esServiceException), Action:="http://tempuri.org/IeService/DeleteQueuedEshotSendesServiceExceptionFault", Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
    Function DeleteQueuedEshotSend(ByVal input As String) As String
End Interface

''' <summary>
''' Members cross the wire by name, not by number, because each EnumMember has no Value set.
''' Renaming a member breaks the mapping. A code name the service sends that is not listed here
''' makes the reply or fault fail to deserialize, so every new service code needs a matching
''' member here. The contract Name and Namespace must also match the service.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="ServiceExceptionErrorCode", [Namespace]:="http://schemas.datacontract.org/2004/07/esService.Integration.Enums")>  _
Public Enum ServiceExceptionErrorCode As Integer
    
    ''' <summary>
    ''' Undefined (0) is the value a field of this type holds when nothing has set it, so 0
    ''' should not be read as a real error reported by the service.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    Undefined = 0
    
    ''' <summary>
    ''' Numbers run from 0 to 51 with no gaps. Code that stores these values as integers or
    ''' casts integers back to this type depends on each member keeping its current number, so
    ''' new members belong at the end.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    XmlSchemaValidation = 1
    
    ''' <summary>
    ''' XmlSuppliedIsInvalid (2) and XmlSchemaValidation (1) are separate codes, so a handler for
    ''' bad request XML has to test for both. BadRequest (6) is a third, separate code.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    XmlSuppliedIsInvalid = 2
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    IssueGettingDetails = 3
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    IssueUpdatingDetails = 4
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    IssueImportingDetails = 5
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    BadRequest = 6
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CampaignFilterRulesRequired = 7
    
    ''' <summary>
    ''' CampaignNotFound (8) and CampaignIdMissing (22) are distinct codes with non-adjacent values.
    ''' By their names, one covers an id that matched nothing and the other an id that was never
    ''' given, so their handling should not be merged.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CampaignNotFound = 8
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CampaignSendStateModification = 9
    
    ''' <summary>
    ''' Three message codes are kept apart: MessageIdMissing (10), MessageMissing (14) and
    ''' MessageNotFound (37). A check for any message problem needs all three values, and they are
    ''' not adjacent.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MessageIdMissing = 10
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    SendDateNotValid = 11
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    EmailIdentityMissing = 12
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ReportNameMissing = 13
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MessageMissing = 14
    
    ''' <summary>
    ''' SentCountArgumentOutOfRange (15) is a separate code from OutOfRangeException (51), so a
    ''' handler that treats range errors together has to check for both.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    SentCountArgumentOutOfRange = 15
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    RuleSetIdMissing = 16
    
    ''' <summary>
    ''' The rule set codes are RuleSetIdMissing (16), RuleSetMissing (17), RuleSetNameMissing (19)
    ''' and RuleSetNameNotUnique (20), with RecipientFilterResultNotFound (18) between them. A range
    ''' test from 16 to 20 would therefore also catch 18.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    RuleSetMissing = 17
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    RecipientFilterResultNotFound = 18
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    RuleSetNameMissing = 19
    
    ''' <summary>
    ''' RuleSetNameNotUnique (20) and MessageNameNotUnique (34) are the two uniqueness codes. Code
    ''' that turns duplicate-name errors into a message for the user has to handle both.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    RuleSetNameNotUnique = 20
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    GroupsNotSpecified = 21
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CampaignIdMissing = 22
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    InvalidRuleTypeValueForRecipientFilterRule = 23
    
    ''' <summary>
    ''' ContactsNotFound (24) and ContactRecordNotFound (42) are separate values. A check for a
    ''' missing contact that tests only one of them misses the other.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ContactsNotFound = 24
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ContainerLimitReached = 25
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    GroupDoesNotExist = 26
    
    ''' <summary>
    ''' UserAuthenticationFailed (27) is separate from AccountIdNotFound (41), so handling for one
    ''' does not catch the other.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    UserAuthenticationFailed = 27
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    InvalidCsvFieldValue = 28
    
    ''' <summary>
    ''' MissingParameter (29) is a general code next to specific ones such as MessageIdMissing (10),
    ''' RuleSetIdMissing (16) and CampaignIdMissing (22). A handler for absent input has to accept
    ''' the general code as well as the specific one.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MissingParameter = 29
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    NoEshotReportsFound = 30
    
    ''' <summary>
    ''' NoResultForSelectedInputParameters (31) is a general empty-result code. It sits beside
    ''' RecipientFilterResultNotFound (18), ContactsNotFound (24) and NoEshotReportsFound (30), so
    ''' treating "nothing found" as normal means checking each of these.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    NoResultForSelectedInputParameters = 31
    
    ''' <summary>
    ''' MissingHtmlMessageContent (32) and MissingTextMessageContent (33) are separate codes, so a
    ''' caller can tell which part of the content was reported missing.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MissingHtmlMessageContent = 32
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MissingTextMessageContent = 33
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MessageNameNotUnique = 34
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CouldNotValidateHtml = 35
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    CampaignStructureNotValid = 36
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    MessageNotFound = 37
    
    ''' <summary>
    ''' Some member names from here on end in Exception. The suffix is part of the name sent on
    ''' the wire and cannot be dropped to match the other members.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    EshotIdNotFoundException = 38
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    SendDateCannotBeInThePast = 39
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    InvalidEmailAddress = 40
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    AccountIdNotFound = 41
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ContactRecordNotFound = 42
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ContactColumnMappingRecordNotFound = 43
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    DatabaseSqlException = 44
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    DownloadFileToServerException = 45
    
    ''' <summary>
    ''' This member name is sent exactly as spelled, so its spelling must stay as it is for the
    ''' service's value to map to it.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    FileContentSteamNotValidException = 46
    
    ''' <summary>
    ''' The file codes DownloadFileToServerException (45), FileContentSteamNotValidException (46),
    ''' FileHeaderNotValidException (47) and FileUploadSchemaException (48) are consecutive, so a
    ''' range test from 45 to 48 catches exactly these. InvalidCsvFieldValue (28) lies outside that
    ''' range.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    FileHeaderNotValidException = 47
    
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    FileUploadSchemaException = 48
    
    ''' <summary>
    ''' UserActionEventDateNotValidException (49) is a further date code, separate from the three
    ''' date codes named on the next member. Date handling that tells codes apart by name has to
    ''' include it too.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    UserActionEventDateNotValidException = 49
    
    ''' <summary>
    ''' A From/To date pair with To not after From is reported under this code (50), separate
    ''' from SendDateNotValid (11) and SendDateCannotBeInThePast (39). Date handling has to tell
    ''' these apart by name.
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    ToDateMustBeGreaterThanFromDateException = 50
    
    ''' <summary>
    ''' OutOfRangeException (51) is the highest value. Any integer still casts to this type without
    ''' error, but Enum.IsDefined returns False for values outside 0 to 51 and ToString gives the
    ''' bare number, so CType(52, ServiceExceptionErrorCode).ToString() yields "52".
    ''' </summary>
    <System.Runtime.Serialization.EnumMemberAttribute()>  _
    OutOfRangeException = 51
End Enum
