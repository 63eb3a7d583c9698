
''' <summary>
''' The fault detail that every IeService operation names in its FaultContract: the service's
''' error code, sent by member name, and its message.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute(Name:="esServiceException", [Namespace]:="http://schemas.datacontract.org/2004/07/esService")>  _
Public Class esServiceException

    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ErrorCode As ServiceExceptionErrorCode

    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Message As String
End Class
