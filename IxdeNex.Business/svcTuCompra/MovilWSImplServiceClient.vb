Namespace svcTuCompra
    
    ''' <summary>
    ''' Client of MovilWSImplService. Modulo.SetEndPoint_TuCompra creates it with the
    ''' (Binding, EndpointAddress) constructor. Each operation has the message-contract form
    ''' (explicit interface member) and the unwrapped form taking and returning the bodies.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class MovilWSImplServiceClient
        Inherits System.ServiceModel.ClientBase(Of svcTuCompra.MovilWSImplService)
        Implements svcTuCompra.MovilWSImplService
        
        ''' <summary>
        ''' Reads the client endpoint for the MovilWSImplService contract from the application
        ''' configuration. ClientBase fails here when the configuration holds no such endpoint or
        ''' more than one, so this form only suits a configuration with a single endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes the binding, address and behaviors from the client endpoint whose name matches
        ''' endpointConfigurationName, so one configuration file can hold several endpoints for this
        ''' contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The binding and behaviors still come from the named configuration entry and only the
        ''' address is replaced, so the same binding can be pointed at another server by passing a
        ''' different URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Works like the string overload, but the EndpointAddress can also carry an identity or
        ''' headers that a plain URI cannot.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Nothing is read from configuration, so timeouts, message size quotas and security all
        ''' come from the binding the caller builds. The address scheme has to match that binding's
        ''' transport.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_consultarEstadoTransaccion(ByVal request As svcTuCompra.consultarEstadoTransaccionRequest) As svcTuCompra.consultarEstadoTransaccionResponse Implements svcTuCompra.MovilWSImplService.consultarEstadoTransaccion
            ' Every synchronous call ends here. Reading Channel creates the proxy on first use and
            ' opens the client implicitly if Open was not called. A communication error leaves the
            ' client Faulted; it must then be aborted and recreated rather than called again.
            Return MyBase.Channel.consultarEstadoTransaccion(request)
        End Function
        
        Public Function consultarEstadoTransaccion(ByVal arg0 As String) As String
            Dim inValue As svcTuCompra.consultarEstadoTransaccionRequest = New svcTuCompra.consultarEstadoTransaccionRequest()
            inValue.arg0 = arg0
            ' Casting Me to the contract interface sends the call through the explicit member
            ' above instead of straight to Channel, so each operation here reaches the wire by one
            ' path.
            Dim retVal As svcTuCompra.consultarEstadoTransaccionResponse = CType(Me,svcTuCompra.MovilWSImplService).consultarEstadoTransaccion(inValue)
            ' Return is a keyword, so the body member is written [return]. The String the service
            ' put in the response body is handed back as it is, with no check for Nothing.
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_consultarEstadoTransaccionAsync(ByVal request As svcTuCompra.consultarEstadoTransaccionRequest) As System.Threading.Tasks.Task(Of svcTuCompra.consultarEstadoTransaccionResponse) Implements svcTuCompra.MovilWSImplService.consultarEstadoTransaccionAsync
            ' The channel's Task is returned without awaiting, so a service fault or timeout shows
            ' up when the caller awaits the Task or reads its Result, not at this call.
            Return MyBase.Channel.consultarEstadoTransaccionAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous form, the Task yields the whole response object, so a caller that
        ''' awaits it still has to read .[return] to get the String.
        ''' </summary>
        Public Function consultarEstadoTransaccionAsync(ByVal arg0 As String) As System.Threading.Tasks.Task(Of svcTuCompra.consultarEstadoTransaccionResponse)
            Dim inValue As svcTuCompra.consultarEstadoTransaccionRequest = New svcTuCompra.consultarEstadoTransaccionRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).consultarEstadoTransaccionAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_confirmacionTransaccionMedioPago(ByVal request As svcTuCompra.confirmacionTransaccionMedioPagoRequest) As svcTuCompra.confirmacionTransaccionMedioPagoResponse Implements svcTuCompra.MovilWSImplService.confirmacionTransaccionMedioPago
            Return MyBase.Channel.confirmacionTransaccionMedioPago(request)
        End Function
        
        ''' <summary>
        ''' Wraps, calls and unwraps like consultarEstadoTransaccion, but with a structured input
        ''' and result. arg0 goes into the request as given, without any check.
        ''' </summary>
        Public Function confirmacionTransaccionMedioPago(ByVal arg0 As svcTuCompra.ConfirmacionTransaccionMedioPagoInput) As svcTuCompra.ConfirmacionTransaccionMedioPagoResponseWS
            Dim inValue As svcTuCompra.confirmacionTransaccionMedioPagoRequest = New svcTuCompra.confirmacionTransaccionMedioPagoRequest()
            inValue.arg0 = arg0
            Dim retVal As svcTuCompra.confirmacionTransaccionMedioPagoResponse = CType(Me,svcTuCompra.MovilWSImplService).confirmacionTransaccionMedioPago(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_confirmacionTransaccionMedioPagoAsync(ByVal request As svcTuCompra.confirmacionTransaccionMedioPagoRequest) As System.Threading.Tasks.Task(Of svcTuCompra.confirmacionTransaccionMedioPagoResponse) Implements svcTuCompra.MovilWSImplService.confirmacionTransaccionMedioPagoAsync
            Return MyBase.Channel.confirmacionTransaccionMedioPagoAsync(request)
        End Function
        
        ''' <summary>
        ''' The Task carries confirmacionTransaccionMedioPagoResponse, not
        ''' ConfirmacionTransaccionMedioPagoResponseWS. Await it and read .[return] to reach the
        ''' object the synchronous form returns.
        ''' </summary>
        Public Function confirmacionTransaccionMedioPagoAsync(ByVal arg0 As svcTuCompra.ConfirmacionTransaccionMedioPagoInput) As System.Threading.Tasks.Task(Of svcTuCompra.confirmacionTransaccionMedioPagoResponse)
            Dim inValue As svcTuCompra.confirmacionTransaccionMedioPagoRequest = New svcTuCompra.confirmacionTransaccionMedioPagoRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).confirmacionTransaccionMedioPagoAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_eliminarRecurrenciaToken(ByVal request As svcTuCompra.eliminarRecurrenciaTokenRequest) As svcTuCompra.eliminarRecurrenciaTokenResponse Implements svcTuCompra.MovilWSImplService.eliminarRecurrenciaToken
            Return MyBase.Channel.eliminarRecurrenciaToken(request)
        End Function
        
        ''' <summary>
        ''' Takes the same ConsultaTokenTarjetaInput type as consultaInfoToken, so one input object
        ''' can feed both the lookup and this call. The reply is a ResponseDeleteWS rather than
        ''' token data.
        ''' </summary>
        Public Function eliminarRecurrenciaToken(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput) As svcTuCompra.ResponseDeleteWS
            Dim inValue As svcTuCompra.eliminarRecurrenciaTokenRequest = New svcTuCompra.eliminarRecurrenciaTokenRequest()
            inValue.arg0 = arg0
            Dim retVal As svcTuCompra.eliminarRecurrenciaTokenResponse = CType(Me,svcTuCompra.MovilWSImplService).eliminarRecurrenciaToken(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_eliminarRecurrenciaTokenAsync(ByVal request As svcTuCompra.eliminarRecurrenciaTokenRequest) As System.Threading.Tasks.Task(Of svcTuCompra.eliminarRecurrenciaTokenResponse) Implements svcTuCompra.MovilWSImplService.eliminarRecurrenciaTokenAsync
            Return MyBase.Channel.eliminarRecurrenciaTokenAsync(request)
        End Function
        
        Public Function eliminarRecurrenciaTokenAsync(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput) As System.Threading.Tasks.Task(Of svcTuCompra.eliminarRecurrenciaTokenResponse)
            Dim inValue As svcTuCompra.eliminarRecurrenciaTokenRequest = New svcTuCompra.eliminarRecurrenciaTokenRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).eliminarRecurrenciaTokenAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_consultaInfoToken(ByVal request As svcTuCompra.consultaInfoTokenRequest) As svcTuCompra.consultaInfoTokenResponse Implements svcTuCompra.MovilWSImplService.consultaInfoToken
            Return MyBase.Channel.consultaInfoToken(request)
        End Function
        
        ''' <summary>
        ''' The request and response wrappers are built and unwrapped as in
        ''' eliminarRecurrenciaToken. Only the operation and the ConsultaTokenTarjetaResponse result
        ''' differ.
        ''' </summary>
        Public Function consultaInfoToken(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput) As svcTuCompra.ConsultaTokenTarjetaResponse
            Dim inValue As svcTuCompra.consultaInfoTokenRequest = New svcTuCompra.consultaInfoTokenRequest()
            inValue.arg0 = arg0
            Dim retVal As svcTuCompra.consultaInfoTokenResponse = CType(Me,svcTuCompra.MovilWSImplService).consultaInfoToken(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_consultaInfoTokenAsync(ByVal request As svcTuCompra.consultaInfoTokenRequest) As System.Threading.Tasks.Task(Of svcTuCompra.consultaInfoTokenResponse) Implements svcTuCompra.MovilWSImplService.consultaInfoTokenAsync
            Return MyBase.Channel.consultaInfoTokenAsync(request)
        End Function
        
        Public Function consultaInfoTokenAsync(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput) As System.Threading.Tasks.Task(Of svcTuCompra.consultaInfoTokenResponse)
            Dim inValue As svcTuCompra.consultaInfoTokenRequest = New svcTuCompra.consultaInfoTokenRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).consultaInfoTokenAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_listarBancos(ByVal request As svcTuCompra.listarBancosRequest) As svcTuCompra.listarBancosResponse Implements svcTuCompra.MovilWSImplService.listarBancos
            Return MyBase.Channel.listarBancos(request)
        End Function
        
        ''' <summary>
        ''' Returns the array from the response body unchanged. The single String argument goes out
        ''' as arg0, because each unwrapped form here sets only arg0 on its request.
        ''' </summary>
        Public Function listarBancos(ByVal arg0 As String) As svcTuCompra.BancosWS()
            Dim inValue As svcTuCompra.listarBancosRequest = New svcTuCompra.listarBancosRequest()
            inValue.arg0 = arg0
            Dim retVal As svcTuCompra.listarBancosResponse = CType(Me,svcTuCompra.MovilWSImplService).listarBancos(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_listarBancosAsync(ByVal request As svcTuCompra.listarBancosRequest) As System.Threading.Tasks.Task(Of svcTuCompra.listarBancosResponse) Implements svcTuCompra.MovilWSImplService.listarBancosAsync
            Return MyBase.Channel.listarBancosAsync(request)
        End Function
        
        ''' <summary>
        ''' The Task yields listarBancosResponse, and the BancosWS array is its [return] member.
        ''' </summary>
        Public Function listarBancosAsync(ByVal arg0 As String) As System.Threading.Tasks.Task(Of svcTuCompra.listarBancosResponse)
            Dim inValue As svcTuCompra.listarBancosRequest = New svcTuCompra.listarBancosRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).listarBancosAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_reversarTransaccionTarjeta(ByVal request As svcTuCompra.reversarTransaccionTarjetaRequest) As svcTuCompra.reversarTransaccionTarjetaResponse Implements svcTuCompra.MovilWSImplService.reversarTransaccionTarjeta
            Return MyBase.Channel.reversarTransaccionTarjeta(request)
        End Function
        
        ''' <summary>
        ''' Has the same String-in, String-out shape as consultarEstadoTransaccion. This client does
        ''' not shape or read the text inside either string.
        ''' </summary>
        Public Function reversarTransaccionTarjeta(ByVal arg0 As String) As String
            Dim inValue As svcTuCompra.reversarTransaccionTarjetaRequest = New svcTuCompra.reversarTransaccionTarjetaRequest()
            inValue.arg0 = arg0
            Dim retVal As svcTuCompra.reversarTransaccionTarjetaResponse = CType(Me,svcTuCompra.MovilWSImplService).reversarTransaccionTarjeta(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function svcTuCompra_MovilWSImplService_reversarTransaccionTarjetaAsync(ByVal request As svcTuCompra.reversarTransaccionTarjetaRequest) As System.Threading.Tasks.Task(Of svcTuCompra.reversarTransaccionTarjetaResponse) Implements svcTuCompra.MovilWSImplService.reversarTransaccionTarjetaAsync
            Return MyBase.Channel.reversarTransaccionTarjetaAsync(request)
        End Function
        
        ''' <summary>
        ''' The argument is wrapped before the Task is created, so the request content is fixed at
        ''' the moment of this call.
        ''' </summary>
        Public Function reversarTransaccionTarjetaAsync(ByVal arg0 As String) As System.Threading.Tasks.Task(Of svcTuCompra.reversarTransaccionTarjetaResponse)
            Dim inValue As svcTuCompra.reversarTransaccionTarjetaRequest = New svcTuCompra.reversarTransaccionTarjetaRequest()
            inValue.arg0 = arg0
            Return CType(Me,svcTuCompra.MovilWSImplService).reversarTransaccionTarjetaAsync(inValue)
        End Function
        
    End Class
End Namespace
