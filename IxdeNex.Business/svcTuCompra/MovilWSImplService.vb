' Declares the client-side WCF contract for a remote payment service, covering transaction status
' and confirmation, card reversal, token queries and removal, and a bank listing. Each operation
' takes one request object and returns one response object. Every operation appears twice: a
' blocking method and a Task-returning twin with identical Action and ReplyAction strings. The
' twins give the caller a choice of calling style while the message on the wire stays the same. A
' proxy or ChannelFactory built on this interface finds its endpoint settings through the
' ConfigurationName.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel

Namespace svcTuCompra
    
    ''' <summary>
    ''' Configuration endpoints must reference the ConfigurationName string, not the interface name,
    ''' so renaming the interface alone does not break channel creation. The contract Namespace must
    ''' match the service's, or the SOAP bodies will not deserialize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://movilws.tucompra.com.co/", ConfigurationName:="svcTuCompra.MovilWSImplService")>  _
    Public Interface MovilWSImplService
        
        ''' <summary>
        ''' XmlSerializerFormat makes XmlSerializer handle the message bodies, and SupportFaults
        ''' extends it to fault details. MessageParameter names the reply element "return" instead
        ''' of a name derived from the method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/consultarEstadoTransaccionRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/consultarEstadoTransaccionResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function consultarEstadoTransaccion(ByVal request As consultarEstadoTransaccionRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> consultarEstadoTransaccionResponse
        
        ''' <summary>
        ''' This Task-based twin repeats the Action and ReplyAction of the blocking method above, so
        ''' WCF treats both as one operation. Change the two methods' strings together or not at
        ''' all.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/consultarEstadoTransaccionRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/consultarEstadoTransaccionResponse")>  _
        Function consultarEstadoTransaccionAsync(ByVal request As consultarEstadoTransaccionRequest) As System.Threading.Tasks.Task(Of consultarEstadoTransaccionResponse)
        
        ''' <summary>
        ''' The Action strings are split with "&amp; _" and rejoined into one constant at compile
        ''' time. Any edit must keep the joined value character-for-character equal to what the
        ''' service dispatches on, with no stray space at the split point.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/confirmacionTransaccionMedioPagoRequ"& _ 
            "est", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/confirmacionTransaccionMedioPagoResp"& _ 
            "onse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function confirmacionTransaccionMedioPago(ByVal request As confirmacionTransaccionMedioPagoRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> confirmacionTransaccionMedioPagoResponse
        
        ''' <summary>
        ''' These split strings must join to exactly the same values as those on the blocking method
        ''' above.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/confirmacionTransaccionMedioPagoRequ"& _ 
            "est", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/confirmacionTransaccionMedioPagoResp"& _ 
            "onse")>  _
        Function confirmacionTransaccionMedioPagoAsync(ByVal request As confirmacionTransaccionMedioPagoRequest) As System.Threading.Tasks.Task(Of confirmacionTransaccionMedioPagoResponse)
        
        ''' <summary>
        ''' Token recurrence removal follows the same single-request pattern, and its attributes
        ''' match the other blocking operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/eliminarRecurrenciaTokenRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/eliminarRecurrenciaTokenResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function eliminarRecurrenciaToken(ByVal request As eliminarRecurrenciaTokenRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> eliminarRecurrenciaTokenResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/eliminarRecurrenciaTokenRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/eliminarRecurrenciaTokenResponse")>  _
        Function eliminarRecurrenciaTokenAsync(ByVal request As eliminarRecurrenciaTokenRequest) As System.Threading.Tasks.Task(Of eliminarRecurrenciaTokenResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/consultaInfoTokenRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/consultaInfoTokenResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function consultaInfoToken(ByVal request As consultaInfoTokenRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> consultaInfoTokenResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/consultaInfoTokenRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/consultaInfoTokenResponse")>  _
        Function consultaInfoTokenAsync(ByVal request As consultaInfoTokenRequest) As System.Threading.Tasks.Task(Of consultaInfoTokenResponse)
        
        ''' <summary>
        ''' This is the only operation here with a FaultContract. A fault carrying the declared
        ''' detail name can reach the caller as a typed FaultException(Of Exception) instead of an
        ''' untyped FaultException.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/listarBancosRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/listarBancosResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(Exception), Action:="http://movilws.tucompra.com.co/MovilWSImplService/listarBancos/Fault/Exception"& _ 
            "", Name:="Exception"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function listarBancos(ByVal request As listarBancosRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> listarBancosResponse
        
        ''' <summary>
        ''' The async twin declares no FaultContract of its own, and its Action and ReplyAction must
        ''' still equal those of listarBancos.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/listarBancosRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/listarBancosResponse")>  _
        Function listarBancosAsync(ByVal request As listarBancosRequest) As System.Threading.Tasks.Task(Of listarBancosResponse)
        
        ''' <summary>
        ''' Here the ReplyAction is split in the middle of a word. The joined string, not either
        ''' fragment, is what the reply must carry.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/reversarTransaccionTarjetaRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/reversarTransaccionTarjetaRes"& _ 
            "ponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function reversarTransaccionTarjeta(ByVal request As reversarTransaccionTarjetaRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> reversarTransaccionTarjetaResponse
        
        ''' <summary>
        ''' The split strings repeat those of the blocking method above and must join to the same
        ''' values, or the pair stops mapping to one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://movilws.tucompra.com.co/MovilWSImplService/reversarTransaccionTarjetaRequest", ReplyAction:="http://movilws.tucompra.com.co/MovilWSImplService/reversarTransaccionTarjetaRes"& _ 
            "ponse")>  _
        Function reversarTransaccionTarjetaAsync(ByVal request As reversarTransaccionTarjetaRequest) As System.Threading.Tasks.Task(Of reversarTransaccionTarjetaResponse)
    End Interface
    
End Namespace
