' Wraps a payment web service client to submit a single card transaction and translate its reply
' into a cEStoneResponse. Each instance builds its own client from the TuCompra_Address app
' setting, while the shared properties Homolog, TimeCorrection and EmailCatchAll configure every
' instance at once. ConfirmacionTransaccionMedioPago derives a per-minute MD5 token from the
' encryption key, swaps brand ids for homologation ids when Homolog is set, and fills defaults for
' empty customer fields. It then calls the service and maps the response code to a transaction
' status. GetIdCardTuCompraFromCreditCardBrandStone converts the gateway library's brand enum into
' these ids, and TestDebugValues drives a fixed series of homologation calls.
Imports System.IO
Imports IxdeNex.Common
Imports System.Security.Cryptography
Imports GatewayApiClient.ViewContracts
Imports GatewayApiClient.DataContracts.EnumTypes

Public Class cTuCompra
    ''' <summary>
    ''' When True, production brand ids are replaced by their _Homolog ids, and every non-null
    ''' response is logged together with a partly masked copy of the input.
    ''' </summary>
    Public Shared Property Homolog As Boolean
    ''' <summary>
    ''' Seconds added to the current SA Pacific time before the token minute is taken. For example,
    ''' 20 turns 14:05:50 into 14:06:10, which moves the token into the next minute.
    ''' </summary>
    Public Shared Property TimeCorrection As Integer = 0
    ''' <summary>
    ''' Sent as Correo whenever the caller passes an empty or null email.
    ''' </summary>
    Public Shared Property EmailCatchAll As String
    Public Shared LlaveDeEncripcion As String
    Dim serviceClient As svcTuCompra.MovilWSImplServiceClient
    ''' <summary>
    ''' Field initializers run before the constructor body, so this setting is already read when New
    ''' builds the client.
    ''' </summary>
    Dim endpointAddress As String = RSModule.GetAppSetting("TuCompra_Address")

    ''' <summary>
    ''' Each instance gets its own client for the configured endpoint, created once and reused for
    ''' every call made through that instance.
    ''' </summary>
    Public Sub New()
        serviceClient = SetEndPoint_TuCompra(endpointAddress, False, 30)
    End Sub

    ''' <summary>
    ''' Brand ids understood by the service. Each production id (1, 2, 4, 5) has a homologation
    ''' counterpart (37 to 40); note that Visa is 2 but Visa_Homolog is 37, so the two sets are not
    ''' in the same order.
    ''' </summary>
    Public Enum IdCards As Integer
        Mastercard = 1
        Visa = 2
        DinersClub = 4
        AmericanExpress = 5
        Visa_Homolog = 37
        Mastercard_Homolog = 38
        AmericanExpress_Homolog = 39
        DinersClub_Homolog = 40
    End Enum

    ''' <summary>
    ''' Sends one card payment and never throws. Any failure, whether from the service call, a null
    ''' response or a non-numeric code, is logged, and whatever RetornoEstone held at that moment is
    ''' returned. Callers must therefore check success and status rather than rely on exceptions.
    ''' </summary>
    Public Function ConfirmacionTransaccionMedioPago(
                                                     CardBrandId As IdCards, CardNumber As String, ExpMonth As String, ExpYear As String, SecurityCode As String, Installments As String,
                                                     Referencia As String, Valortotal As Double, Valorbase As Double, Valoriva As Double, Terminal As String, Descripcion As String, Documento As String, Nombre As String, Apellido As String, Direccion As String, Celular As String, Telefono As String, Ciudad As String, Pais As String, Correo As String,
                                                     Extra1 As String, Extra2 As String, Extra3 As String, Extra4 As String, Extra5 As String, Extra6 As String, Extra7 As String, Extra8 As String, Extra9 As String,
                                                     Usuario As String, Password As String, Ip As String, LlaveDeEncripcion As String, CreateToken As Boolean
                                                     ) As cEStoneResponse

        Dim RetornoEstone As New cEStoneResponse
        Dim Response As svcTuCompra.ConfirmacionTransaccionMedioPagoResponseWS = Nothing
        Try
            Dim tokenSeguridad As String = ""

            ' Current SA Pacific time shifted by TimeCorrection seconds. Only its hour and minute
            ' reach the token.
            Dim fecha As DateTime = DateAdd(DateInterval.Second, TimeCorrection, GetDateBRWithTimeZoneId("SA Pacific Standard Time"))
            ' The pt-BR short time pattern is HH:mm, so this yields, for example, "14:06".
            ' Splitting on a space keeps only the text before any space.
            Dim TimeESCO As String = fecha.ToString("t", System.Globalization.CultureInfo.CreateSpecificCulture("pt-br")).Split(" ")(0)
            ' The key followed by the minute, for example key & "14:06", so the resulting token
            ' changes once per minute.
            Dim ESCOTokenKey As String = LlaveDeEncripcion & TimeESCO

            ' The MD5 instance is disposed as soon as the hash is computed; the result of
            ' GetMd5Hash is sent as tokenSeguridad.
            Using md5Hash As MD5 = MD5.Create()
                tokenSeguridad = GetMd5Hash(md5Hash, ESCOTokenKey)
            End Using

            ' An empty or null caller IP falls back to the host IP exposed by Common.App.
            If String.IsNullOrEmpty(Ip) Then
                Ip = Common.App.HostIP
            End If

            ' Only the four production ids are swapped. Ids that are already homologation values,
            ' or unknown ids, pass through unchanged, so Visa 2 becomes 37 while 37 stays 37.
            If Homolog Then
                Select Case CardBrandId
                    Case IdCards.Visa
                        CardBrandId = IdCards.Visa_Homolog

                    Case IdCards.Mastercard
                        CardBrandId = IdCards.Mastercard_Homolog

                    Case IdCards.AmericanExpress
                        CardBrandId = IdCards.AmericanExpress_Homolog

                    Case IdCards.DinersClub
                        CardBrandId = IdCards.DinersClub_Homolog

                End Select
            End If

            ' The card travels in generic numbered fields: campo1 holds the number, campo2 the
            ' security code, campo3 the year and campo4 the month, with year placed before month.
            Dim MetodoPago As New svcTuCompra.metodoPago
            MetodoPago.id = CardBrandId
            MetodoPago.campo1 = CardNumber
            MetodoPago.campo2 = SecurityCode
            MetodoPago.campo3 = ExpYear
            MetodoPago.campo4 = ExpMonth
            ' An empty or null installment count is sent as "1".
            MetodoPago.campo5 = IIf(String.IsNullOrEmpty(Installments), "1", Installments)
            ' The card token is read back into tokenTarjeta only when the transaction succeeds.
            MetodoPago.campo6 = IIf(CreateToken, "0", "") 'Add create token to response

            ' Unused fields are sent as empty strings rather than Nothing.
            MetodoPago.campo7 = ""
            MetodoPago.campo8 = ""
            MetodoPago.campo9 = ""
            MetodoPago.campo10 = ""

            ' Amounts are truncated with Fix, so 1235.99 is sent as 1235. Empty Documento,
            ' Direccion, Ciudad and Pais get fixed default text, an empty Telefono takes Celular,
            ' and an empty Correo takes EmailCatchAll. FechaVcm is today's SA Pacific date as
            ' yyyy-MM-dd, without TimeCorrection applied.
            Dim Request As New svcTuCompra.ConfirmacionTransaccionMedioPagoInput With {
                .Metodopago = MetodoPago,
                .Referencia = Referencia,
                .Valortotal = Fix(Valortotal),
                .Valorbase = Fix(Valorbase),
                .Valoriva = Fix(Valoriva),
                .Terminal = Terminal,
                .Descripcion = Descripcion,
                .Documento = IIf(String.IsNullOrEmpty(Documento), "123456", Documento),
                .Nombre = Nombre,
                .Apellido = Apellido,
                .Direccion = IIf(String.IsNullOrEmpty(Direccion), "direccion", Direccion),
                .Celular = Celular,
                .Telefono = IIf(String.IsNullOrEmpty(Telefono), Celular, Telefono),
                .Ciudad = IIf(String.IsNullOrEmpty(Ciudad), "Cale", Ciudad),
                .Pais = IIf(String.IsNullOrEmpty(Pais), "Colombia", Pais),
                .Correo = IIf(String.IsNullOrEmpty(Correo), EmailCatchAll, Correo),
                .Extra1 = Extra1,
                .Extra2 = Extra2,
                .Extra3 = Extra3,
                .Extra4 = Extra4,
                .Extra5 = Extra5,
                .Extra6 = Extra6,
                .Extra7 = Extra7,
                .Extra8 = Extra8,
                .Extra9 = Extra9,
                .Usuario = Usuario,
                .Password = Password,
                .Ip = Ip,
                .FechaVcm = GetDateBRWithTimeZoneId("SA Pacific Standard Time").ToString("yyyy-MM-dd"),
                .tokenSeguridad = tokenSeguridad
            }

            ' If this call throws, the outer Catch logs it and RetornoEstone is returned with all
            ' its defaults.
            Response = serviceClient.confirmacionTransaccionMedioPago(Request)

            ' Card number, security code, expiry, password and key are written as ***, but the
            ' token and all customer fields are logged as they are. Any error raised while logging
            ' is swallowed, so it cannot change the result.
            If Response IsNot Nothing AndAlso Homolog Then
                Try
                    Dim LogInput As String = CardBrandId.ToString() & " | " & "***" & " | " & "***" & " | " & "***" & " | " & "***" & " | " & Installments & " | " & Referencia & " | " & Valortotal.ToString() & " | " & Valorbase.ToString() & " | " & Valoriva.ToString() & " | " & Terminal & " | " & Descripcion & " | " & Documento & " | " & Nombre & " | " & Apellido & " | " & Direccion & " | " & Celular & " | " & Telefono & " | " & Ciudad & " | " & Pais & " | " & Correo & " | " & Extra1 & " | " & Extra2 & " | " & Extra3 & " | " & Extra4 & " | " & Extra5 & " | " & Extra6 & " | " & Extra7 & " | " & Extra8 & " | " & Extra9 & " | " & Usuario & " | " & "***" & " | " & Ip & " | " & "***" & " | " & CreateToken.ToString() & " | TimeESCO: " & TimeESCO & " | LlaveDeEncripcion: " & "***" & " | TokenSeguridad:" & tokenSeguridad
                    GravaLog("ConfirmacionTransaccionMedioPago", "CodigoRespuesta: " & Response.CodigoRespuesta & " Descripcion: " & Response.Descripcion & " LOG: " & LogInput)
                Catch ex As Exception

                End Try
            End If

            ' A null Response throws on the first member read here, and the outer Catch handles
            ' it.
            With Response
                RetornoEstone.returnCode = .CodigoRespuesta
                RetornoEstone.description = .Descripcion
                ' CDbl makes "0" and "00" both count as success. A non-numeric code throws after
                ' returnCode and description have already been set, so the caller still sees them.
                RetornoEstone.success = CDbl(.CodigoRespuesta) = 0
                If RetornoEstone.success Then
                    ' Empty or non-numeric identifiers become 0; for example, "A12" becomes 0
                    ' while "0012" is kept.
                    RetornoEstone.numeroAutorizacion = IIf(Not String.IsNullOrEmpty(.numeroAutorizacion) AndAlso IsNumeric(.numeroAutorizacion), .numeroAutorizacion, 0)
                    RetornoEstone.numeroTransaccion = IIf(Not String.IsNullOrEmpty(.numeroTransaccion) AndAlso IsNumeric(.numeroTransaccion), .numeroTransaccion, 0)
                    RetornoEstone.codigoSeguimiento = IIf(Not String.IsNullOrEmpty(.CodigoSeguimiento) AndAlso IsNumeric(.CodigoSeguimiento), .CodigoSeguimiento, 0)
                    ' A missing token becomes an empty string, so tokenTarjeta is never Nothing
                    ' after a success.
                    RetornoEstone.tokenTarjeta = IIf(Not String.IsNullOrEmpty(.tokenTarjeta), .tokenTarjeta, "")
                End If


                ' Runs whether or not success is set, so code 1 still yields NotAuthorized. The
                ' comparison is numeric, so "02" matches Case 2.
                Select Case .CodigoRespuesta
                    Case 0

                        RetornoEstone.status = CreditCardTransactionStatusEnum.Captured

                    Case 1

                        RetornoEstone.status = CreditCardTransactionStatusEnum.NotAuthorized

                    Case 2

                        RetornoEstone.status = CreditCardTransactionStatusEnum.AuthorizedPendingCapture

                    Case Else

                        RetornoEstone.status = CreditCardTransactionStatusEnum.Invalid

                End Select

            End With
        Catch ex As Exception
            ' Only the message is logged; the caller receives RetornoEstone in whatever state it
            ' reached.
            GravaLog("ConfirmacionTransaccionMedioPago", "Erro: " & ex.Message)
        End Try

        Return RetornoEstone
    End Function
    ''' <summary>
    ''' Runs eight homologation transactions, two per brand, with fixed sample data, discards the
    ''' results and swallows any exception. The ids passed are already homologation values, so they
    ''' go through unchanged whatever Homolog is set to. String amounts such as "1235" convert
    ''' implicitly to Double.
    ''' </summary>
    Public Shared Sub TestDebugValues()
        ' A new instance, so its client comes from the configured TuCompra_Address.
        Dim metodo As New cTuCompra

        Try
            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.Visa_Homolog, "4111111111111111", "12", "2018", "123", "1", "4111", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )
            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.Visa_Homolog, "4111111111111112", "12", "2018", "123", "1", "4112", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )

            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.Mastercard_Homolog, "5111111111111111", "12", "2018", "123", "1", "5111", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )
            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.Mastercard_Homolog, "5111111111111112", "12", "2018", "123", "1", "5112", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )

            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.AmericanExpress_Homolog, "6111111111111111", "12", "2018", "123", "1", "6111", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )
            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.AmericanExpress_Homolog, "6111111111111112", "12", "2018", "123", "1", "6112", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )

            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.DinersClub_Homolog, "7111111111111111", "12", "2018", "123", "1", "7111", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )
            metodo.ConfirmacionTransaccionMedioPago(
                                                    IdCards.DinersClub_Homolog, "7111111111111112", "12", "2018", "123", "1", "7112", "1235", "0", "0", "TERMINAL_PLACEHOLDER", "test", "114478955", "nombre", "apellido", "direccion", "55555555", "55555555", "cali", "colombia", "cliente.prueba@example.com",
                                                    "", "", "", "", "", "", "", "", "",
                                                    "USUARIO_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "203.0.113.10", "LLAVE_PLACEHOLDER", True
                                                    )
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the homologation id from DEBUGMODE rather than Homolog; for example, Visa gives 2,
    ''' or 37 when DEBUGMODE is set. Brands other than these four return 0, which matches no IdCards
    ''' member. If a production id is returned while Homolog is True,
    ''' ConfirmacionTransaccionMedioPago still swaps it.
    ''' </summary>
    Public Function GetIdCardTuCompraFromCreditCardBrandStone(creditCardBrand As CreditCardBrandEnum) As Integer
        Select Case creditCardBrand
            Case CreditCardBrandEnum.Visa
                Return If(DEBUGMODE, IdCards.Visa_Homolog, IdCards.Visa)

            Case CreditCardBrandEnum.Mastercard
                Return If(DEBUGMODE, IdCards.Mastercard_Homolog, IdCards.Mastercard)

            Case CreditCardBrandEnum.AmericanExpress
                Return If(DEBUGMODE, IdCards.AmericanExpress_Homolog, IdCards.AmericanExpress)

            Case CreditCardBrandEnum.DinersClub
                Return If(DEBUGMODE, IdCards.DinersClub_Homolog, IdCards.DinersClub)

            Case Else
                Return 0

        End Select
    End Function
End Class
