Namespace garnevioSVC
    
    ''' <summary>
    ''' SessionMode.NotAllowed rejects any binding that sets up a session, so no state carries from
    ''' one call to the next. Anything the service needs, such as the token, travels in every call.
    ''' The client configuration finds this contract by ConfigurationName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="garnevioSVC.ISSService", SessionMode:=System.ServiceModel.SessionMode.NotAllowed)>  _
    Public Interface ISSService
        
        ''' <summary>
        ''' Each operation appears twice, once blocking and once returning a Task. WCF pairs the two
        ''' halves into one operation through the Async suffix and the shared Action and
        ''' ReplyAction. Changing the name, Action or parameters on only one half breaks the
        ''' pairing, and the contract is rejected when the channel is built.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/Online", ReplyAction:="http://tempuri.org/ISSService/OnlineResponse")>  _
        Function Online() As Boolean
        
        ''' <summary>
        ''' The Async suffix is dropped when WCF derives the operation name, so this method and
        ''' Online send the same message; the Task completes with the Boolean read from the reply,
        ''' and any fault surfaces only when the Task is awaited.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/Online", ReplyAction:="http://tempuri.org/ISSService/OnlineResponse")>  _
        Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' LastUpdateDate is a Date, and the serializer writes its Kind. A Local value carries this
        ''' machine's offset, a Utc value ends in Z, and an Unspecified value is sent with no zone,
        ''' leaving the service to interpret it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetIMEI__XML", ReplyAction:="http://tempuri.org/ISSService/GetIMEI__XMLResponse")>  _
        Function GetIMEI__XML(ByVal CodGarnevio As String, ByVal LastUpdateDate As Date, ByVal Token As String) As IMEI_Xml()
        
        ''' <summary>
        ''' In the default wrapped message style, the parameter names CodGarnevio, LastUpdateDate
        ''' and Token become the element names in the request body, so renaming one changes the wire
        ''' format; the service then would not find that value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetIMEI__XML", ReplyAction:="http://tempuri.org/ISSService/GetIMEI__XMLResponse")>  _
        Function GetIMEI__XMLAsync(ByVal CodGarnevio As String, ByVal LastUpdateDate As Date, ByVal Token As String) As System.Threading.Tasks.Task(Of IMEI_Xml())
        
        ''' <summary>
        ''' No arguments travel with this request, so the returned string depends only on what the
        ''' service computes when the call arrives.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetRemoteAddress", ReplyAction:="http://tempuri.org/ISSService/GetRemoteAddressResponse")>  _
        Function GetRemoteAddress() As String
        
        ''' <summary>
        ''' The Task form frees the calling thread while the reply is awaited; the reply itself is
        ''' the same string as in the blocking form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetRemoteAddress", ReplyAction:="http://tempuri.org/ISSService/GetRemoteAddressResponse")>  _
        Function GetRemoteAddressAsync() As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Data is also a Date, so the same Kind rule applies.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetSmartWebClients", ReplyAction:="http://tempuri.org/ISSService/GetSmartWebClientsResponse")>  _
        Function GetSmartWebClients(ByVal Data As Date) As SmartwebClientList
        
        ''' <summary>
        ''' The whole SmartwebClientList comes back in one reply message, so a large list can exceed
        ''' the binding's MaxReceivedMessageSize quota and fail on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetSmartWebClients", ReplyAction:="http://tempuri.org/ISSService/GetSmartWebClientsResponse")>  _
        Function GetSmartWebClientsAsync(ByVal Data As Date) As System.Threading.Tasks.Task(Of SmartwebClientList)
        
        ''' <summary>
        ''' From here on, each operation takes one request object. Fields can be added to the data
        ''' contract without changing the method signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetClientStatus", ReplyAction:="http://tempuri.org/ISSService/GetClientStatusResponse")>  _
        Function GetClientStatus(ByVal clientStatusRequest As clientStatusRequest) As clientStatusResult
        
        ''' <summary>
        ''' The Action string is what routes the request on SOAP bindings, so a mismatch with the
        ''' service's value is answered with a fault rather than reaching the operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetClientStatus", ReplyAction:="http://tempuri.org/ISSService/GetClientStatusResponse")>  _
        Function GetClientStatusAsync(ByVal clientStatusRequest As clientStatusRequest) As System.Threading.Tasks.Task(Of clientStatusResult)
        
        ''' <summary>
        ''' The entire request list travels in a single message, so the message size grows with the
        ''' number of entries, and the binding's quotas apply to the whole batch at once.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetSSBackupInfo", ReplyAction:="http://tempuri.org/ISSService/SetSSBackupInfoResponse")>  _
        Function SetSSBackupInfo(ByVal setSSBackupInfoRequestList As SetSSBackupInfoRequestList) As SetSSBackupInfoResult
        
        ''' <summary>
        ''' No operation here sets IsOneWay, so even this Set call waits for a SetSSBackupInfoResult
        ''' reply before the Task completes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetSSBackupInfo", ReplyAction:="http://tempuri.org/ISSService/SetSSBackupInfoResponse")>  _
        Function SetSSBackupInfoAsync(ByVal setSSBackupInfoRequestList As SetSSBackupInfoRequestList) As System.Threading.Tasks.Task(Of SetSSBackupInfoResult)
        
        ''' <summary>
        ''' The parameter name here starts with a capital letter, unlike most others below; because
        ''' it is also the body element name, it must match the service's name exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetDriverRegistration", ReplyAction:="http://tempuri.org/ISSService/SetDriverRegistrationResponse")>  _
        Function SetDriverRegistration(ByVal DriverRegistrationRequest As DriverRegistrationRequest) As DriverRegistrationResult
        
        ''' <summary>
        ''' The Task form keeps the DriverRegistrationRequest parameter name and type identical to
        ''' the blocking half, which the pairing needs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetDriverRegistration", ReplyAction:="http://tempuri.org/ISSService/SetDriverRegistrationResponse")>  _
        Function SetDriverRegistrationAsync(ByVal DriverRegistrationRequest As DriverRegistrationRequest) As System.Threading.Tasks.Task(Of DriverRegistrationResult)
        
        ''' <summary>
        ''' Request and result are separate data contract types per operation, so changing
        ''' SaveLoginIMEIResult affects only this operation and its twin.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SaveLoginIMEI", ReplyAction:="http://tempuri.org/ISSService/SaveLoginIMEIResponse")>  _
        Function SaveLoginIMEI(ByVal saveLoginIMEIRequest As SaveLoginIMEIRequest) As SaveLoginIMEIResult
        
        ''' <summary>
        ''' An await on this Task rethrows communication or fault exceptions from the call, so
        ''' callers need their error handling around the await.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SaveLoginIMEI", ReplyAction:="http://tempuri.org/ISSService/SaveLoginIMEIResponse")>  _
        Function SaveLoginIMEIAsync(ByVal saveLoginIMEIRequest As SaveLoginIMEIRequest) As System.Threading.Tasks.Task(Of SaveLoginIMEIResult)
        
        ''' <summary>
        ''' This follows the same request and result pattern, with one request object in and one
        ''' result object back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/ResetPasswordIMEI", ReplyAction:="http://tempuri.org/ISSService/ResetPasswordIMEIResponse")>  _
        Function ResetPasswordIMEI(ByVal resetPasswordIMEIRequest As ResetPasswordIMEIRequest) As ResetPasswordIMEIResult
        
        ''' <summary>
        ''' The Task form must keep the same ReplyAction, or the reply cannot be matched to this
        ''' operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/ResetPasswordIMEI", ReplyAction:="http://tempuri.org/ISSService/ResetPasswordIMEIResponse")>  _
        Function ResetPasswordIMEIAsync(ByVal resetPasswordIMEIRequest As ResetPasswordIMEIRequest) As System.Threading.Tasks.Task(Of ResetPasswordIMEIResult)
        
        ''' <summary>
        ''' The request object carries all inputs for this call; because the contract allows no
        ''' session, nothing from an earlier call is available to it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/ConnectLoginIMEI", ReplyAction:="http://tempuri.org/ISSService/ConnectLoginIMEIResponse")>  _
        Function ConnectLoginIMEI(ByVal connectLoginIMEIRequest As ConnectLoginIMEIRequest) As ConnectLoginIMEIResult
        
        ''' <summary>
        ''' The Task form is paired with ConnectLoginIMEI through the shared Action and ReplyAction.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/ConnectLoginIMEI", ReplyAction:="http://tempuri.org/ISSService/ConnectLoginIMEIResponse")>  _
        Function ConnectLoginIMEIAsync(ByVal connectLoginIMEIRequest As ConnectLoginIMEIRequest) As System.Threading.Tasks.Task(Of ConnectLoginIMEIResult)
        
        ''' <summary>
        ''' The return type is named Response rather than Result, but only the ReplyAction string
        ''' and the data contract decide what is sent, so the type name has no effect on the
        ''' message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SendMessageChatAPI", ReplyAction:="http://tempuri.org/ISSService/SendMessageChatAPIResponse")>  _
        Function SendMessageChatAPI(ByVal sendMessageChatAPIRequest As SendMessageChatAPIRequest) As SendMessageChatAPIResponse
        
        ''' <summary>
        ''' The Task form returns the same SendMessageChatAPIResponse type as the blocking half.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SendMessageChatAPI", ReplyAction:="http://tempuri.org/ISSService/SendMessageChatAPIResponse")>  _
        Function SendMessageChatAPIAsync(ByVal sendMessageChatAPIRequest As SendMessageChatAPIRequest) As System.Threading.Tasks.Task(Of SendMessageChatAPIResponse)
        
        ''' <summary>
        ''' The parameter name is capitalized here, and it must stay unchanged because it names the
        ''' body element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetDeleteUser", ReplyAction:="http://tempuri.org/ISSService/SetDeleteUserResponse")>  _
        Function SetDeleteUser(ByVal DeleteUserRequest As DeleteUserRequest) As DeleteUserResult
        
        ''' <summary>
        ''' Like every Set operation here, this is request-reply, so the Task completes only when
        ''' the DeleteUserResult arrives.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SetDeleteUser", ReplyAction:="http://tempuri.org/ISSService/SetDeleteUserResponse")>  _
        Function SetDeleteUserAsync(ByVal DeleteUserRequest As DeleteUserRequest) As System.Threading.Tasks.Task(Of DeleteUserResult)
        
        ''' <summary>
        ''' The result type wraps the reply, so new fields can be read without changing this
        ''' signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetBalanceKeys", ReplyAction:="http://tempuri.org/ISSService/GetBalanceKeysResponse")>  _
        Function GetBalanceKeys(ByVal getBalanceKeysRequest As GetBalanceKeysRequest) As GetBalanceKeysResult
        
        ''' <summary>
        ''' The Task form keeps the same request type and parameter name as GetBalanceKeys.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetBalanceKeys", ReplyAction:="http://tempuri.org/ISSService/GetBalanceKeysResponse")>  _
        Function GetBalanceKeysAsync(ByVal getBalanceKeysRequest As GetBalanceKeysRequest) As System.Threading.Tasks.Task(Of GetBalanceKeysResult)
        
        ''' <summary>
        ''' GetIMEIXml, which takes a request object, and GetIMEI__XML, which takes positional
        ''' arguments, are separate operations with separate actions, not aliases.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetIMEIXml", ReplyAction:="http://tempuri.org/ISSService/GetIMEIXmlResponse")>  _
        Function GetIMEIXml(ByVal getIMEIXmlRequest As GetIMEIXmlRequest) As GetIMEIXmlResult
        
        ''' <summary>
        ''' Unlike GetIMEI__XML, which returns an IMEI_Xml array directly, this returns a single
        ''' GetIMEIXmlResult wrapper object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/GetIMEIXml", ReplyAction:="http://tempuri.org/ISSService/GetIMEIXmlResponse")>  _
        Function GetIMEIXmlAsync(ByVal getIMEIXmlRequest As GetIMEIXmlRequest) As System.Threading.Tasks.Task(Of GetIMEIXmlResult)
        
        ''' <summary>
        ''' The reply type follows the Response naming, as SendMessageChatAPI does, and its wire
        ''' form is again set by ReplyAction and the data contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SendMessageTwilioAPI", ReplyAction:="http://tempuri.org/ISSService/SendMessageTwilioAPIResponse")>  _
        Function SendMessageTwilioAPI(ByVal sendMessageTwilioAPIRequest As SendMessageTwilioAPIRequest) As SendMessageTwilioAPIResponse
        
        ''' <summary>
        ''' This closes the last pair; a new operation added to this interface needs both halves
        ''' with matching Action and ReplyAction strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSService/SendMessageTwilioAPI", ReplyAction:="http://tempuri.org/ISSService/SendMessageTwilioAPIResponse")>  _
        Function SendMessageTwilioAPIAsync(ByVal sendMessageTwilioAPIRequest As SendMessageTwilioAPIRequest) As System.Threading.Tasks.Task(Of SendMessageTwilioAPIResponse)
    End Interface

End Namespace
