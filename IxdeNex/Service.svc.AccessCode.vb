Imports System.Web
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Transactions
Imports System.Globalization
Imports System.Runtime
Imports System.Security.Cryptography
Imports System.Web.HttpUtility
Imports System.Web.Configuration

Imports IxdeNex.Business 'Business dll
Imports IxdeNex.Business.Common.cConversion
Imports IxdeNex.Business.Common.FixErrors
Imports IxdeNex.Business.Common.cFTP
Imports IxdeNex.Business.Modulo

Imports DVO.Core.DataAccess

Imports GatewayApiClient
Imports System.Math
Imports System.Data.SqlClient

Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' Normalises a date string into DateOutput and never throws. The value is read once with the
    ''' thread culture and then formatted and re-parsed through the fixed pattern. This drops
    ''' fractional seconds, so a value at 10:30:15.750 comes out as 10:30:15.
    ''' </summary>
    Public Sub SetStringDate(ByVal DateString As String, ByRef DateOutput As Date)
        Try
            ' Only when a process-wide default culture exists does the thread take it, so IsDate,
            ' CDate and the "/" separator in the pattern all resolve under one culture. Otherwise
            ' the thread keeps its current culture.
            If CultureInfo.DefaultThreadCurrentCulture IsNot Nothing Then System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture

            ' Empty or unparseable input gets the DataAccess.MinValueDateTime sentinel rather than
            ' an error, so callers must compare against that value to detect bad input.
            If String.IsNullOrEmpty(DateString) OrElse Not IsDate(DateString) Then
                DateOutput = DataAccess.MinValueDateTime
            Else
                DateOutput = DateTime.ParseExact(Microsoft.VisualBasic.Strings.Format(CDate(DateString), "dd/MM/yyyy HH:mm:ss"), "dd/MM/yyyy HH:mm:ss", CultureInfo.CurrentCulture)

            End If
        Catch ex As Exception
            ' Any failure during the round trip, such as a culture mismatch in ParseExact, gives
            ' the same sentinel as invalid input.
            DateOutput = DataAccess.MinValueDateTime
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the planned date is strictly later than the request date. Both
    ''' arguments are ByRef, and an empty one is filled with its default text, which the caller then
    ''' sees.
    ''' </summary>
    Public Function Programada(ByRef sDatePrev As String, ByRef sQTRsolic As String) As Boolean Implements IService_API.Programada
        Try
            Dim dtPrev As Date = Nothing
            Dim dtSolic As Date = Nothing

            If sDatePrev Is Nothing OrElse String.IsNullOrEmpty(sDatePrev) Then
                ' An empty planned date becomes a fixed 1900 base that is earlier than any
                ' ordinary request, so the result for that case is normally False.
                dtPrev = CDate(Microsoft.VisualBasic.Strings.Format(CDate("01/01/1900 00:00:00"), "dd/MM/yyyy HH:mm:ss"))
                ' CStr writes the default back in the current culture's date format, not in the
                ' dd/MM/yyyy pattern.
                sDatePrev = CStr(dtPrev)
            Else
                dtPrev = DateTime.ParseExact(Microsoft.VisualBasic.Strings.Format(CDate(sDatePrev), "dd/MM/yyyy HH:mm:ss"), "dd/MM/yyyy HH:mm:ss", CultureInfo.CurrentCulture)
            End If

            If sQTRsolic Is Nothing OrElse String.IsNullOrEmpty(sQTRsolic) Then
                ' An empty request time defaults to now, cut to whole seconds by the format and
                ' parse round trip, so a plan set in the past compares as earlier.
                dtSolic = DateTime.ParseExact(Microsoft.VisualBasic.Strings.Format(DateTime.Now, "dd/MM/yyyy HH:mm:ss"), "dd/MM/yyyy HH:mm:ss", CultureInfo.CurrentCulture)
                sQTRsolic = CStr(dtSolic)
            Else
                dtSolic = DateTime.ParseExact(Microsoft.VisualBasic.Strings.Format(CDate(sQTRsolic), "dd/MM/yyyy HH:mm:ss"), "dd/MM/yyyy HH:mm:ss", CultureInfo.CurrentCulture)
            End If

            ' Equal timestamps give False, because the comparison is strict.
            Return CBool(IIf(dtPrev > dtSolic, True, False))
        Catch ex As Exception
            ' After logging, execution falls through to Return False. If the second argument
            ' failed to parse, the first ByRef argument may already have been rewritten.
            Call TrataErroAsync("Service", "Programada", ex, True, "", False, "XX")

        End Try

        Return False
    End Function

    Public Function updatePasswordPostTask(ByVal sEmail As String, ByVal sNewPws As String, ByVal sToken As String) As cResponse Implements IService_API.updatePasswordPostTask
        Dim daService As New DataAccess(TXONSQLConnection)
        Dim oResponse As New cResponse
        Dim param As System.Data.IDbDataParameter

        Try
            ' Only a ValidToken result of exactly 1 counts as valid. Any other value returns code
            ' 3 at once, without touching the database.
            If ValidToken(sToken) = 1 Then
                Dim _Params As New System.Collections.Generic.List(Of System.Data.IDbDataParameter)
                _Params.Clear()

                ' The output parameter is kept in param so its value can be read after
                ' ExecProcedure fills it.
                param = daService.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                _Params.Add(param)

                _Params.Add(daService.CreateInParam("@Email", SqlDbType.VarChar, sEmail))
                _Params.Add(daService.CreateInParam("@Password", SqlDbType.VarChar, sNewPws))
                _Params.Add(daService.CreateInParam("@Token", SqlDbType.VarChar, sToken))

                ' When the procedure call itself reports failure, C is -1 and the D texts are left
                ' empty.
                If daService.ExecProcedure("[usp_IxdeNex_SetUserNewPassword_Insert]", _Params, False) Then
                    ' Procedure result 1 means success and 2 means the email was not found. Any
                    ' other value is copied into C with no message texts.
                    Select Case param.Value
                        Case 1
                            oResponse.C = 1
                            oResponse.D = "Sucesso"
                            oResponse.D1 = "Success"
                            oResponse.D2 = "Éxito"
                        Case 2
                            oResponse.C = 2
                            oResponse.D = "Email não encontrado"
                            oResponse.D1 = "Email not found"
                            oResponse.D2 = "Correo electrónico no encontrado"
                        Case Else
                            oResponse.C = CInt(param.Value)
                    End Select
                Else
                    oResponse.C = -1
                End If
            Else
                oResponse.C = 3
                oResponse.D = "A sessão Expirou"
                oResponse.D1 = "Your session has expired"
                oResponse.D2 = "La sesión caducó"

                Return oResponse
            End If

        Catch ex As Exception
            ' Only the email is logged with the exception, not the password or token.
            Call TrataErroAsync("Service", "updatePasswordPostTask", ex, True, "Email: " & sEmail, False, "XX")
            oResponse.C = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Resets the user's activation code, sends it by SMS when the user has a cellphone, and sends
    ''' it by email otherwise. Input that contains no "@" is treated as a phone number.
    ''' </summary>
    Public Function getNewAcessCodeTask(ByVal sEmail As String) As cResponse Implements IService_API.getNewAcessCodeTask
        Dim oUser As New cUser
        Dim arrRetCode As Array
        Dim oResponse As New cResponse

        Try
            ' A Nothing argument throws here and is answered by the outer catch with the
            ' fetch-error response.
            If Not sEmail.Contains("@") Then
                ' Removes "+55" anywhere in the text, so "+551100000000" becomes "1100000000"
                ' before lookup.
                sEmail = sEmail.Replace("+55", "")
            End If

            ' The result is read as pipe-separated fields: index 0 is the status, index 1 the
            ' destination number and index 2 the code. If fields 1 or 2 are missing, the send
            ' block fails and the response reports a send error.
            arrRetCode = oUser.ResetActivateCode(sEmail).Split("|")

            ' The string field is converted for the numeric comparison, so a non-numeric status
            ' throws and reaches the outer catch.
            If arrRetCode(0) = -1 Then
                oResponse.C = -1
                oResponse.D = "Erro ao buscar no código de liberação"
                oResponse.D1 = "Error fetching release code"
                oResponse.D2 = "Error al buscar en el código de liberación"
            Else
                oResponse.C = 1
                oResponse.D = "Sucesso"
                oResponse.D1 = "Success"
                oResponse.D2 = "Éxito"

                Try
                    ' Cellphone and Email are read from the same oUser instance on which
                    ' ResetActivateCode was called.
                    If oUser.Cellphone <> "" Then
                        Dim msg As String = "Utilize o código " & arrRetCode(2).ToString & " para liberar seu acesso ao app LandaVio."
                        ' Substring(0, 2) would throw on shorter strings, so the country check
                        ' only runs for numbers of three or more characters.
                        If oUser.Cellphone.Length > 2 Then
                            ' A "+57" anywhere in the number or a leading "57" switches the
                            ' message to the Spanish text.
                            If oUser.Cellphone.Contains("+57") OrElse oUser.Cellphone.Substring(0, 2) = "57" Then
                                msg = "Utilice el código " & arrRetCode(2).ToString & " al libre acceso a Play Taxi."
                            End If
                        End If

                        ' The SMS goes to field 1 of the reset result, not to oUser.Cellphone. The
                        ' same number and code are then passed to the second sender.
                        SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", CInt(TipoEnvioSMS_Prioritario), arrRetCode(1).ToString, msg, "", Nothing, "XX")

                        SendTwilioMessage(arrRetCode(1).ToString, arrRetCode(2).ToString)
                    End If

                    ' Email is used only when there is no cellphone, so a user never gets both.
                    ' And evaluates both sides. In VB, a Nothing Cellphone compares equal to "".
                    If oUser.Cellphone = "" And oUser.Email <> "" Then
                        EnviarEmail("Login Identidade Digital", GetMessage_CodeAccessEmail(oUser, "Dados para acesso da conta", "Digite o código na tela de acesso para efetuar o Login."), oUser.Email, True, SendEmailsTo, Nothing, Nothing)
                    End If
                Catch ex As Exception
                    ' A failure in any sender overwrites the success response with -1, even if an
                    ' earlier message has already gone out.
                    Call TrataErroAsync("Service", "getNewAcessCodeTask", ex, True, "Email: " & sEmail, False, "XX")
                    oResponse.C = -1
                    oResponse.D = "Erro ao enviar o código de liberação"
                    oResponse.D1 = "Error sending release code"
                    oResponse.D2 = "Error al enviar el código de liberación"
                End Try

            End If

            Return oResponse
        Catch ex As Exception
            Call TrataErroAsync("Service", "getNewAcessCodeTask", ex, True, "Email: " & sEmail, False, "XX")
            oResponse.C = -1
            oResponse.D = "Erro ao buscar no código de liberação"
            oResponse.D1 = "Error fetching release code"
            oResponse.D2 = "Error al buscar en el código de liberación"
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Works like getNewAcessCodeTask, but the reset goes through an interval check, and status,
    ''' wait time, phone and code come back as typed fields instead of a split string.
    ''' </summary>
    Public Function getNewAcessCode_LastSendIntevalTask(ByVal sEmail As String) As cResponse Implements IService_API.getNewAcessCode_LastSendIntevalTask
        Dim oUser As New cUser
        Dim oResponse As New cResponse
        Dim oResponse_ As New cAcessCodeResponse
        Try
            ' A Nothing input is answered with the fetch error without calling the reset.
            If sEmail IsNot Nothing Then
                If Not sEmail.Contains("@") Then
                    sEmail = sEmail.Replace("+55", "")
                End If

                oResponse_ = oUser.ResetActivateCode_LastSendInteval(sEmail)

                ' -1 is a lookup failure and -2 means a code was sent too recently. Every other
                ' value is treated as success and triggers sending.
                Select Case oResponse_.Code

                    Case -1
                        oResponse.C = -1
                        oResponse.D = "Erro ao buscar no código de liberação"
                        oResponse.D1 = "Error fetching release code"
                        oResponse.D2 = "Error al buscar en el código de liberación"

                    Case -2
                        ' The throttled case still returns C = -1, so callers can only tell it
                        ' apart by the message text.
                        oResponse.C = -1
                        ' With WaitTime 30 the English text reads "Please wait 30 seconds to make
                        ' another query".
                        oResponse.D = "Favor aguardar " & oResponse_.WaitTime & " segundos para realizar nova consulta"
                        oResponse.D1 = "Please wait " & oResponse_.WaitTime & " seconds to make another query"
                        oResponse.D2 = "Por favor espere " & oResponse_.WaitTime & " segundos para hacer otra consulta"

                    Case Else
                        oResponse.C = 1
                        oResponse.D = "Sucesso"
                        oResponse.D1 = "Success"
                        oResponse.D2 = "Éxito"

                        Try
                            If oUser.Cellphone <> "" Then
                                Dim msg As String = "Utilize o código " & oResponse_.ActivateCode & " para liberar seu acesso ao app LandaVio."

                                If oUser.Cellphone.Length > 2 Then
                                    If oUser.Cellphone.Contains("+57") OrElse oUser.Cellphone.Substring(0, 2) = "57" Then
                                        msg = "Utilice el código " & oResponse_.ActivateCode & " al libre acceso a Play Taxi."
                                    End If
                                End If

                                ' The destination is the Phone returned by the interval check, not
                                ' oUser.Cellphone.
                                SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", CInt(TipoEnvioSMS_Prioritario), oResponse_.Phone, msg, "", Nothing, "XX")

                                SendTwilioMessage(oResponse_.Phone, oResponse_.ActivateCode)
                            End If

                            ' Unlike the sibling method, this check uses IsNullOrEmpty with
                            ' AndAlso, so a Nothing cellphone counts as missing and no comparison
                            ' is made on Nothing.
                            If String.IsNullOrEmpty(oUser.Cellphone) AndAlso Not String.IsNullOrEmpty(oUser.Email) Then
                                EnviarEmail("Login Identidade Digital", GetMessage_CodeAccessEmail(oUser, "Dados para acesso da conta", "Digite o código na tela de acesso para efetuar o Login."), oUser.Email, True, SendEmailsTo, Nothing, Nothing)
                            End If

                        Catch ex As Exception
                            Call TrataErroAsync("Service", "getNewAcessCode_LastSendIntevalTask", ex, True, "Email: " & sEmail, False, "XX")
                            oResponse.C = -1
                            oResponse.D = "Erro ao enviar o código de liberação"
                            oResponse.D1 = "Error sending release code"
                            oResponse.D2 = "Error al enviar el código de liberación"
                        End Try
                End Select
            Else
                oResponse.C = -1
                oResponse.D = "Erro ao buscar no código de liberação"
                oResponse.D1 = "Error fetching release code"
                oResponse.D2 = "Error al buscar en el código de liberación"
            End If

            Return oResponse
        Catch ex As Exception
            Call TrataErroAsync("Service", "getNewAcessCode_LastSendIntevalTask", ex, True, "Email: " & sEmail, False, "XX")
            oResponse.C = -1
            oResponse.D = "Erro ao buscar no código de liberação"
            oResponse.D1 = "Error fetching release code"
            oResponse.D2 = "Error al buscar en el código de liberación"
        End Try

        Return oResponse
    End Function


    ''' <summary>
    ''' Marks a ride as crewed through a stored procedure. For some rides it also passes a linked
    ''' target ride.
    ''' </summary>
    Public Function setTripuladoTask(ByVal sCorridaID As Integer, ByVal sToken As String) As cResponse Implements IService_API.setTripuladoTask
        Dim daService As New DataAccess(TXONSQLConnection)
        Dim oResponse As New cResponse

        Try

            ' An invalid token returns -1. An exception from ValidToken itself is not logged and
            ' becomes -2, reported as the site service being offline.
            If Not ValidToken(sToken) = 1 Then
                oResponse.C = -1
                oResponse.D = "Falha na validação do Token"
                oResponse.D1 = "Token validation failed"
                oResponse.D2 = "Error de validación de Token"
                Return oResponse
            End If

        Catch ex As Exception
            oResponse.C = -2
            oResponse.D = "Serviço do site OffLine"
            oResponse.D1 = "OffLine site service"
            oResponse.D2 = "Servicio del sitio OffLine"
            Return oResponse
        End Try

        Try
            Dim oCorrida As New cCorrida(sCorridaID)
            Dim oCorridaTarget As cCorrida
            ' The target ride is looked up before any database parameters are built.
            oCorridaTarget = GetCorridaTarget(oCorrida)

            If oCorrida IsNot Nothing Then

                Dim _Params As New System.Collections.Generic.List(Of System.Data.IDbDataParameter)
                _Params.Clear()

                Dim param As System.Data.IDbDataParameter
                param = daService.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                _Params.Add(param)

                ' The ride ID is sent as VarChar even though it is numeric.
                _Params.Add(daService.CreateInParam("@CorridaID", SqlDbType.VarChar, oCorrida.corridaId))

                ' The target is added only for origin 3, when the target has a positive ID
                ' different from this ride and its status is not "C". In every other case the
                ' procedure receives only @CorridaID.
                If oCorrida.origin = 3 AndAlso oCorridaTarget.corridaId > 0 AndAlso oCorrida.corridaId <> oCorridaTarget.corridaId AndAlso oCorridaTarget.flgStatus <> "C" Then
                    _Params.Add(daService.CreateInParam("@CorridaIDTarget", SqlDbType.VarChar, oCorridaTarget.corridaId))
                End If

                If daService.ExecProcedure("usp_IxdeNex_SetDispatchTripulado_Update", _Params, False) Then
                    ' Only a procedure result of 1 is success. Any other returned value maps to
                    ' -1.
                    Select Case param.Value
                        Case 1
                            oResponse.C = 1
                            oResponse.D = "Sucesso"
                            oResponse.D1 = "Success"
                            oResponse.D2 = "Éxito"
                        Case Else
                            oResponse.C = -1
                            oResponse.D = "Erro"
                            oResponse.D1 = "Error"
                            oResponse.D2 = "Error"
                    End Select
                Else
                    ' -3 separates a failed procedure call from a call that ran but returned a
                    ' non-success result.
                    oResponse.C = -3
                    oResponse.D = "Erro"
                    oResponse.D1 = "Error"
                    oResponse.D2 = "Error"
                End If
            End If
        Catch ex As Exception
            Call TrataErroAsync("Service", "setTripuladoTask", ex, True, "CorridaID: " & sCorridaID, False, "XX")
            oResponse.C = -1
            oResponse.D = "Erro"
            oResponse.D1 = "Error"
            oResponse.D2 = "Error"
        End Try

        Return oResponse
    End Function

#Region "Motorista"

    ''' <summary>
    ''' Finds the latest order for the cooperative code and returns its full dispatch details.
    ''' Failures come back inside a cCorrida through errorNumber and erro rather than as exceptions.
    ''' </summary>
    Public Function getInfoLastDispatchTask(ByVal sToken As String, ByVal sVersionAndroid As String, ByVal sVersionIOS As String, ByVal sCodCoopSS As String, ByVal sMensagemId As String) As cCorrida Implements IService_API.getInfoLastDispatchTask
        Dim oMotorista As cCorrida = Nothing
        Dim oResponse As cResponse

        Try
            If Not String.IsNullOrEmpty(sCodCoopSS) Then

                If ValidToken(sToken) = 1 Then

                    ' getLastOSTask carries the last order ID in V. Only a C of 1 is trusted to
                    ' hold it.
                    oResponse = getLastOSTask(sToken, sCodCoopSS)

                    If oResponse IsNot Nothing AndAlso oResponse.C = 1 Then

                        ' A V of zero or less means no ride exists and gives errorNumber 2, which
                        ' is separate from the -3 lookup failure.
                        If oResponse.V > 0 Then
                            ' The two trailing False arguments are passed unchanged to
                            ' getInfoDispatchTask.
                            oMotorista = getInfoDispatchTask(oResponse.V, sToken, sVersionAndroid, sVersionIOS, sMensagemId, False, False)
                        Else
                            oMotorista = New cCorrida With {.errorNumber = 2, .erro = "Nenhuma corrida encontrada!"}
                        End If
                    Else
                        oMotorista = New cCorrida With {.errorNumber = -3, .erro = "Problemas ao buscar ultima OS."}
                    End If
                Else
                    oMotorista = New cCorrida With {.errorNumber = -1, .erro = "Sessão expirou."}
                End If
            Else
                ' An empty cooperative code returns errorNumber -1, the same number as an expired
                ' session, so only erro tells the two apart.
                oMotorista = New cCorrida With {.errorNumber = -1, .erro = "Cliente não cadastrado."}
            End If
        Catch ex As Exception
            Call TrataErroAsync("Service", "getInfoLastDispatchTask", ex, True, "CodCoopSS: " & sCodCoopSS, False, "XX")
            oMotorista = New cCorrida With {.errorNumber = -3, .erro = "Problemas ao buscar ultima OS."}
        End Try

        Return oMotorista
    End Function

#End Region

End Class
