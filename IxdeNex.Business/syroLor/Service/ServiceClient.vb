' Gives typed access to the operations of the IService contract through WCF. Every method forwards
' its arguments unchanged to ClientBase.Channel and returns what the channel returns, and each
' operation has a Task-returning Async twin. The instance keeps no state of its own: the
' constructor used fixes the endpoint, binding and address, and ClientBase opens the channel on
' the first call. No argument is checked here, so validation and errors come from the service side
' and surface as WCF exceptions. A communication failure puts the channel in the Faulted state,
' after which every further call on the same instance fails, so a faulted client must be aborted
' and replaced.
Option Strict On
Option Explicit On


Namespace syroLor.Service
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ServiceClient
        Inherits System.ServiceModel.ClientBase(Of IxdeNex.Business.syroLor.Service.IService)
        Implements IxdeNex.Business.syroLor.Service.IService
        
        ''' <summary>
        ''' Takes binding and address from the one client endpoint in the application configuration
        ''' whose contract is IService. ClientBase throws if no endpoint matches or more than one
        ''' does.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configuration endpoint element by its name attribute, so the string must
        ''' match the configured name exactly. An unknown name makes ClientBase throw.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration for binding and behaviors but replaces the configured
        ''' address with remoteAddress, which must parse as an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the String overload above, except that the address is an EndpointAddress object,
        ''' which can also carry identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, with no configuration file. The binding scheme must
        ''' match the address scheme, for example a BasicHttpBinding with an http address, or
        ''' opening the channel fails.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Returns whatever Boolean the service sends. A failure to reach the service throws
        ''' instead of returning False, so a caller using this as a reachability test must catch the
        ''' WCF exceptions.
        ''' </summary>
        Public Function Online() As Boolean Implements IxdeNex.Business.syroLor.Service.IService.Online
            Return MyBase.Channel.Online
        End Function
        
        ''' <summary>
        ''' Returns the channel's Task directly without awaiting it, so no synchronization context
        ''' is captured here. The caller awaits it to get the Boolean or the failure.
        ''' </summary>
        Public Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.OnlineAsync
            Return MyBase.Channel.OnlineAsync
        End Function
        
        ''' <summary>
        ''' DriverID is sent as a String with no trimming or checks. The Position comes back
        ''' deserialized from the reply and is Nothing when the reply carries no value.
        ''' </summary>
        Public Function GetDriverPosition(ByVal DriverID As String) As IxdeNex.Business.syroLor.Service.Position Implements IxdeNex.Business.syroLor.Service.IService.GetDriverPosition
            Return MyBase.Channel.GetDriverPosition(DriverID)
        End Function
        
        ''' <summary>
        ''' Same call as GetDriverPosition; the Task completes with the deserialized Position.
        ''' </summary>
        Public Function GetDriverPositionAsync(ByVal DriverID As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.Position) Implements IxdeNex.Business.syroLor.Service.IService.GetDriverPositionAsync
            Return MyBase.Channel.GetDriverPositionAsync(DriverID)
        End Function
        
        ''' <summary>
        ''' All five arguments, including the coordinates and sMaxCars, are Strings and reach the
        ''' service exactly as the caller formatted them. A coordinate formatted under a culture
        ''' with a comma decimal separator arrives as "-23,5" instead of "-23.5", and nothing here
        ''' converts it.
        ''' </summary>
        Public Function GetDrivePositionAll(ByVal lat As String, ByVal lng As String, ByVal sCoopID As String, ByVal sCartype As String, ByVal sMaxCars As String) As IxdeNex.Business.syroLor.Service.Position() Implements IxdeNex.Business.syroLor.Service.IService.GetDrivePositionAll
            Return MyBase.Channel.GetDrivePositionAll(lat, lng, sCoopID, sCartype, sMaxCars)
        End Function
        
        ''' <summary>
        ''' The Task yields a Position array. An empty array and Nothing are different replies, and
        ''' callers should check for both before indexing.
        ''' </summary>
        Public Function GetDrivePositionAllAsync(ByVal lat As String, ByVal lng As String, ByVal sCoopID As String, ByVal sCartype As String, ByVal sMaxCars As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.Position()) Implements IxdeNex.Business.syroLor.Service.IService.GetDrivePositionAllAsync
            Return MyBase.Channel.GetDrivePositionAllAsync(lat, lng, sCoopID, sCartype, sMaxCars)
        End Function
        
        ''' <summary>
        ''' ticket, os and coop are all Strings in this order. Swapping two of them still compiles
        ''' under Option Strict because the types match, so the order has to be checked by eye.
        ''' </summary>
        Public Function GetInfoTicketPool(ByVal ticket As String, ByVal os As String, ByVal coop As String) As IxdeNex.Business.syroLor.Service.cCorridaJson Implements IxdeNex.Business.syroLor.Service.IService.GetInfoTicketPool
            Return MyBase.Channel.GetInfoTicketPool(ticket, os, coop)
        End Function
        
        ''' <summary>
        ''' Async twin of GetInfoTicketPool with the same three Strings in the same order.
        ''' </summary>
        Public Function GetInfoTicketPoolAsync(ByVal ticket As String, ByVal os As String, ByVal coop As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cCorridaJson) Implements IxdeNex.Business.syroLor.Service.IService.GetInfoTicketPoolAsync
            Return MyBase.Channel.GetInfoTicketPoolAsync(ticket, os, coop)
        End Function
        
        ''' <summary>
        ''' Takes the same three Strings as GetInfoTicketPool and also returns a cCorridaJson. The
        ''' two calls differ only in the IService operation invoked on the channel.
        ''' </summary>
        Public Function SetCancelTicketPool(ByVal ticket As String, ByVal os As String, ByVal coop As String) As IxdeNex.Business.syroLor.Service.cCorridaJson Implements IxdeNex.Business.syroLor.Service.IService.SetCancelTicketPool
            Return MyBase.Channel.SetCancelTicketPool(ticket, os, coop)
        End Function
        
        ''' <summary>
        ''' Async twin; the Task yields the same cCorridaJson type as the synchronous call.
        ''' </summary>
        Public Function SetCancelTicketPoolAsync(ByVal ticket As String, ByVal os As String, ByVal coop As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cCorridaJson) Implements IxdeNex.Business.syroLor.Service.IService.SetCancelTicketPoolAsync
            Return MyBase.Channel.SetCancelTicketPoolAsync(ticket, os, coop)
        End Function
        
        ''' <summary>
        ''' vLat, vLng and vRadius are Doubles, which WCF serializes without culture formatting,
        ''' unlike the String coordinates of GetDrivePositionAll. vLivres is an Integer. The reply
        ''' is a single Boolean, so any detail about a failure stays on the service side.
        ''' </summary>
        Public Function SetMessageVehiclesInRadius(ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer, ByVal CodGarnevio As String, ByVal Usuario As String, ByVal vArea As String) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetMessageVehiclesInRadius
            Return MyBase.Channel.SetMessageVehiclesInRadius(vMessage, vLat, vLng, vRadius, vLivres, CodGarnevio, Usuario, vArea)
        End Function
        
        ''' <summary>
        ''' Async twin with the same eight arguments in the same order; the Task yields the Boolean
        ''' reply.
        ''' </summary>
        Public Function SetMessageVehiclesInRadiusAsync(ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer, ByVal CodGarnevio As String, ByVal Usuario As String, ByVal vArea As String) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetMessageVehiclesInRadiusAsync
            Return MyBase.Channel.SetMessageVehiclesInRadiusAsync(vMessage, vLat, vLng, vRadius, vLivres, CodGarnevio, Usuario, vArea)
        End Function
        
        ''' <summary>
        ''' The whole array is serialized into one request message. A long list makes one large
        ''' message, bounded by the binding's size limits.
        ''' </summary>
        Public Function SetUpdateDataDriving(ByVal MotoristaSendSYROLORList() As IxdeNex.Business.syroLor.Service.cMotoristaSendSYROLOR) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetUpdateDataDriving
            Return MyBase.Channel.SetUpdateDataDriving(MotoristaSendSYROLORList)
        End Function
        
        ''' <summary>
        ''' Same single-message behavior as SetUpdateDataDriving, wrapped in a Task of Boolean.
        ''' </summary>
        Public Function SetUpdateDataDrivingAsync(ByVal MotoristaSendSYROLORList() As IxdeNex.Business.syroLor.Service.cMotoristaSendSYROLOR) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetUpdateDataDrivingAsync
            Return MyBase.Channel.SetUpdateDataDrivingAsync(MotoristaSendSYROLORList)
        End Function
        
        ''' <summary>
        ''' Returns a plain String, so any structure in the reply has to be parsed by the caller.
        ''' CodGarnevio and Tipo are both Strings, so their order is not enforced by the compiler.
        ''' </summary>
        Public Function getPendList(ByVal CodGarnevio As String, ByVal Tipo As String) As String Implements IxdeNex.Business.syroLor.Service.IService.getPendList
            Return MyBase.Channel.getPendList(CodGarnevio, Tipo)
        End Function
        
        ''' <summary>
        ''' Async twin of getPendList; the Task yields the raw String reply.
        ''' </summary>
        Public Function getPendListAsync(ByVal CodGarnevio As String, ByVal Tipo As String) As System.Threading.Tasks.Task(Of String) Implements IxdeNex.Business.syroLor.Service.IService.getPendListAsync
            Return MyBase.Channel.getPendListAsync(CodGarnevio, Tipo)
        End Function
        
        ''' <summary>
        ''' The cSyroLorMsg members below all send the same message type, and which of its fields each
        ''' operation reads is decided by the service. Only SetCorridaPend returns a String; the
        ''' others return Boolean.
        ''' </summary>
        Public Function SetCorridaPend(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As String Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaPend
            ' The String reply is returned without inspection; an empty or Nothing reply passes
            ' straight to the caller.
            Return MyBase.Channel.SetCorridaPend(sMsg)
        End Function
        
        Public Function SetCorridaPendAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of String) Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaPendAsync
            Return MyBase.Channel.SetCorridaPendAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' False here is a reply from the service, while a transport problem or fault throws
        ''' instead, so the two outcomes need separate handling.
        ''' </summary>
        Public Function SetCorridaPendCanc(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaPendCanc
            Return MyBase.Channel.SetCorridaPendCanc(sMsg)
        End Function
        
        Public Function SetCorridaPendCancAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaPendCancAsync
            Return MyBase.Channel.SetCorridaPendCancAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' The serializer only reads sMsg while building the request, so the same cSyroLorMsg
        ''' instance can be sent again in a later call.
        ''' </summary>
        Public Function SetChamExpira(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetChamExpira
            Return MyBase.Channel.SetChamExpira(sMsg)
        End Function
        
        Public Function SetChamExpiraAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetChamExpiraAsync
            Return MyBase.Channel.SetChamExpiraAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Forwards sMsg as is. Fields the caller leaves unset go out with their default values.
        ''' </summary>
        Public Function SetTempo(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetTempo
            Return MyBase.Channel.SetTempo(sMsg)
        End Function
        
        Public Function SetTempoAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetTempoAsync
            Return MyBase.Channel.SetTempoAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Same forwarding as the other cSyroLorMsg operations; only the IService operation invoked
        ''' differs.
        ''' </summary>
        Public Function SetRecusar(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetRecusar
            Return MyBase.Channel.SetRecusar(sMsg)
        End Function
        
        Public Function SetRecusarAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetRecusarAsync
            Return MyBase.Channel.SetRecusarAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Returns the service's Boolean and does not change sMsg.
        ''' </summary>
        Public Function SetUPDATE_HISTORICO(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetUPDATE_HISTORICO
            Return MyBase.Channel.SetUPDATE_HISTORICO(sMsg)
        End Function
        
        Public Function SetUPDATE_HISTORICOAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetUPDATE_HISTORICOAsync
            Return MyBase.Channel.SetUPDATE_HISTORICOAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Like its neighbours, this sends one cSyroLorMsg and gets one Boolean back.
        ''' </summary>
        Public Function SetChamUptGrupo(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetChamUptGrupo
            Return MyBase.Channel.SetChamUptGrupo(sMsg)
        End Function
        
        Public Function SetChamUptGrupoAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetChamUptGrupoAsync
            Return MyBase.Channel.SetChamUptGrupoAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Forwards sMsg to the channel. The Boolean reply is the only result the caller sees.
        ''' </summary>
        Public Function SetPEND_GET(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetPEND_GET
            Return MyBase.Channel.SetPEND_GET(sMsg)
        End Function
        
        Public Function SetPEND_GETAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetPEND_GETAsync
            Return MyBase.Channel.SetPEND_GETAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' A False reply and a thrown exception mean different things: the first comes from the
        ''' service, the second from the transport or a fault.
        ''' </summary>
        Public Function SetCancela(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetCancela
            Return MyBase.Channel.SetCancela(sMsg)
        End Function
        
        Public Function SetCancelaAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetCancelaAsync
            Return MyBase.Channel.SetCancelaAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Same shape as SetCancela: one cSyroLorMsg in, one Boolean out.
        ''' </summary>
        Public Function SetQTA(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetQTA
            Return MyBase.Channel.SetQTA(sMsg)
        End Function
        
        Public Function SetQTAAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetQTAAsync
            Return MyBase.Channel.SetQTAAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Last of the cSyroLorMsg operations that return Boolean; it forwards the message
        ''' unchanged.
        ''' </summary>
        Public Function SetPendUPT(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetPendUPT
            Return MyBase.Channel.SetPendUPT(sMsg)
        End Function
        
        Public Function SetPendUPTAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetPendUPTAsync
            Return MyBase.Channel.SetPendUPTAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' apoio is a Boolean sent as is, and the Integer reply is returned without interpretation.
        ''' </summary>
        Public Function SetApoio(ByVal codGarnevio As String, ByVal apoio As Boolean) As Integer Implements IxdeNex.Business.syroLor.Service.IService.SetApoio
            Return MyBase.Channel.SetApoio(codGarnevio, apoio)
        End Function
        
        Public Function SetApoioAsync(ByVal codGarnevio As String, ByVal apoio As Boolean) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.SetApoioAsync
            Return MyBase.Channel.SetApoioAsync(codGarnevio, apoio)
        End Function
        
        ''' <summary>
        ''' Takes the same codGarnevio and apoio as SetApoio plus pontoID, but the reply is a
        ''' cResponseString object instead of an Integer.
        ''' </summary>
        Public Function SetApoioPonto(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer) As IxdeNex.Business.syroLor.Service.cResponseString Implements IxdeNex.Business.syroLor.Service.IService.SetApoioPonto
            Return MyBase.Channel.SetApoioPonto(codGarnevio, apoio, pontoID)
        End Function
        
        Public Function SetApoioPontoAsync(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponseString) Implements IxdeNex.Business.syroLor.Service.IService.SetApoioPontoAsync
            Return MyBase.Channel.SetApoioPontoAsync(codGarnevio, apoio, pontoID)
        End Function
        
        ''' <summary>
        ''' Extends SetApoioPonto with usuario and area appended at the end. The first three
        ''' arguments keep their order, so moving from SetApoioPonto to this call only adds
        ''' arguments.
        ''' </summary>
        Public Function SetApoioPontoWithUser(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer, ByVal usuario As String, ByVal area As String) As IxdeNex.Business.syroLor.Service.cResponseString Implements IxdeNex.Business.syroLor.Service.IService.SetApoioPontoWithUser
            Return MyBase.Channel.SetApoioPontoWithUser(codGarnevio, apoio, pontoID, usuario, area)
        End Function
        
        Public Function SetApoioPontoWithUserAsync(ByVal codGarnevio As String, ByVal apoio As Boolean, ByVal pontoID As Integer, ByVal usuario As String, ByVal area As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponseString) Implements IxdeNex.Business.syroLor.Service.IService.SetApoioPontoWithUserAsync
            Return MyBase.Channel.SetApoioPontoWithUserAsync(codGarnevio, apoio, pontoID, usuario, area)
        End Function
        
        ''' <summary>
        ''' Takes only codGarnevio and shares SetApoio's Integer reply type.
        ''' </summary>
        Public Function GetApoio(ByVal codGarnevio As String) As Integer Implements IxdeNex.Business.syroLor.Service.IService.GetApoio
            Return MyBase.Channel.GetApoio(codGarnevio)
        End Function
        
        Public Function GetApoioAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.GetApoioAsync
            Return MyBase.Channel.GetApoioAsync(codGarnevio)
        End Function
        
        ''' <summary>
        ''' Returns a String array that can be Nothing or empty depending on the reply.
        ''' </summary>
        Public Function GetApoioList(ByVal codGarnevio As String) As String() Implements IxdeNex.Business.syroLor.Service.IService.GetApoioList
            Return MyBase.Channel.GetApoioList(codGarnevio)
        End Function
        
        Public Function GetApoioListAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of String()) Implements IxdeNex.Business.syroLor.Service.IService.GetApoioListAsync
            Return MyBase.Channel.GetApoioListAsync(codGarnevio)
        End Function
        
        ''' <summary>
        ''' sCorridaID is an Integer here, while SetSEND_MSG_COOP sends its data inside a cSyroLorMsg.
        ''' </summary>
        Public Function SendMsgCoop(ByVal sCorridaID As Integer, ByVal sMsg As String, ByVal sCoop As String) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SendMsgCoop
            ' sCorridaID is an Integer, so a value above Integer.MaxValue cannot be passed here,
            ' unlike vNumcham in the web calls, which is a Long.
            Return MyBase.Channel.SendMsgCoop(sCorridaID, sMsg, sCoop)
        End Function
        
        Public Function SendMsgCoopAsync(ByVal sCorridaID As Integer, ByVal sMsg As String, ByVal sCoop As String) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SendMsgCoopAsync
            Return MyBase.Channel.SendMsgCoopAsync(sCorridaID, sMsg, sCoop)
        End Function
        
        Public Function SetSEND_MSG_COOP(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetSEND_MSG_COOP
            ' Sends the whole cSyroLorMsg; which of its fields matter is up to the service.
            Return MyBase.Channel.SetSEND_MSG_COOP(sMsg)
        End Function
        
        Public Function SetSEND_MSG_COOPAsync(ByVal sMsg As IxdeNex.Business.syroLor.Service.cSyroLorMsg) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetSEND_MSG_COOPAsync
            Return MyBase.Channel.SetSEND_MSG_COOPAsync(sMsg)
        End Function
        
        ''' <summary>
        ''' Takes only codGarnevio and returns a Boolean. Repeated calls can reuse this client until
        ''' its channel faults.
        ''' </summary>
        Public Function SetAliveSyroLor(ByVal codGarnevio As String) As Boolean Implements IxdeNex.Business.syroLor.Service.IService.SetAliveSyroLor
            Return MyBase.Channel.SetAliveSyroLor(codGarnevio)
        End Function
        
        Public Function SetAliveSyroLorAsync(ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.syroLor.Service.IService.SetAliveSyroLorAsync
            Return MyBase.Channel.SetAliveSyroLorAsync(codGarnevio)
        End Function
        
        ''' <summary>
        ''' The six arguments mix Strings and Integers. vDelete is an Integer, not a Boolean, so
        ''' whatever number is passed is sent unchanged.
        ''' </summary>
        Public Function SetMessageQtir11(ByVal CodGarnevio As String, ByVal vVTR As String, ByVal vMessage As String, ByVal vCorridaID As Integer, ByVal vAtendente As String, ByVal vDelete As Integer) As Integer Implements IxdeNex.Business.syroLor.Service.IService.SetMessageQtir11
            Return MyBase.Channel.SetMessageQtir11(CodGarnevio, vVTR, vMessage, vCorridaID, vAtendente, vDelete)
        End Function
        
        Public Function SetMessageQtir11Async(ByVal CodGarnevio As String, ByVal vVTR As String, ByVal vMessage As String, ByVal vCorridaID As Integer, ByVal vAtendente As String, ByVal vDelete As Integer) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.SetMessageQtir11Async
            Return MyBase.Channel.SetMessageQtir11Async(CodGarnevio, vVTR, vMessage, vCorridaID, vAtendente, vDelete)
        End Function
        
        ''' <summary>
        ''' Token and TokenSalt lead the argument list here and in the calls that follow. The client
        ''' stores neither, so every call must pass them again.
        ''' </summary>
        Public Function SetOccupied(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As Integer Implements IxdeNex.Business.syroLor.Service.IService.SetOccupied
            Return MyBase.Channel.SetOccupied(Token, TokenSalt, vCodGarnevio, vCorridaID, vOrigin)
        End Function
        
        Public Function SetOccupiedAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.SetOccupiedAsync
            Return MyBase.Channel.SetOccupiedAsync(Token, TokenSalt, vCodGarnevio, vCorridaID, vOrigin)
        End Function
        
        ''' <summary>
        ''' Takes the same five arguments in the same order as SetOccupied, but the reply is a
        ''' String.
        ''' </summary>
        Public Function GetCallBack(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As String Implements IxdeNex.Business.syroLor.Service.IService.GetCallBack
            Return MyBase.Channel.GetCallBack(Token, TokenSalt, vCodGarnevio, vCorridaID, vOrigin)
        End Function
        
        Public Function GetCallBackAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of String) Implements IxdeNex.Business.syroLor.Service.IService.GetCallBackAsync
            Return MyBase.Channel.GetCallBackAsync(Token, TokenSalt, vCodGarnevio, vCorridaID, vOrigin)
        End Function
        
        ''' <summary>
        ''' Compared with SetOccupied, vMensagem sits between vCorridaID and vOrigin, so vOrigin
        ''' moves to sixth place.
        ''' </summary>
        Public Function SetMessageFromClient(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vMensagem As String, ByVal vOrigin As Integer) As Integer Implements IxdeNex.Business.syroLor.Service.IService.SetMessageFromClient
            Return MyBase.Channel.SetMessageFromClient(Token, TokenSalt, vCodGarnevio, vCorridaID, vMensagem, vOrigin)
        End Function
        
        Public Function SetMessageFromClientAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaID As Integer, ByVal vMensagem As String, ByVal vOrigin As Integer) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.SetMessageFromClientAsync
            Return MyBase.Channel.SetMessageFromClientAsync(Token, TokenSalt, vCodGarnevio, vCorridaID, vMensagem, vOrigin)
        End Function
        
        ''' <summary>
        ''' Sends the whole clsCorridaMensagem array in one request and gets back a single Integer
        ''' for all of it.
        ''' </summary>
        Public Function SetMessageFromCoopToClient(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaMensagemList() As IxdeNex.Business.syroLor.Service.clsCorridaMensagem) As Integer Implements IxdeNex.Business.syroLor.Service.IService.SetMessageFromCoopToClient
            Return MyBase.Channel.SetMessageFromCoopToClient(Token, TokenSalt, vCodGarnevio, vCorridaMensagemList)
        End Function
        
        Public Function SetMessageFromCoopToClientAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCorridaMensagemList() As IxdeNex.Business.syroLor.Service.clsCorridaMensagem) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.syroLor.Service.IService.SetMessageFromCoopToClientAsync
            Return MyBase.Channel.SetMessageFromCoopToClientAsync(Token, TokenSalt, vCodGarnevio, vCorridaMensagemList)
        End Function
        
        ''' <summary>
        ''' vCodGarnevio comes third and vCodEmpresa fourth. Both are Strings, so swapping them
        ''' compiles.
        ''' </summary>
        Public Function GetNameCompany(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCodEmpresa As String) As String Implements IxdeNex.Business.syroLor.Service.IService.GetNameCompany
            Return MyBase.Channel.GetNameCompany(Token, TokenSalt, vCodGarnevio, vCodEmpresa)
        End Function
        
        Public Function GetNameCompanyAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vCodEmpresa As String) As System.Threading.Tasks.Task(Of String) Implements IxdeNex.Business.syroLor.Service.IService.GetNameCompanyAsync
            Return MyBase.Channel.GetNameCompanyAsync(Token, TokenSalt, vCodGarnevio, vCodEmpresa)
        End Function
        
        ''' <summary>
        ''' vName is passed without trimming, and the reply is one ListCompany object.
        ''' </summary>
        Public Function GetListCompany(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vName As String) As IxdeNex.Business.syroLor.Service.ListCompany Implements IxdeNex.Business.syroLor.Service.IService.GetListCompany
            Return MyBase.Channel.GetListCompany(Token, TokenSalt, vCodGarnevio, vName)
        End Function
        
        Public Function GetListCompanyAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vName As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.ListCompany) Implements IxdeNex.Business.syroLor.Service.IService.GetListCompanyAsync
            Return MyBase.Channel.GetListCompanyAsync(Token, TokenSalt, vCodGarnevio, vName)
        End Function
        
        ''' <summary>
        ''' vPhone goes as a String exactly as given, with no normalization here. The reply type is
        ''' the same cResponseString as SetApoioPonto.
        ''' </summary>
        Public Function GetValidateWappa(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vPhone As String) As IxdeNex.Business.syroLor.Service.cResponseString Implements IxdeNex.Business.syroLor.Service.IService.GetValidateWappa
            Return MyBase.Channel.GetValidateWappa(Token, TokenSalt, vCodGarnevio, vPhone)
        End Function
        
        Public Function GetValidateWappaAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vPhone As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponseString) Implements IxdeNex.Business.syroLor.Service.IService.GetValidateWappaAsync
            Return MyBase.Channel.GetValidateWappaAsync(Token, TokenSalt, vCodGarnevio, vPhone)
        End Function
        
        ''' <summary>
        ''' vLat and vLng are Doubles here, as in SetMessageVehiclesInRadius and unlike the Strings
        ''' of GetDrivePositionAll. vArea follows them as a String.
        ''' </summary>
        Public Function GetAreaInfo(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vArea As String) As IxdeNex.Business.syroLor.Service.AreaInfoResult Implements IxdeNex.Business.syroLor.Service.IService.GetAreaInfo
            Return MyBase.Channel.GetAreaInfo(Token, TokenSalt, vCodGarnevio, vLat, vLng, vArea)
        End Function
        
        Public Function GetAreaInfoAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vArea As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.AreaInfoResult) Implements IxdeNex.Business.syroLor.Service.IService.GetAreaInfoAsync
            Return MyBase.Channel.GetAreaInfoAsync(Token, TokenSalt, vCodGarnevio, vLat, vLng, vArea)
        End Function
        
        ''' <summary>
        ''' The request object and codGarnevio travel as two separate parameters. Setting a similar
        ''' value inside the request does not replace the second argument.
        ''' </summary>
        Public Function GetPaIdFromCoop(ByVal getPaIdFromCoopRequest As IxdeNex.Business.syroLor.Service.GetPaIdFromCoopRequest, ByVal codGarnevio As String) As IxdeNex.Business.syroLor.Service.GetPaIdFromCoopResponse Implements IxdeNex.Business.syroLor.Service.IService.GetPaIdFromCoop
            ' Both arguments are forwarded as received, and the reply is a GetPaIdFromCoopResponse
            ' object.
            Return MyBase.Channel.GetPaIdFromCoop(getPaIdFromCoopRequest, codGarnevio)
        End Function
        
        Public Function GetPaIdFromCoopAsync(ByVal getPaIdFromCoopRequest As IxdeNex.Business.syroLor.Service.GetPaIdFromCoopRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.GetPaIdFromCoopResponse) Implements IxdeNex.Business.syroLor.Service.IService.GetPaIdFromCoopAsync
            Return MyBase.Channel.GetPaIdFromCoopAsync(getPaIdFromCoopRequest, codGarnevio)
        End Function
        
        ''' <summary>
        ''' vTitulo is the only argument after Token, TokenSalt and vCodGarnevio.
        ''' </summary>
        Public Function GetDriverAccountBalance(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String) As IxdeNex.Business.syroLor.Service.cDriverAccountBalanceResult Implements IxdeNex.Business.syroLor.Service.IService.GetDriverAccountBalance
            Return MyBase.Channel.GetDriverAccountBalance(Token, TokenSalt, vCodGarnevio, vTitulo)
        End Function
        
        Public Function GetDriverAccountBalanceAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cDriverAccountBalanceResult) Implements IxdeNex.Business.syroLor.Service.IService.GetDriverAccountBalanceAsync
            Return MyBase.Channel.GetDriverAccountBalanceAsync(Token, TokenSalt, vCodGarnevio, vTitulo)
        End Function
        
        ''' <summary>
        ''' vValor is a String, not a numeric type, so its decimal format is whatever the caller
        ''' writes, for example "10.50" or "10,50". vIdCredito is an Integer.
        ''' </summary>
        Public Function GetDriverAccountRepasse(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String, ByVal vValor As String, ByVal vIdCredito As Integer) As IxdeNex.Business.syroLor.Service.cDriverAccountRepasseResult Implements IxdeNex.Business.syroLor.Service.IService.GetDriverAccountRepasse
            Return MyBase.Channel.GetDriverAccountRepasse(Token, TokenSalt, vCodGarnevio, vTitulo, vValor, vIdCredito)
        End Function
        
        Public Function GetDriverAccountRepasseAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vCodGarnevio As String, ByVal vTitulo As String, ByVal vValor As String, ByVal vIdCredito As Integer) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cDriverAccountRepasseResult) Implements IxdeNex.Business.syroLor.Service.IService.GetDriverAccountRepasseAsync
            Return MyBase.Channel.GetDriverAccountRepasseAsync(Token, TokenSalt, vCodGarnevio, vTitulo, vValor, vIdCredito)
        End Function
        
        ''' <summary>
        ''' This and the next several operations take one request object. New fields can then be
        ''' added to the request type without changing this method's parameter list.
        ''' </summary>
        Public Function SetCorridaAvaliacaoDriver(ByVal CorridaAvaliacaoDriverRequest As IxdeNex.Business.syroLor.Service.cCorridaAvaliacaoDriverRequest) As IxdeNex.Business.syroLor.Service.cCorridaAvaliacaoDriverResult Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaAvaliacaoDriver
            Return MyBase.Channel.SetCorridaAvaliacaoDriver(CorridaAvaliacaoDriverRequest)
        End Function
        
        Public Function SetCorridaAvaliacaoDriverAsync(ByVal CorridaAvaliacaoDriverRequest As IxdeNex.Business.syroLor.Service.cCorridaAvaliacaoDriverRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cCorridaAvaliacaoDriverResult) Implements IxdeNex.Business.syroLor.Service.IService.SetCorridaAvaliacaoDriverAsync
            Return MyBase.Channel.SetCorridaAvaliacaoDriverAsync(CorridaAvaliacaoDriverRequest)
        End Function
        
        ''' <summary>
        ''' The request object is serialized as a whole, and fields left unset go out with their
        ''' defaults. The reply is a RespDisp.
        ''' </summary>
        Public Function DispatchSyroLor(ByVal DispatchSyroLorRequest As IxdeNex.Business.syroLor.Service.DispatchSyroLorRequest) As IxdeNex.Business.syroLor.Service.RespDisp Implements IxdeNex.Business.syroLor.Service.IService.DispatchSyroLor
            Return MyBase.Channel.DispatchSyroLor(DispatchSyroLorRequest)
        End Function
        
        Public Function DispatchSyroLorAsync(ByVal DispatchSyroLorRequest As IxdeNex.Business.syroLor.Service.DispatchSyroLorRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.RespDisp) Implements IxdeNex.Business.syroLor.Service.IService.DispatchSyroLorAsync
            Return MyBase.Channel.DispatchSyroLorAsync(DispatchSyroLorRequest)
        End Function
        
        ''' <summary>
        ''' Forwards AvaliacaoSyroLorRequest unchanged and returns the AvaliacaoSyroLorResult from
        ''' the reply.
        ''' </summary>
        Public Function SetAvaliacaoSyroLor(ByVal AvaliacaoSyroLorRequest As IxdeNex.Business.syroLor.Service.AvaliacaoSyroLorRequest) As IxdeNex.Business.syroLor.Service.AvaliacaoSyroLorResult Implements IxdeNex.Business.syroLor.Service.IService.SetAvaliacaoSyroLor
            Return MyBase.Channel.SetAvaliacaoSyroLor(AvaliacaoSyroLorRequest)
        End Function
        
        Public Function SetAvaliacaoSyroLorAsync(ByVal AvaliacaoSyroLorRequest As IxdeNex.Business.syroLor.Service.AvaliacaoSyroLorRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.AvaliacaoSyroLorResult) Implements IxdeNex.Business.syroLor.Service.IService.SetAvaliacaoSyroLorAsync
            Return MyBase.Channel.SetAvaliacaoSyroLorAsync(AvaliacaoSyroLorRequest)
        End Function
        
        ''' <summary>
        ''' Same single-request pattern, with a MotivoCancelamentoSyroLorResult as the reply.
        ''' </summary>
        Public Function SetMotivoCancelamentoSyroLor(ByVal MotivoCancelamentoSyroLorRequest As IxdeNex.Business.syroLor.Service.MotivoCancelamentoSyroLorRequest) As IxdeNex.Business.syroLor.Service.MotivoCancelamentoSyroLorResult Implements IxdeNex.Business.syroLor.Service.IService.SetMotivoCancelamentoSyroLor
            Return MyBase.Channel.SetMotivoCancelamentoSyroLor(MotivoCancelamentoSyroLorRequest)
        End Function
        
        Public Function SetMotivoCancelamentoSyroLorAsync(ByVal MotivoCancelamentoSyroLorRequest As IxdeNex.Business.syroLor.Service.MotivoCancelamentoSyroLorRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.MotivoCancelamentoSyroLorResult) Implements IxdeNex.Business.syroLor.Service.IService.SetMotivoCancelamentoSyroLorAsync
            Return MyBase.Channel.SetMotivoCancelamentoSyroLorAsync(MotivoCancelamentoSyroLorRequest)
        End Function
        
        ''' <summary>
        ''' One MessageToDriverRequest in, one MessageToDriverResult out, with nothing added by the
        ''' client.
        ''' </summary>
        Public Function SendMessageToDriver(ByVal MessageToDriverRequest As IxdeNex.Business.syroLor.Service.MessageToDriverRequest) As IxdeNex.Business.syroLor.Service.MessageToDriverResult Implements IxdeNex.Business.syroLor.Service.IService.SendMessageToDriver
            Return MyBase.Channel.SendMessageToDriver(MessageToDriverRequest)
        End Function
        
        Public Function SendMessageToDriverAsync(ByVal MessageToDriverRequest As IxdeNex.Business.syroLor.Service.MessageToDriverRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.MessageToDriverResult) Implements IxdeNex.Business.syroLor.Service.IService.SendMessageToDriverAsync
            Return MyBase.Channel.SendMessageToDriverAsync(MessageToDriverRequest)
        End Function
        
        ''' <summary>
        ''' Changing the payment type is a separate call. It is not part of DispatchSyroLor or
        ''' SetDispatchWeb.
        ''' </summary>
        Public Function ChangePaymentType(ByVal ChangePaymentTypeRequest As IxdeNex.Business.syroLor.Service.ChangePaymentTypeRequest) As IxdeNex.Business.syroLor.Service.ChangePaymentTypeResult Implements IxdeNex.Business.syroLor.Service.IService.ChangePaymentType
            ' The request is forwarded unchanged, and the ChangePaymentTypeResult comes back as
            ' the service sends it.
            Return MyBase.Channel.ChangePaymentType(ChangePaymentTypeRequest)
        End Function
        
        Public Function ChangePaymentTypeAsync(ByVal ChangePaymentTypeRequest As IxdeNex.Business.syroLor.Service.ChangePaymentTypeRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.ChangePaymentTypeResult) Implements IxdeNex.Business.syroLor.Service.IService.ChangePaymentTypeAsync
            Return MyBase.Channel.ChangePaymentTypeAsync(ChangePaymentTypeRequest)
        End Function
        
        ''' <summary>
        ''' Takes a GetDriversInfoRequest and returns a GetDriversInfoResult; both are forwarded
        ''' without change.
        ''' </summary>
        Public Function GetDriversInfo(ByVal getDriversInfoRequest As IxdeNex.Business.syroLor.Service.GetDriversInfoRequest) As IxdeNex.Business.syroLor.Service.GetDriversInfoResult Implements IxdeNex.Business.syroLor.Service.IService.GetDriversInfo
            Return MyBase.Channel.GetDriversInfo(getDriversInfoRequest)
        End Function
        
        Public Function GetDriversInfoAsync(ByVal getDriversInfoRequest As IxdeNex.Business.syroLor.Service.GetDriversInfoRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.GetDriversInfoResult) Implements IxdeNex.Business.syroLor.Service.IService.GetDriversInfoAsync
            Return MyBase.Channel.GetDriversInfoAsync(getDriversInfoRequest)
        End Function
        
        ''' <summary>
        ''' Code and NameCC follow Token, TokenSalt and CodGarnevio. GetListCompanyCCContract takes
        ''' these same five plus NameCCContract.
        ''' </summary>
        Public Function GetListCompanyCC(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String) As IxdeNex.Business.syroLor.Service.cCompanyCCList Implements IxdeNex.Business.syroLor.Service.IService.GetListCompanyCC
            Return MyBase.Channel.GetListCompanyCC(Token, TokenSalt, CodGarnevio, Code, NameCC)
        End Function
        
        Public Function GetListCompanyCCAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cCompanyCCList) Implements IxdeNex.Business.syroLor.Service.IService.GetListCompanyCCAsync
            Return MyBase.Channel.GetListCompanyCCAsync(Token, TokenSalt, CodGarnevio, Code, NameCC)
        End Function
        
        ''' <summary>
        ''' The first five arguments match GetListCompanyCC, and NameCCContract comes last.
        ''' </summary>
        Public Function GetListCompanyCCContract(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String, ByVal NameCCContract As String) As IxdeNex.Business.syroLor.Service.cCompanyCCContractList Implements IxdeNex.Business.syroLor.Service.IService.GetListCompanyCCContract
            Return MyBase.Channel.GetListCompanyCCContract(Token, TokenSalt, CodGarnevio, Code, NameCC, NameCCContract)
        End Function
        
        Public Function GetListCompanyCCContractAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal CodGarnevio As String, ByVal Code As String, ByVal NameCC As String, ByVal NameCCContract As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cCompanyCCContractList) Implements IxdeNex.Business.syroLor.Service.IService.GetListCompanyCCContractAsync
            Return MyBase.Channel.GetListCompanyCCContractAsync(Token, TokenSalt, CodGarnevio, Code, NameCC, NameCCContract)
        End Function
        
        ''' <summary>
        ''' vNumcham is a Long, unlike the Integer vCorridaID of earlier calls, and vCodGarnevio
        ''' comes last here rather than third.
        ''' </summary>
        Public Function GetCorridaInfoWeb(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As IxdeNex.Business.syroLor.Service.GetCorridaInfoWebResult Implements IxdeNex.Business.syroLor.Service.IService.GetCorridaInfoWeb
            Return MyBase.Channel.GetCorridaInfoWeb(Token, TokenSalt, vNumcham, vIdentifier, vCodGarnevio)
        End Function
        
        Public Function GetCorridaInfoWebAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.GetCorridaInfoWebResult) Implements IxdeNex.Business.syroLor.Service.IService.GetCorridaInfoWebAsync
            Return MyBase.Channel.GetCorridaInfoWebAsync(Token, TokenSalt, vNumcham, vIdentifier, vCodGarnevio)
        End Function
        
        ''' <summary>
        ''' The cancel reason, message and attendant are all free text. vIdentifier and vCodGarnevio
        ''' come after them, and all of these are Strings, so a wrong order still compiles.
        ''' </summary>
        Public Function CancelCorridaWeb(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vMotivo As String, ByVal vMensagem As String, ByVal vAtendente As String, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As IxdeNex.Business.syroLor.Service.cResponse Implements IxdeNex.Business.syroLor.Service.IService.CancelCorridaWeb
            ' The reply is a cResponse, the same type returned by the UniversalPaQueue calls
            ' below.
            Return MyBase.Channel.CancelCorridaWeb(Token, TokenSalt, vNumcham, vMotivo, vMensagem, vAtendente, vIdentifier, vCodGarnevio)
        End Function
        
        Public Function CancelCorridaWebAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal vNumcham As Long, ByVal vMotivo As String, ByVal vMensagem As String, ByVal vAtendente As String, ByVal vIdentifier As String, ByVal vCodGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponse) Implements IxdeNex.Business.syroLor.Service.IService.CancelCorridaWebAsync
            Return MyBase.Channel.CancelCorridaWebAsync(Token, TokenSalt, vNumcham, vMotivo, vMensagem, vAtendente, vIdentifier, vCodGarnevio)
        End Function
        
        ''' <summary>
        ''' driver, pa and codGarnevio are three Strings in this order. UniversalPaQueue_Delete
        ''' takes the identical list, so the two differ only in the operation invoked.
        ''' </summary>
        Public Function UniversalPaQueue_Insert(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As IxdeNex.Business.syroLor.Service.cResponse Implements IxdeNex.Business.syroLor.Service.IService.UniversalPaQueue_Insert
            Return MyBase.Channel.UniversalPaQueue_Insert(Token, TokenSalt, driver, pa, codGarnevio)
        End Function
        
        Public Function UniversalPaQueue_InsertAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponse) Implements IxdeNex.Business.syroLor.Service.IService.UniversalPaQueue_InsertAsync
            Return MyBase.Channel.UniversalPaQueue_InsertAsync(Token, TokenSalt, driver, pa, codGarnevio)
        End Function
        
        ''' <summary>
        ''' Mirrors UniversalPaQueue_Insert argument for argument. The client adds no ordering rule
        ''' between Insert and Delete on the same instance.
        ''' </summary>
        Public Function UniversalPaQueue_Delete(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As IxdeNex.Business.syroLor.Service.cResponse Implements IxdeNex.Business.syroLor.Service.IService.UniversalPaQueue_Delete
            Return MyBase.Channel.UniversalPaQueue_Delete(Token, TokenSalt, driver, pa, codGarnevio)
        End Function
        
        Public Function UniversalPaQueue_DeleteAsync(ByVal Token As String, ByVal TokenSalt As Integer, ByVal driver As String, ByVal pa As String, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.cResponse) Implements IxdeNex.Business.syroLor.Service.IService.UniversalPaQueue_DeleteAsync
            Return MyBase.Channel.UniversalPaQueue_DeleteAsync(Token, TokenSalt, driver, pa, codGarnevio)
        End Function
        
        ''' <summary>
        ''' Takes and returns a request and response pair. It is separate from DispatchSyroLor and uses
        ''' different types.
        ''' </summary>
        Public Function SetDispatchWeb(ByVal dispatchWebRequest As IxdeNex.Business.syroLor.Service.SetDispatchWebRequest) As IxdeNex.Business.syroLor.Service.SetDispatchWebResponse Implements IxdeNex.Business.syroLor.Service.IService.SetDispatchWeb
            ' Forwards dispatchWebRequest unchanged and returns the SetDispatchWebResponse from
            ' the reply.
            Return MyBase.Channel.SetDispatchWeb(dispatchWebRequest)
        End Function
        
        Public Function SetDispatchWebAsync(ByVal dispatchWebRequest As IxdeNex.Business.syroLor.Service.SetDispatchWebRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.SetDispatchWebResponse) Implements IxdeNex.Business.syroLor.Service.IService.SetDispatchWebAsync
            Return MyBase.Channel.SetDispatchWebAsync(dispatchWebRequest)
        End Function
        
        ''' <summary>
        ''' Like GetPaIdFromCoop, codGarnevio goes alongside the request object and not inside it.
        ''' </summary>
        Public Function GetSyroLorDiscountAllowed(ByVal syroLorDiscountAllowedRequest As IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequest, ByVal codGarnevio As String) As IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequestResponse Implements IxdeNex.Business.syroLor.Service.IService.GetSyroLorDiscountAllowed
            ' The reply type is GetSyroLorDiscountAllowedRequestResponse, not a name ending in
            ' Response alone, which matters when declaring variables for it.
            Return MyBase.Channel.GetSyroLorDiscountAllowed(syroLorDiscountAllowedRequest, codGarnevio)
        End Function
        
        Public Function GetSyroLorDiscountAllowedAsync(ByVal syroLorDiscountAllowedRequest As IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequestResponse) Implements IxdeNex.Business.syroLor.Service.IService.GetSyroLorDiscountAllowedAsync
            Return MyBase.Channel.GetSyroLorDiscountAllowedAsync(syroLorDiscountAllowedRequest, codGarnevio)
        End Function
        
        ''' <summary>
        ''' This is the third operation that sends codGarnevio beside a request object, after
        ''' GetPaIdFromCoop and GetSyroLorDiscountAllowed.
        ''' </summary>
        Public Function GetSmartbotFormaPgtoList(ByVal smartbotFormaPgtoListRequest As IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListRequest, ByVal codGarnevio As String) As IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListResponse Implements IxdeNex.Business.syroLor.Service.IService.GetSmartbotFormaPgtoList
            Return MyBase.Channel.GetSmartbotFormaPgtoList(smartbotFormaPgtoListRequest, codGarnevio)
        End Function
        
        ''' <summary>
        ''' Like every Async twin here, it only wraps the channel call and sets no timeout of its
        ''' own, so the binding's SendTimeout applies.
        ''' </summary>
        Public Function GetSmartbotFormaPgtoListAsync(ByVal smartbotFormaPgtoListRequest As IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListRequest, ByVal codGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListResponse) Implements IxdeNex.Business.syroLor.Service.IService.GetSmartbotFormaPgtoListAsync
            Return MyBase.Channel.GetSmartbotFormaPgtoListAsync(smartbotFormaPgtoListRequest, codGarnevio)
        End Function
    End Class
End Namespace
