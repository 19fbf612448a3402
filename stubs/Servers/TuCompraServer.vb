' Stand-in for the TuCompra card-payment service (SOAP contract svcTuCompra.MovilWSImplService, XmlSerializer
' messages). A payment stand-in: it refuses every charge (CodigoRespuesta 1) unless a test armed an approval with
' POST /_test/approve {"gateway":"tucompra"}; a card that fails the Luhn check or has expired is refused with
' CodigoRespuesta 2 even then. Each charge is recorded in the journal "tucompra" (card number masked, no CVV).
' Only confirmacionTransaccionMedioPago is served; the other operations answer NotSupportedException.

Imports System.Security.Cryptography
Imports T = IxdeNex.Business.svcTuCompra

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, AddressFilterMode:=AddressFilterMode.Any)>
Public Class TuCompraServer
    Implements T.MovilWSImplService

    Private Shared Sequence As Integer = 70000

    Public Function confirmacionTransaccionMedioPago(request As T.confirmacionTransaccionMedioPagoRequest) As T.confirmacionTransaccionMedioPagoResponse Implements T.MovilWSImplService.confirmacionTransaccionMedioPago
        Dim q = If(request Is Nothing, Nothing, request.arg0)
        Dim r As New T.ConfirmacionTransaccionMedioPagoResponseWS With {.numeroAutorizacion = "", .numeroTransaccion = "", .CodigoSeguimiento = "", .tokenTarjeta = ""}
        Dim card = If(q Is Nothing OrElse q.Metodopago Is Nothing, Nothing, q.Metodopago)
        Dim month As Integer, year As Integer
        If q Is Nothing OrElse card Is Nothing Then
            r.CodigoRespuesta = "3"
            r.Descripcion = "Solicitud incompleta"
        ElseIf String.IsNullOrWhiteSpace(q.Usuario) OrElse String.IsNullOrWhiteSpace(q.Password) OrElse String.IsNullOrWhiteSpace(q.Terminal) OrElse String.IsNullOrWhiteSpace(q.tokenSeguridad) Then
            r.CodigoRespuesta = "3"
            r.Descripcion = "Credenciales incompletas"
        ElseIf q.Valortotal <= 0 OrElse String.IsNullOrWhiteSpace(q.Referencia) Then
            r.CodigoRespuesta = "3"
            r.Descripcion = "Valor o referencia inválidos"
        ElseIf Not IsValidCardNumber(card.campo1) OrElse Not Integer.TryParse(card.campo4, month) OrElse Not Integer.TryParse(card.campo3, year) OrElse Not IsNotExpired(month, year) Then
            r.CodigoRespuesta = "2"
            r.Descripcion = "Tarjeta inválida o vencida"
        ElseIf Not Approvals.Take("tucompra") Then
            r.CodigoRespuesta = "1"
            r.Descripcion = "Transacción rechazada"
        Else
            Dim n = Interlocked.Increment(Sequence)
            r.CodigoRespuesta = "0"
            r.Descripcion = "Transacción aprobada"
            r.numeroAutorizacion = (100000 + n Mod 900000).ToString(CultureInfo.InvariantCulture)
            r.numeroTransaccion = n.ToString(CultureInfo.InvariantCulture)
            r.CodigoSeguimiento = (n * 7L).ToString(CultureInfo.InvariantCulture)
            If card.campo6 = "0" Then r.tokenTarjeta = CardToken(card.campo1)
        End If
        Journal.Add("tucompra", New JObject From {
            {"referencia", q?.Referencia}, {"valortotal", If(q Is Nothing, 0, q.Valortotal)}, {"terminal", q?.Terminal}, {"usuario", q?.Usuario},
            {"card", If(card Is Nothing OrElse card.campo1 Is Nothing, "", Mask(card.campo1))}, {"brandId", If(card Is Nothing, 0, card.id)},
            {"codigoRespuesta", r.CodigoRespuesta}, {"descripcion", r.Descripcion}})
        Return New T.confirmacionTransaccionMedioPagoResponse(r)
    End Function

    Private Shared Function Mask(number As String) As String
        Return If(number.Length > 4, New String("*"c, number.Length - 4) & number.Substring(number.Length - 4), number)
    End Function

    Private Shared Function CardToken(number As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes("tucompra-card:" & number)).Take(12).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    Public Function consultarEstadoTransaccion(request As T.consultarEstadoTransaccionRequest) As T.consultarEstadoTransaccionResponse Implements T.MovilWSImplService.consultarEstadoTransaccion

        Throw New NotSupportedException()

    End Function
    Public Function consultarEstadoTransaccionAsync(request As T.consultarEstadoTransaccionRequest) As Task(Of T.consultarEstadoTransaccionResponse) Implements T.MovilWSImplService.consultarEstadoTransaccionAsync
        Throw New NotSupportedException()
    End Function
    Public Function confirmacionTransaccionMedioPagoAsync(request As T.confirmacionTransaccionMedioPagoRequest) As Task(Of T.confirmacionTransaccionMedioPagoResponse) Implements T.MovilWSImplService.confirmacionTransaccionMedioPagoAsync
        Throw New NotSupportedException()
    End Function
    Public Function eliminarRecurrenciaToken(request As T.eliminarRecurrenciaTokenRequest) As T.eliminarRecurrenciaTokenResponse Implements T.MovilWSImplService.eliminarRecurrenciaToken
        Throw New NotSupportedException()
    End Function
    Public Function eliminarRecurrenciaTokenAsync(request As T.eliminarRecurrenciaTokenRequest) As Task(Of T.eliminarRecurrenciaTokenResponse) Implements T.MovilWSImplService.eliminarRecurrenciaTokenAsync
        Throw New NotSupportedException()
    End Function
    Public Function consultaInfoToken(request As T.consultaInfoTokenRequest) As T.consultaInfoTokenResponse Implements T.MovilWSImplService.consultaInfoToken
        Throw New NotSupportedException()
    End Function
    Public Function consultaInfoTokenAsync(request As T.consultaInfoTokenRequest) As Task(Of T.consultaInfoTokenResponse) Implements T.MovilWSImplService.consultaInfoTokenAsync
        Throw New NotSupportedException()
    End Function
    Public Function listarBancos(request As T.listarBancosRequest) As T.listarBancosResponse Implements T.MovilWSImplService.listarBancos
        Throw New NotSupportedException()
    End Function
    Public Function listarBancosAsync(request As T.listarBancosRequest) As Task(Of T.listarBancosResponse) Implements T.MovilWSImplService.listarBancosAsync
        Throw New NotSupportedException()
    End Function
    Public Function reversarTransaccionTarjeta(request As T.reversarTransaccionTarjetaRequest) As T.reversarTransaccionTarjetaResponse Implements T.MovilWSImplService.reversarTransaccionTarjeta
        Throw New NotSupportedException()
    End Function
    Public Function reversarTransaccionTarjetaAsync(request As T.reversarTransaccionTarjetaRequest) As Task(Of T.reversarTransaccionTarjetaResponse) Implements T.MovilWSImplService.reversarTransaccionTarjetaAsync
        Throw New NotSupportedException()
    End Function

End Class
