' Declares the WCF service contract through which client code calls a remote service. A proxy or
' channel implementing IService turns each method call into a SOAP request whose Action header
' comes from that method's OperationContract attribute, and the service routes the request by that
' Action. Every operation appears twice, as a blocking method and as a Task-returning Async twin
' with the same Action, so both are one operation on the wire. The interface holds no state and
' fixes no call order. Arguments take four shapes: plain values, a cSyroLorMsg, a Token and
' TokenSalt pair ahead of plain values, or a single request object.
Namespace syroLor.Service
    
    ''' <summary>
    ''' Endpoint configuration finds this contract by ConfigurationName, not by the type's name. The
    ''' interface can therefore be renamed without touching configuration, but changing this string
    ''' requires the endpoint's contract setting to change with it. GeneratedCodeAttribute marks the
    ''' interface as produced by System.ServiceModel tooling, and code-analysis tools use that mark
    ''' to skip it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="syroLor.Service.IService")>  _
    Public Interface IService
        
        ''' <summary>
        ''' Takes no arguments, and a Boolean comes back only when the request reaches the service
        ''' and a reply arrives. If the endpoint cannot be reached or the timeout passes, WCF
        ''' throws, for example EndpointNotFoundException or TimeoutException, instead of returning
        ''' False. A liveness check must therefore handle both the value and the exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/Online", ReplyAction:="http://tempuri.org/IService/OnlineResponse")>  _
        Function Online() As Boolean
        
        ''' <summary>
        ''' Shares its Action and ReplyAction with Online, so WCF treats this Task-returning method
        ''' as the asynchronous form of the same operation rather than as a second one; the Async
        ''' suffix is what pairs the names. The Task completes with the same Boolean, or faults with
        ''' the exception the blocking call would have thrown. Every Async method below is paired
        ''' the same way, so an edit to one twin's Action must be mirrored in the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/Online", ReplyAction:="http://tempuri.org/IService/OnlineResponse")>  _
        Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' DriverID is sent as a String element, and the reply deserializes into one Position. If
        ''' the service returns no Position, the call yields Nothing rather than throwing, so
        ''' callers should test the result before reading its members.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverPosition", ReplyAction:="http://tempuri.org/IService/GetDriverPositionResponse")>  _
        Function GetDriverPosition(ByVal DriverID As String) As Position
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverPosition", ReplyAction:="http://tempuri.org/IService/GetDriverPositionResponse")>  _
        Function GetDriverPositionAsync(ByVal DriverID As String) As System.Threading.Tasks.Task(Of Position)
        
        ''' <summary>
        ''' Every argument, including lat, lng and sMaxCars, is declared String, so the service
        ''' receives exactly the text the caller builds, with no numeric conversion on the client.
        ''' For example, Double -23.55 formatted under a culture with a comma separator becomes
        ''' "-23,55", and a limit of 10 cars must be passed as "10". A null array arrives as Nothing
        ''' and an empty one as a zero-length array, so check for both.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDrivePositionAll", ReplyAction:="http://tempuri.org/IService/GetDrivePositionAllResponse")>  _
        Function GetDrivePositionAll(ByVal lat As String, ByVal lng As String, ByVal sCoopID As String, ByVal sCartype As String, ByVal sMaxCars As String) As Position()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDrivePositionAll", ReplyAction:="http://tempuri.org/IService/GetDrivePositionAllResponse")>  _
        Function GetDrivePositionAllAsync(ByVal lat As String, ByVal lng As String, ByVal sCoopID As String, ByVal sCartype As String, ByVal sMaxCars As String) As System.Threading.Tasks.Task(Of Position())
        
        ''' <summary>
        ''' ticket, os and coop are all String and positional, so swapping two of them still
        ''' compiles and sends the values under the wrong element names. SetCancelTicketPool below
        ''' has the identical argument list and return type and differs only in Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetInfoTicketPool", ReplyAction:="http://tempuri.org/IService/GetInfoTicketPoolResponse")>  _
        Function GetInfoTicketPool(ByVal ticket As String, ByVal os As String, ByVal coop As String) As cCorridaJson
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetInfoTicketPool", ReplyAction:="http://tempuri.org/IService/GetInfoTicketPoolResponse")>  _
        Function GetInfoTicketPoolAsync(ByVal ticket As String, ByVal os As String, ByVal coop As String) As System.Threading.Tasks.Task(Of cCorridaJson)
        
        ''' <summary>
        ''' Same signature as GetInfoTicketPool. The method chosen is the only thing that sets the
        ''' request's Action, so a copied call that forgets to switch methods reaches the
        ''' GetInfoTicketPool handler instead.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCancelTicketPool", ReplyAction:="http://tempuri.org/IService/SetCancelTicketPoolResponse")>  _
        Function SetCancelTicketPool(ByVal ticket As String, ByVal os As String, ByVal coop As String) As cCorridaJson
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCancelTicketPool", ReplyAction:="http://tempuri.org/IService/SetCancelTicketPoolResponse")>  _
        Function SetCancelTicketPoolAsync(ByVal ticket As String, ByVal os As String, ByVal coop As String) As System.Threading.Tasks.Task(Of cCorridaJson)
        
        ''' <summary>
        ''' Unlike GetDrivePositionAll, vLat, vLng and vRadius are Double here, and WCF writes
        ''' doubles in XML form with a period whatever the client culture, so -23.55 always goes out
        ''' as -23.55. vLivres is an Integer, and CodGarnevio, Usuario and vArea are text. The
        ''' Boolean is the service's reply, while transport failures throw.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageVehiclesInRadius", ReplyAction:="http://tempuri.org/IService/SetMessageVehiclesInRadiusResponse")>  _
        Function SetMessageVehiclesInRadius(ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer, ByVal CodGarnevio As String, ByVal Usuario As String, ByVal vArea As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageVehiclesInRadius", ReplyAction:="http://tempuri.org/IService/SetMessageVehiclesInRadiusResponse")>  _
        Function SetMessageVehiclesInRadiusAsync(ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer, ByVal CodGarnevio As String, ByVal Usuario As String, ByVal vArea As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Sends the whole cMotoristaSendSYROLOR array in one request, so its size is bounded by
        ''' the binding's message-size limits; a batch that is too large fails the call rather than
        ''' being split. Nothing is sent as a nil element and an empty array as an empty one, so the
        ''' two arrive as different XML.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetUpdateDataDriving", ReplyAction:="http://tempuri.org/IService/SetUpdateDataDrivingResponse")>  _
        Function SetUpdateDataDriving(ByVal MotoristaSendSYROLORList() As cMotoristaSendSYROLOR) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetUpdateDataDriving", ReplyAction:="http://tempuri.org/IService/SetUpdateDataDrivingResponse")>  _
        Function SetUpdateDataDrivingAsync(ByVal MotoristaSendSYROLORList() As cMotoristaSendSYROLOR) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Two String arguments go in and one String comes out, so any structure in the reply is
        ''' the caller's to parse. Action strings are matched exactly, so the lower-case getPendList
        ''' spelling must stay as it is to reach the service's handler.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/getPendList", ReplyAction:="http://tempuri.org/IService/getPendListResponse")>  _
        Function getPendList(ByVal CodGarnevio As String, ByVal Tipo As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/getPendList", ReplyAction:="http://tempuri.org/IService/getPendListResponse")>  _
        Function getPendListAsync(ByVal CodGarnevio As String, ByVal Tipo As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' The operations from here through SetPendUPT all take the same cSyroLorMsg type. The Action
        ''' alone decides what the service does with the message, so copying a call and forgetting
        ''' to switch the method sends the same content to a different handler. SetCorridaPend
        ''' returns String, while its siblings return Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaPend", ReplyAction:="http://tempuri.org/IService/SetCorridaPendResponse")>  _
        Function SetCorridaPend(ByVal sMsg As cSyroLorMsg) As String
        
        ''' <summary>
        ''' Awaiting this yields a String, so a helper written for the Boolean-returning cSyroLorMsg
        ''' twins below cannot be reused here without change.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaPend", ReplyAction:="http://tempuri.org/IService/SetCorridaPendResponse")>  _
        Function SetCorridaPendAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Takes the same cSyroLorMsg as SetCorridaPend but returns Boolean. The contract does not
        ''' link the two or enforce an order between them. False is a reply from the service, while
        ''' faults, timeouts and unreachable endpoints surface as exceptions, so the two outcomes
        ''' need separate handling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaPendCanc", ReplyAction:="http://tempuri.org/IService/SetCorridaPendCancResponse")>  _
        Function SetCorridaPendCanc(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaPendCanc", ReplyAction:="http://tempuri.org/IService/SetCorridaPendCancResponse")>  _
        Function SetCorridaPendCancAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One message object carries all the inputs for this group. Adding a field to cSyroLorMsg
        ''' therefore changes what every operation in the group sends, not just this one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetChamExpira", ReplyAction:="http://tempuri.org/IService/SetChamExpiraResponse")>  _
        Function SetChamExpira(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetChamExpira", ReplyAction:="http://tempuri.org/IService/SetChamExpiraResponse")>  _
        Function SetChamExpiraAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Differs from SetChamExpira above only in its Action; the message type, return type and
        ''' reply handling are identical.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetTempo", ReplyAction:="http://tempuri.org/IService/SetTempoResponse")>  _
        Function SetTempo(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetTempo", ReplyAction:="http://tempuri.org/IService/SetTempoResponse")>  _
        Function SetTempoAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' The Boolean is the only feedback this operation gives. A caller that needs detail beyond
        ''' success or failure gets none from this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetRecusar", ReplyAction:="http://tempuri.org/IService/SetRecusarResponse")>  _
        Function SetRecusar(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetRecusar", ReplyAction:="http://tempuri.org/IService/SetRecusarResponse")>  _
        Function SetRecusarAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' The underscore and upper-case letters are part of the Action string, which WCF matches
        ''' exactly. The method name and Action must keep this spelling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetUPDATE_HISTORICO", ReplyAction:="http://tempuri.org/IService/SetUPDATE_HISTORICOResponse")>  _
        Function SetUPDATE_HISTORICO(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetUPDATE_HISTORICO", ReplyAction:="http://tempuri.org/IService/SetUPDATE_HISTORICOResponse")>  _
        Function SetUPDATE_HISTORICOAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Sends one cSyroLorMsg and waits for a Boolean. Handling several messages means one
        ''' request and reply per message, because the contract offers no array form of cSyroLorMsg
        ''' for this group.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetChamUptGrupo", ReplyAction:="http://tempuri.org/IService/SetChamUptGrupoResponse")>  _
        Function SetChamUptGrupo(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetChamUptGrupo", ReplyAction:="http://tempuri.org/IService/SetChamUptGrupoResponse")>  _
        Function SetChamUptGrupoAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Despite GET in its name, it carries a cSyroLorMsg body like its neighbours; the name has
        ''' no effect on how WCF sends the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetPEND_GET", ReplyAction:="http://tempuri.org/IService/SetPEND_GETResponse")>  _
        Function SetPEND_GET(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetPEND_GET", ReplyAction:="http://tempuri.org/IService/SetPEND_GETResponse")>  _
        Function SetPEND_GETAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Takes the same cSyroLorMsg as the other Set* calls. The Action is the only thing separating
        ''' this operation from its siblings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCancela", ReplyAction:="http://tempuri.org/IService/SetCancelaResponse")>  _
        Function SetCancela(ByVal sMsg As cSyroLorMsg) As Boolean
        
        ''' <summary>
        ''' Async twin of SetCancela. The request is already under way once the method returns, and
        ''' the Task has no cancellation, so discarding the Task does not stop the operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCancela", ReplyAction:="http://tempuri.org/IService/SetCancelaResponse")>  _
        Function SetCancelaAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Same cSyroLorMsg-in, Boolean-out form as the rest of the group. False here is the
        ''' service's reply, not a sign that the message failed to arrive.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetQTA", ReplyAction:="http://tempuri.org/IService/SetQTAResponse")>  _
        Function SetQTA(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetQTA", ReplyAction:="http://tempuri.org/IService/SetQTAResponse")>  _
        Function SetQTAAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Last operation of the cSyroLorMsg group described above. SetSEND_MSG_COOP further down
        ''' also takes a cSyroLorMsg, but under its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetPendUPT", ReplyAction:="http://tempuri.org/IService/SetPendUPTResponse")>  _
        Function SetPendUPT(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetPendUPT", ReplyAction:="http://tempuri.org/IService/SetPendUPTResponse")>  _
        Function SetPendUPTAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Sends codGarnevio and a Boolean flag and gets an Integer back. GetApoio below takes only
        ''' codGarnevio and also returns an Integer, but nothing in the contract ties the two calls
        ''' together.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoio", ReplyAction:="http://tempuri.org/IService/SetApoioResponse")>  _
        Function SetApoio(ByVal codGarnevio As String, ByVal apoio As Boolean) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoio", ReplyAction:="http://tempuri.org/IService/SetApoioResponse")>  _
        Function SetApoioAsync(ByVal codGarnevio As String, ByVal apoio As Boolean) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Adds pontoID to SetApoio's arguments and returns a cResponseString instead of a bare
        ''' Integer. SetApoioPontoWithUser extends this list again with usuario and area.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoioPonto", ReplyAction:="http://tempuri.org/IService/SetApoioPontoResponse")>  _
        Function SetApoioPonto(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer) As cResponseString
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoioPonto", ReplyAction:="http://tempuri.org/IService/SetApoioPontoResponse")>  _
        Function SetApoioPontoAsync(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer) As System.Threading.Tasks.Task(Of cResponseString)
        
        ''' <summary>
        ''' Same first three arguments as SetApoioPonto, followed by usuario and area as text. Both
        ''' strings are positional, so passing them in the wrong order compiles and sends each one
        ''' under the other's element name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoioPontoWithUser", ReplyAction:="http://tempuri.org/IService/SetApoioPontoWithUserResponse")>  _
        Function SetApoioPontoWithUser(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer, ByVal usuario As String, ByVal area As String) As cResponseString
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetApoioPontoWithUser", ReplyAction:="http://tempuri.org/IService/SetApoioPontoWithUserResponse")>  _
        Function SetApoioPontoWithUserAsync(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer, ByVal usuario As String, ByVal area As String) As System.Threading.Tasks.Task(Of cResponseString)
        
        ''' <summary>
        ''' Reads back an Integer for one codGarnevio. A reply of 0 is a value from the service,
        ''' while failure to reach the service throws.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetApoio", ReplyAction:="http://tempuri.org/IService/GetApoioResponse")>  _
        Function GetApoio(ByVal codGarnevio As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetApoio", ReplyAction:="http://tempuri.org/IService/GetApoioResponse")>  _
        Function GetApoioAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Returns a String array for one codGarnevio. It may arrive as Nothing or empty depending
        ''' on what the service sends, so guard against both before indexing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetApoioList", ReplyAction:="http://tempuri.org/IService/GetApoioListResponse")>  _
        Function GetApoioList(ByVal codGarnevio As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetApoioList", ReplyAction:="http://tempuri.org/IService/GetApoioListResponse")>  _
        Function GetApoioListAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of String())
        
        ''' <summary>
        ''' This operation takes plain arguments. SetSEND_MSG_COOP below takes a cSyroLorMsg under its
        ''' own Action. The two are separate operations, and neither calls the other through this
        ''' contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SendMsgCoop", ReplyAction:="http://tempuri.org/IService/SendMsgCoopResponse")>  _
        Function SendMsgCoop(ByVal sCorridaID As Integer, ByVal sMsg As String, ByVal sCoop As String) As Boolean
        
        ''' <summary>
        ''' sCorridaID is an Integer, so ids above 2,147,483,647 cannot be passed here, unlike the
        ''' Long vNumcham of the Web operations further down.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SendMsgCoop", ReplyAction:="http://tempuri.org/IService/SendMsgCoopResponse")>  _
        Function SendMsgCoopAsync(ByVal sCorridaID As Integer, ByVal sMsg As String, ByVal sCoop As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Whatever the service needs travels inside the cSyroLorMsg object rather than as
        ''' SendMsgCoop's three separate elements.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetSEND_MSG_COOP", ReplyAction:="http://tempuri.org/IService/SetSEND_MSG_COOPResponse")>  _
        Function SetSEND_MSG_COOP(ByVal sMsg As cSyroLorMsg) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetSEND_MSG_COOP", ReplyAction:="http://tempuri.org/IService/SetSEND_MSG_COOPResponse")>  _
        Function SetSEND_MSG_COOPAsync(ByVal sMsg As cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Unlike Online, this carries a codGarnevio argument. Each call is a single request and
        ''' reply, so a repeating signal needs a timer or loop outside this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetAliveSyroLor", ReplyAction:="http://tempuri.org/IService/SetAliveSyroLorResponse")>  _
        Function SetAliveSyroLor(ByVal codGarnevio As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetAliveSyroLor", ReplyAction:="http://tempuri.org/IService/SetAliveSyroLorResponse")>  _
        Function SetAliveSyroLorAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' The six positional arguments mix types: vVTR, vMessage and vAtendente are String, while
        ''' vCorridaID and vDelete are Integer. Because vDelete is an Integer rather than a Boolean,
        ''' any integer reaches the service unchanged; the contract does not restrict it to 0 or 1.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageQtir11", ReplyAction:="http://tempuri.org/IService/SetMessageQtir11Response")>  _
        Function SetMessageQtir11(ByVal CodGarnevio As String, ByVal vVTR As String, ByVal vMessage As String, ByVal vCorridaID As Integer, ByVal vAtendente As String, ByVal vDelete As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageQtir11", ReplyAction:="http://tempuri.org/IService/SetMessageQtir11Response")>  _
        Function SetMessageQtir11Async(ByVal CodGarnevio As String, ByVal vVTR As String, ByVal vMessage As String, ByVal vCorridaID As Integer, ByVal vAtendente As String, ByVal vDelete As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Starts the Token group. Token and TokenSalt lead every call in it and travel as plain
        ''' elements of each request, and nothing in this contract computes, caches or renews them,
        ''' so the caller supplies both every time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetOccupied", ReplyAction:="http://tempuri.org/IService/SetOccupiedResponse")>  _
        Function SetOccupied(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetOccupied", ReplyAction:="http://tempuri.org/IService/SetOccupiedResponse")>  _
        Function SetOccupiedAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Takes exactly the same five arguments as SetOccupied and differs only in Action and in
        ''' returning String instead of Integer. The method chosen is what decides which handler
        ''' runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetCallBack", ReplyAction:="http://tempuri.org/IService/GetCallBackResponse")>  _
        Function GetCallBack(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetCallBack", ReplyAction:="http://tempuri.org/IService/GetCallBackResponse")>  _
        Function GetCallBackAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Inserts vMensagem ahead of vOrigin in the SetOccupied argument list. vOrigin moves from
        ''' fifth to sixth position, which matters to any caller passing arguments positionally.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageFromClient", ReplyAction:="http://tempuri.org/IService/SetMessageFromClientResponse")>  _
        Function SetMessageFromClient(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vMensagem As String, ByVal vOrigin As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageFromClient", ReplyAction:="http://tempuri.org/IService/SetMessageFromClientResponse")>  _
        Function SetMessageFromClientAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vMensagem As String, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Sends a whole clsCorridaMensagem array in one request under a single Token. An oversized
        ''' list fails against the binding's message-size limits rather than being split.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageFromCoopToClient", ReplyAction:="http://tempuri.org/IService/SetMessageFromCoopToClientResponse")>  _
        Function SetMessageFromCoopToClient(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaMensagemList() As clsCorridaMensagem) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMessageFromCoopToClient", ReplyAction:="http://tempuri.org/IService/SetMessageFromCoopToClientResponse")>  _
        Function SetMessageFromCoopToClientAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaMensagemList() As clsCorridaMensagem) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Returns a plain String for vCodEmpresa. GetListCompany below searches by vName and
        ''' returns a ListCompany, so the two differ in both input key and result shape.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetNameCompany", ReplyAction:="http://tempuri.org/IService/GetNameCompanyResponse")>  _
        Function GetNameCompany(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCodEmpresa As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetNameCompany", ReplyAction:="http://tempuri.org/IService/GetNameCompanyResponse")>  _
        Function GetNameCompanyAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCodEmpresa As String) As System.Threading.Tasks.Task(Of String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompany", ReplyAction:="http://tempuri.org/IService/GetListCompanyResponse")>  _
        Function GetListCompany(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vName As String) As ListCompany
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompany", ReplyAction:="http://tempuri.org/IService/GetListCompanyResponse")>  _
        Function GetListCompanyAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vName As String) As System.Threading.Tasks.Task(Of ListCompany)
        
        ''' <summary>
        ''' The phone number goes as text in vPhone, so its format is whatever the caller passes.
        ''' The reply is a cResponseString, the same type the SetApoioPonto calls return.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetValidateWappa", ReplyAction:="http://tempuri.org/IService/GetValidateWappaResponse")>  _
        Function GetValidateWappa(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vPhone As String) As cResponseString
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetValidateWappa", ReplyAction:="http://tempuri.org/IService/GetValidateWappaResponse")>  _
        Function GetValidateWappaAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vPhone As String) As System.Threading.Tasks.Task(Of cResponseString)
        
        ''' <summary>
        ''' vLat and vLng are Double here, written independently of culture as in
        ''' SetMessageVehiclesInRadius. vArea is sent as text beside them, and the reply is an
        ''' AreaInfoResult.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetAreaInfo", ReplyAction:="http://tempuri.org/IService/GetAreaInfoResponse")>  _
        Function GetAreaInfo(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vArea As String) As AreaInfoResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetAreaInfo", ReplyAction:="http://tempuri.org/IService/GetAreaInfoResponse")>  _
        Function GetAreaInfoAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vArea As String) As System.Threading.Tasks.Task(Of AreaInfoResult)
        
        ''' <summary>
        ''' codGarnevio is sent as its own element beside the request object, so setting a similar
        ''' field inside the request does not replace this argument. GetSyroLorDiscountAllowed and
        ''' GetSmartbotFormaPgtoList follow the same request-plus-codGarnevio pattern.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetPaIdFromCoop", ReplyAction:="http://tempuri.org/IService/GetPaIdFromCoopResponse")>  _
        Function GetPaIdFromCoop(ByVal getPaIdFromCoopRequest As GetPaIdFromCoopRequest, ByVal codGarnevio As String) As GetPaIdFromCoopResponse
        
        ''' <summary>
        ''' If the request object is Nothing, the call still goes out with a nil element instead of
        ''' failing on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetPaIdFromCoop", ReplyAction:="http://tempuri.org/IService/GetPaIdFromCoopResponse")>  _
        Function GetPaIdFromCoopAsync(ByVal getPaIdFromCoopRequest As GetPaIdFromCoopRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of GetPaIdFromCoopResponse)
        
        ''' <summary>
        ''' vTitulo is the only argument after Token, TokenSalt and vCodGarnevio, and the reply is a
        ''' cDriverAccountBalanceResult. GetDriverAccountRepasse below starts with the same four
        ''' arguments.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverAccountBalance", ReplyAction:="http://tempuri.org/IService/GetDriverAccountBalanceResponse")>  _
        Function GetDriverAccountBalance(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String) As cDriverAccountBalanceResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverAccountBalance", ReplyAction:="http://tempuri.org/IService/GetDriverAccountBalanceResponse")>  _
        Function GetDriverAccountBalanceAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String) As System.Threading.Tasks.Task(Of cDriverAccountBalanceResult)
        
        ''' <summary>
        ''' vValor is String, so text such as "10.50" or "10,50" is sent exactly as built, while
        ''' vIdCredito is an Integer. Despite the Get prefix, the arguments travel in the request
        ''' body like every other call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverAccountRepasse", ReplyAction:="http://tempuri.org/IService/GetDriverAccountRepasseResponse")>  _
        Function GetDriverAccountRepasse(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String, ByVal vValor As String, ByVal vIdCredito As Integer) As cDriverAccountRepasseResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriverAccountRepasse", ReplyAction:="http://tempuri.org/IService/GetDriverAccountRepasseResponse")>  _
        Function GetDriverAccountRepasseAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String, ByVal vValor As String, ByVal vIdCredito As Integer) As System.Threading.Tasks.Task(Of cDriverAccountRepasseResult)
        
        ''' <summary>
        ''' From here on, several operations take one request object and return one result object.
        ''' New inputs are added as fields of the request type rather than as new parameters, so the
        ''' operation's element list stays unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaAvaliacaoDriver", ReplyAction:="http://tempuri.org/IService/SetCorridaAvaliacaoDriverResponse")>  _
        Function SetCorridaAvaliacaoDriver(ByVal CorridaAvaliacaoDriverRequest As cCorridaAvaliacaoDriverRequest) As cCorridaAvaliacaoDriverResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetCorridaAvaliacaoDriver", ReplyAction:="http://tempuri.org/IService/SetCorridaAvaliacaoDriverResponse")>  _
        Function SetCorridaAvaliacaoDriverAsync(ByVal CorridaAvaliacaoDriverRequest As cCorridaAvaliacaoDriverRequest) As System.Threading.Tasks.Task(Of cCorridaAvaliacaoDriverResult)
        
        ''' <summary>
        ''' The request type DispatchSyroLorRequest shares its name with the parameter. Only the type
        ''' matters for serialization, but the parameter name still forms the element name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/DispatchSyroLor", ReplyAction:="http://tempuri.org/IService/DispatchSyroLorResponse")>  _
        Function DispatchSyroLor(ByVal DispatchSyroLorRequest As DispatchSyroLorRequest) As RespDisp
        
        ''' <summary>
        ''' Returns RespDisp, which breaks the Request and Result naming of the neighbouring types,
        ''' so code that pairs types by name will not find it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/DispatchSyroLor", ReplyAction:="http://tempuri.org/IService/DispatchSyroLorResponse")>  _
        Function DispatchSyroLorAsync(ByVal DispatchSyroLorRequest As DispatchSyroLorRequest) As System.Threading.Tasks.Task(Of RespDisp)
        
        ''' <summary>
        ''' Uses different request and result types from SetCorridaAvaliacaoDriver above. The two
        ''' are separate operations, so filling one request type has no effect on the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetAvaliacaoSyroLor", ReplyAction:="http://tempuri.org/IService/SetAvaliacaoSyroLorResponse")>  _
        Function SetAvaliacaoSyroLor(ByVal AvaliacaoSyroLorRequest As AvaliacaoSyroLorRequest) As AvaliacaoSyroLorResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetAvaliacaoSyroLor", ReplyAction:="http://tempuri.org/IService/SetAvaliacaoSyroLorResponse")>  _
        Function SetAvaliacaoSyroLorAsync(ByVal AvaliacaoSyroLorRequest As AvaliacaoSyroLorRequest) As System.Threading.Tasks.Task(Of AvaliacaoSyroLorResult)
        
        ''' <summary>
        ''' No Token pair is sent beside the request, so anything the service checks must be carried
        ''' inside MotivoCancelamentoSyroLorRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMotivoCancelamentoSyroLor", ReplyAction:="http://tempuri.org/IService/SetMotivoCancelamentoSyroLorResponse")>  _
        Function SetMotivoCancelamentoSyroLor(ByVal MotivoCancelamentoSyroLorRequest As MotivoCancelamentoSyroLorRequest) As MotivoCancelamentoSyroLorResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetMotivoCancelamentoSyroLor", ReplyAction:="http://tempuri.org/IService/SetMotivoCancelamentoSyroLorResponse")>  _
        Function SetMotivoCancelamentoSyroLorAsync(ByVal MotivoCancelamentoSyroLorRequest As MotivoCancelamentoSyroLorRequest) As System.Threading.Tasks.Task(Of MotivoCancelamentoSyroLorResult)
        
        ''' <summary>
        ''' A request-object counterpart to the plain-argument message calls such as
        ''' SetMessageQtir11. The two paths use different Actions and types and share no handler
        ''' through this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SendMessageToDriver", ReplyAction:="http://tempuri.org/IService/SendMessageToDriverResponse")>  _
        Function SendMessageToDriver(ByVal MessageToDriverRequest As MessageToDriverRequest) As MessageToDriverResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SendMessageToDriver", ReplyAction:="http://tempuri.org/IService/SendMessageToDriverResponse")>  _
        Function SendMessageToDriverAsync(ByVal MessageToDriverRequest As MessageToDriverRequest) As System.Threading.Tasks.Task(Of MessageToDriverResult)
        
        ''' <summary>
        ''' Any failure detail the service reports must come through ChangePaymentTypeResult, while
        ''' transport failures throw.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/ChangePaymentType", ReplyAction:="http://tempuri.org/IService/ChangePaymentTypeResponse")>  _
        Function ChangePaymentType(ByVal ChangePaymentTypeRequest As ChangePaymentTypeRequest) As ChangePaymentTypeResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/ChangePaymentType", ReplyAction:="http://tempuri.org/IService/ChangePaymentTypeResponse")>  _
        Function ChangePaymentTypeAsync(ByVal ChangePaymentTypeRequest As ChangePaymentTypeRequest) As System.Threading.Tasks.Task(Of ChangePaymentTypeResult)
        
        ''' <summary>
        ''' XML element names are case-sensitive, so the lower-case g in getDriversInfoRequest is
        ''' part of what the service expects and must stay.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriversInfo", ReplyAction:="http://tempuri.org/IService/GetDriversInfoResponse")>  _
        Function GetDriversInfo(ByVal getDriversInfoRequest As GetDriversInfoRequest) As GetDriversInfoResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetDriversInfo", ReplyAction:="http://tempuri.org/IService/GetDriversInfoResponse")>  _
        Function GetDriversInfoAsync(ByVal getDriversInfoRequest As GetDriversInfoRequest) As System.Threading.Tasks.Task(Of GetDriversInfoResult)
        
        ''' <summary>
        ''' Code and NameCC are adjacent text arguments, so a positional swap compiles without
        ''' warning. The reply is a cCompanyCCList.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompanyCC", ReplyAction:="http://tempuri.org/IService/GetListCompanyCCResponse")>  _
        Function GetListCompanyCC(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String) As cCompanyCCList
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompanyCC", ReplyAction:="http://tempuri.org/IService/GetListCompanyCCResponse")>  _
        Function GetListCompanyCCAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String) As System.Threading.Tasks.Task(Of cCompanyCCList)
        
        ''' <summary>
        ''' Repeats GetListCompanyCC's five arguments in the same positions and appends
        ''' NameCCContract, returning a cCompanyCCContractList instead.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompanyCCContract", ReplyAction:="http://tempuri.org/IService/GetListCompanyCCContractResponse")>  _
        Function GetListCompanyCCContract(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String, ByVal NameCCContract As String) As cCompanyCCContractList
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetListCompanyCCContract", ReplyAction:="http://tempuri.org/IService/GetListCompanyCCContractResponse")>  _
        Function GetListCompanyCCContractAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String, ByVal NameCCContract As String) As System.Threading.Tasks.Task(Of cCompanyCCContractList)
        
        ''' <summary>
        ''' vNumcham is a Long, so values past the Integer limit of 2,147,483,647 fit here.
        ''' vCodGarnevio comes last rather than third as in most Token calls, and since vIdentifier
        ''' and vCodGarnevio are both String, swapping them by position compiles and sends each
        ''' under the other's name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetCorridaInfoWeb", ReplyAction:="http://tempuri.org/IService/GetCorridaInfoWebResponse")>  _
        Function GetCorridaInfoWeb(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As GetCorridaInfoWebResult
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetCorridaInfoWeb", ReplyAction:="http://tempuri.org/IService/GetCorridaInfoWebResponse")>  _
        Function GetCorridaInfoWebAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As System.Threading.Tasks.Task(Of GetCorridaInfoWebResult)
        
        ''' <summary>
        ''' Four strings, vMotivo, vMensagem, vAtendente and vIdentifier, sit between vNumcham and
        ''' the trailing vCodGarnevio, so named arguments avoid silently misplacing one. The reply
        ''' is the same cResponse type that the UniversalPaQueue calls return.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/CancelCorridaWeb", ReplyAction:="http://tempuri.org/IService/CancelCorridaWebResponse")>  _
        Function CancelCorridaWeb(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vMotivo As String, ByVal vMensagem As String, ByVal vAtendente As String, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As cResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/CancelCorridaWeb", ReplyAction:="http://tempuri.org/IService/CancelCorridaWebResponse")>  _
        Function CancelCorridaWebAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vMotivo As String, ByVal vMensagem As String, ByVal vAtendente As String, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As System.Threading.Tasks.Task(Of cResponse)
        
        ''' <summary>
        ''' driver, pa and codGarnevio are all text, so their order is the only check on them.
        ''' UniversalPaQueue_Delete below has the identical list and differs only in Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/UniversalPaQueue_Insert", ReplyAction:="http://tempuri.org/IService/UniversalPaQueue_InsertResponse")>  _
        Function UniversalPaQueue_Insert(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As cResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/UniversalPaQueue_Insert", ReplyAction:="http://tempuri.org/IService/UniversalPaQueue_InsertResponse")>  _
        Function UniversalPaQueue_InsertAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of cResponse)
        
        ''' <summary>
        ''' Takes the same arguments and returns the same cResponse as UniversalPaQueue_Insert. The
        ''' method called is what chooses between the two handlers on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/UniversalPaQueue_Delete", ReplyAction:="http://tempuri.org/IService/UniversalPaQueue_DeleteResponse")>  _
        Function UniversalPaQueue_Delete(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As cResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/UniversalPaQueue_Delete", ReplyAction:="http://tempuri.org/IService/UniversalPaQueue_DeleteResponse")>  _
        Function UniversalPaQueue_DeleteAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of cResponse)
        
        ''' <summary>
        ''' The request object is the only argument. Unlike the Token-based calls, no codGarnevio is
        ''' sent alongside it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetDispatchWeb", ReplyAction:="http://tempuri.org/IService/SetDispatchWebResponse")>  _
        Function SetDispatchWeb(ByVal dispatchWebRequest As SetDispatchWebRequest) As SetDispatchWebResponse
        
        ''' <summary>
        ''' SetDispatchWebResponse is the only channel for the service's outcome. A faulted Task
        ''' signals a transport or SOAP fault, not an outcome reported in the response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/SetDispatchWeb", ReplyAction:="http://tempuri.org/IService/SetDispatchWebResponse")>  _
        Function SetDispatchWebAsync(ByVal dispatchWebRequest As SetDispatchWebRequest) As System.Threading.Tasks.Task(Of SetDispatchWebResponse)
        
        ''' <summary>
        ''' Request object plus a separate codGarnevio, as in GetPaIdFromCoop. Both elements are
        ''' sent on each call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetSyroLorDiscountAllowed", ReplyAction:="http://tempuri.org/IService/GetSyroLorDiscountAllowedResponse")>  _
        Function GetSyroLorDiscountAllowed(ByVal syroLorDiscountAllowedRequest As GetSyroLorDiscountAllowedRequest, ByVal codGarnevio As String) As GetSyroLorDiscountAllowedRequestResponse
        
        ''' <summary>
        ''' The result type ends in RequestResponse, unlike GetPaIdFromCoopResponse, and the client
        ''' deserializes the reply into exactly this declared type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetSyroLorDiscountAllowed", ReplyAction:="http://tempuri.org/IService/GetSyroLorDiscountAllowedResponse")>  _
        Function GetSyroLorDiscountAllowedAsync(ByVal syroLorDiscountAllowedRequest As GetSyroLorDiscountAllowedRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of GetSyroLorDiscountAllowedRequestResponse)
        
        ''' <summary>
        ''' The same request-plus-codGarnevio pattern applies. The returned response object is the
        ''' only place the payment options come back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetSmartbotFormaPgtoList", ReplyAction:="http://tempuri.org/IService/GetSmartbotFormaPgtoListResponse")>  _
        Function GetSmartbotFormaPgtoList(ByVal smartbotFormaPgtoListRequest As GetSmartbotFormaPgtoListRequest, ByVal codGarnevio As String) As GetSmartbotFormaPgtoListResponse
        
        ''' <summary>
        ''' As with every Async twin, the Task faults with FaultException when the service returns a
        ''' SOAP fault. Awaiting code needs the same exception handling as the blocking call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetSmartbotFormaPgtoList", ReplyAction:="http://tempuri.org/IService/GetSmartbotFormaPgtoListResponse")>  _
        Function GetSmartbotFormaPgtoListAsync(ByVal smartbotFormaPgtoListRequest As GetSmartbotFormaPgtoListRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of GetSmartbotFormaPgtoListResponse)
    End Interface
    
End Namespace
