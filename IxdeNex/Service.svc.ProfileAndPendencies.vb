Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Net.Mail
Imports System.Web

Imports System.Collections.Generic
Imports DVO.Core.DataAccess
Imports IxdeNex.Business
Imports System.Math
Imports Newtonsoft.Json
Imports IxdeNex.Business.Common.Validations
Imports PagarmeCoreApiSDK

Partial Public Class Service
    Implements IService_API


    Public Function setValidateUserUpdateTask(sToken As String, sCode As String) As cResponse Implements IService_API.setValidateUserUpdateTask
        Dim oUsuario As cUser = New cUser(sToken, False)
        Dim ret As New cResponse
        Dim retCode = 0

        Try
            ' ValidateUpdateCellPhone's codes map to responses: -2 means the phone is already
            ' registered, -3 means the code was cancelled, 1 means success, and anything else
            ' means an invalid code. Every failure sets C = -1, so callers can tell them apart
            ' only by the texts.
            retCode = oUsuario.ValidateUpdateCellPhone(sCode)
            Select Case retCode
                Case -2
                    ret.C = -1
                    ret.D = "Telefone já cadastrado"
                    ret.D1 = "Phone already registered"
                    ret.D2 = "Teléfono ya registrado"
                    ret.V = "Telefone já cadastrado"
                Case -3
                    ret.C = -1
                    ret.D = "Código inválido. Favor realizar o processo novamente"
                    ret.D1 = "Code cancelled. Please perform the process again"
                    ret.D2 = "Código cancelado. Por favor, realice el proceso de nuevo"
                    ret.V = "Código cancelado. Favor realizar o processo novamente"
                Case 1
                    ret.C = 1
                    ret.D = "Sucesso"
                    ret.D1 = "Success"
                    ret.D2 = "Éxito"
                    ret.V = "Sucesso"
                Case Else
                    ret.C = -1
                    ret.D = "Código inválido!"
                    ret.D1 = "Invalid code!"
                    ret.D2 = "¡Código no válido!"
                    ret.V = "Código inválido!"
            End Select
        Catch ex As Exception
            ' Any exception raised by the validation call ends here with C = -1 and the generic
            ' validation-error texts.
            ret.C = -1
            ret.D = "Erro de validação!"
            ret.D1 = "Validation error!"
            ret.D2 = "Error de validación!"
            ret.V = "Erro de validação!"
        End Try
        Return ret
    End Function

    Public Function setUserProfileUpdateTask(userProfileUpdateRequest As UserProfileUpdateRequest) As cResponse Implements IService_API.setUserProfileUpdateTask
        Dim ret As New cResponse

        Try
            ' resultStr stays "-1" when no user is resolved from the token (id 0 or less). That
            ' produces the update-error response without calling UpdateLandavioProfile.
            Dim resultStr = "-1"
            Dim User As cUser = New cUser(userProfileUpdateRequest.Token, False)
            ' "XX" is the code passed to the SMS sender when no user is loaded; otherwise the
            ' user's CodigoSS replaces it.
            Dim CodigoSS = "XX"

            If Not User Is Nothing AndAlso User.id > 0 Then
                CodigoSS = User.CodigoSS
                resultStr = User.UpdateLandavioProfile(userProfileUpdateRequest)
            End If

            ' UpdateLandavioProfile returns a string. "0" means updated with nothing to confirm,
            ' "-1" means failure, and any other value is a confirmation code that must reach the
            ' user.
            Select Case resultStr
                Case "0"
                    ret.C = 1
                    ret.D = "Sucesso"
                    ret.D1 = "Success"
                    ret.D2 = "Éxito"
                    ret.V = ""
                Case "-1"
                    ret.C = -1
                    ret.D = "Erro ao atualizar"
                    ret.D1 = "Error updating"
                    ret.D2 = "Error al actualizar"
                    ret.V = "Erro ao atualizar"
                Case Else
                    ' Cellphone takes precedence over email: if both are filled, only the SMS path
                    ' runs. The code is padded to four digits, so "42" becomes Val 42 and then
                    ' "0042". It is sent twice, by SVCSS_Garnevio_SendSMS with the priority type
                    ' and by SendTwilioMessage.
                    If Not String.IsNullOrEmpty(userProfileUpdateRequest.Cellphone) Then
                        ret.C = 1
                        Dim TXT As String = "Utilize o código " & Format(Val(resultStr), "0000") & " para validar sua alteração."
                        Modulo.SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", Modulo.TipoEnvioSMS_Prioritario, userProfileUpdateRequest.Cellphone, TXT, "", Nothing, CodigoSS)
                        Modulo.SendTwilioMessage(userProfileUpdateRequest.Cellphone, Format(Val(resultStr), "0000"))
                    ElseIf Not String.IsNullOrEmpty(userProfileUpdateRequest.Email) Then
                        ' C = 2 tells the caller the code went by email, while the SMS branch uses
                        ' C = 1. If neither field is filled, C is not assigned here, although D
                        ' still reports success.
                        ret.C = 2
                        Modulo.EnviarEmail("Redefina seu e-mail LandaVio", Modulo.GetHtmlChangeEmail("Recebemos sua solicitação para alteração de e-mail.", userProfileUpdateRequest.Email, resultStr), userProfileUpdateRequest.Email, True, Modulo.SendEmailsDebug, Nothing, Nothing)
                    End If
                    ret.D = "Sucesso"
                    ret.D1 = "Success"
                    ret.D2 = "Éxito"
                    ' In every non-"0", non-"-1" case, V returns the raw confirmation code to the
                    ' caller.
                    ret.V = resultStr

            End Select

        Catch ex As Exception
            ' An exception anywhere, including in the SMS or email senders after the update,
            ' reports "Error updating" with C = -1.
            ret.C = -1
            ret.D = "Erro ao atualizar"
            ret.D1 = "Error updating"
            ret.D2 = "Error al actualizar"
            ret.V = "Erro ao atualizar"
        End Try
        Return ret
    End Function

    Public Function setUserUpdateTask(sToken As String, sName As String, sCellphone As String) As cResponse Implements IService_API.setUserUpdateTask
        Dim oUsuario As cUser = New cUser(sToken, False)
        Dim ret As New cResponse
        Dim resultStr = "-1"

        Try
            Dim CodigoSS = "XX"
            If Not oUsuario Is Nothing Then
                If oUsuario.id > 0 Then
                    CodigoSS = oUsuario.CodigoSS
                    ' With a non-empty phone, UpdateSimple gets both name and phone. Its result is
                    ' formatted to four digits with leading zeros and sent by both SMS senders
                    ' under the user's CodigoSS.
                    If Not IsDBNull(sCellphone) AndAlso sCellphone <> "" Then
                        resultStr = oUsuario.UpdateSimple(sName, sCellphone)
                        Dim TXT As String = "Utilize o código " & Format(Val(resultStr), "0000") & " para validar sua alteração."
                        Modulo.SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", Modulo.TipoEnvioSMS_Prioritario, sCellphone, TXT, "", Nothing, CodigoSS)
                        Modulo.SendTwilioMessage(sCellphone, Format(Val(resultStr), "0000"))
                    Else
                        ' Without a phone, only the name is updated: an empty string is passed as
                        ' the phone and no message is sent.
                        resultStr = oUsuario.UpdateSimple(sName, "")
                    End If
                End If
            End If

            ' Same mapping as setUserProfileUpdateTask, except every other value gives C = 1
            ' regardless of channel, with the code in V.
            Select Case resultStr
                Case "0"
                    ret.C = 1
                    ret.D = "Sucesso"
                    ret.D1 = "Success"
                    ret.D2 = "Éxito"
                    ret.V = ""
                Case "-1"
                    ret.C = -1
                    ret.D = "Erro ao atualizar"
                    ret.D1 = "Error updating"
                    ret.D2 = "Error al actualizar"
                    ret.V = "Erro ao atualizar"
                Case Else
                    ret.C = 1
                    ret.D = "Sucesso"
                    ret.D1 = "Success"
                    ret.D2 = "Éxito"
                    ret.V = resultStr

            End Select

        Catch ex As Exception
            ret.C = -1
            ret.D = "Erro ao atualizar"
            ret.D1 = "Error updating"
            ret.D2 = "Error al actualizar"
            ret.V = "Erro ao atualizar"
        End Try
        Return ret
    End Function

    Public Function getPendenciaTask(sCodCoopSS As String) As cResponsePend Implements IService_API.getPendenciaTask
        Dim obj As New cCorridaSimple
        Dim ret As New cResponsePend

        Try
            ' The success fields are written before GetPendencias runs. If it throws, the Catch
            ' overwrites all of them, so success texts survive only when the lookup returns.
            ret.C = 1
            ret.D = "Sucesso"
            ret.D1 = "Success"
            ret.D2 = "Éxito"
            ret.V = obj.GetPendencias(sCodCoopSS)
        Catch ex As Exception
            ret.C = -1
            ret.D = "Erro"
            ret.D1 = "Error"
            ret.D2 = "Error"
            ret.V = Nothing
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Same pattern as getPendenciaTask; sTipo is passed through unchanged to GetListPendencia to
    ''' choose which list is loaded.
    ''' </summary>
    Public Function getListPendenciaTask(sCodCoopSS As String, sTipo As Integer) As cResponsePend Implements IService_API.getListPendenciaTask
        Dim obj As New cCorridaSimple
        Dim ret As New cResponsePend

        Try
            ret.C = 1
            ret.D = "Sucesso"
            ret.D1 = "Success"
            ret.D2 = "Éxito"
            ret.V = obj.GetListPendencia(sCodCoopSS, sTipo)
        Catch ex As Exception
            ret.C = -1
            ret.D = "Erro"
            ret.D1 = "Error"
            ret.D2 = "Error"
            ret.V = Nothing
        End Try

        Return ret
    End Function

    Public Function getDispatchPend(sCorridaID As Integer, sVTR As String, sCodCoopSS As String) As cResponse Implements IService_API.getDispatchPend
        Dim obj As New cCorridaSimple
        Dim ret As New cResponse

        Try
            ' Fields are set only when GetDispatchPend returns True. On False, the response goes
            ' back exactly as it was constructed.
            If obj.GetDispatchPend(sCorridaID, sCodCoopSS, sVTR) Then
                ret.C = 1
                ret.D = "Sucesso"
                ret.D1 = "Success"
                ret.D2 = "Éxito"
                ret.V = "Corrida enviada com sucesso!"
            End If
        Catch ex As Exception
            ret.C = -1
            ret.D = "Erro ao enviar corrida!"
            ret.D1 = "Error sending race!"
            ret.D2 = "¡Error al enviar carrera!"
            ret.V = ""
        End Try

        Return ret
    End Function

    Public Function GetUserTempInfoTask(StartMinuteInterval As Integer, EndMinuteInterval As Integer) As clsUserTempList Implements IService_API.GetUserTempInfoTask
        Dim ret As New clsUserTempList

        Try
            ' The minute interval is passed unchanged to LoadInfo. Exceptions are swallowed, so
            ' the caller gets the list in whatever state LoadInfo left it.
            ret.LoadInfo(StartMinuteInterval, EndMinuteInterval)
        Catch ex As Exception

        End Try

        Return ret
    End Function

    Public Function GetExistUserInTempTask(Login As String) As Integer Implements IService_API.GetExistUserInTempTask
        Dim ret As Integer = -1
        Dim tempList As New clsUserTempList

        ' An empty or missing login returns -1 without a lookup. Exceptions from ExistUserInTemp
        ' also leave -1, so -1 covers both cases.
        If String.IsNullOrEmpty(Login) Then
            Return ret
        Else
            Try
                ret = tempList.ExistUserInTemp(Login)
            Catch ex As Exception

            End Try

            Return ret
        End If
    End Function

    Public Function SetAvaliacaoTask(CorridaID As Integer, Pontuacao As Integer, Observacao As String, sToken As String) As cResponse Implements IService_API.SetAvaliacaoTask
        Dim conn As New DataAccess(Modulo.TXONSQLConnection)
        ' The default is C = -1 with empty texts. When the procedure runs but @Ret is not 1, this
        ' default is returned unchanged.
        Dim ret As New cResponse With {
                    .C = -1,
                    .D = "",
                    .D1 = "",
                    .D2 = ""
                }
        Dim m_evento As New List(Of IList(Of IDbDataParameter))

        Try

            ' Any ValidToken result other than 1 gives C = 2, "session expired", without touching
            ' the database.
            If Modulo.ValidToken(sToken) = 1 Then

                Dim listIn As New List(Of IDbDataParameter)
                listIn.Clear()

                ' The procedure returns two outputs: @Ret is the status, and @CodGarnevio (three
                ' characters) is forwarded to the remote rating call.
                Dim RetP As IDbDataParameter = conn.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                Dim CodGarnevio As IDbDataParameter = conn.CreateOutPutParam("@CodGarnevio", SqlDbType.VarChar, 3)
                listIn.Add(RetP)
                listIn.Add(CodGarnevio)

                listIn.Add(conn.CreateInParam("@CorridaId", SqlDbType.Int, CorridaID))
                listIn.Add(conn.CreateInParam("@Pontuacao", SqlDbType.Int, Pontuacao))
                listIn.Add(conn.CreateInParam("@Observacao", SqlDbType.VarChar, Observacao))
                ' Avaliador is fixed at 1, and the remote request below carries the same value.
                listIn.Add(conn.CreateInParam("@Avaliador", SqlDbType.Int, 1))

                ' After a local insert with @Ret = 1, the rating is also pushed to the remote
                ' service. Any failure there is swallowed and does not change the thank-you
                ' response.
                If conn.ExecProcedure("usp_IxdeNex_SetAvaliacao_Insert", listIn) Then
                    If RetP.Value = 1 Then
                        ret.C = 1
                        ret.D = "Obrigado pela avaliação!"
                        ret.D1 = "Thank you for your rating!"
                        ret.D2 = "¡Gracias por la evaluación!"


                        ' The client comes from SetEndPoint_Landavio with the configured address,
                        ' False and 15. Finally closes it whether or not the remote call
                        ' succeeded.
                        Dim oService As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 15)
                        Dim rand As New Random

                        Try
                            ' Next(10000) gives a salt from 0 to 9999. The salt is sent as
                            ' TokenSalt alongside the key GenerateServiceKey builds from it, so
                            ' the receiver gets both halves.
                            Dim ServiceKey As Integer = rand.Next(10000)
                            Dim request As New syroLor.Service.AvaliacaoSyroLorRequest With {
                                .Token = Modulo.GenerateServiceKey(ServiceKey, 2),
                                .TokenSalt = ServiceKey,
                                .CorridaID = CorridaID,
                                .Pontuacao = Pontuacao,
                                .Observacao = Observacao,
                                .Avaliador = 1,
                                .CodGarnevio = CodGarnevio.Value
                            }

                            oService.SetAvaliacaoSyroLor(request)
                        Catch ex As Exception
                        Finally
                            CloseClient(oService)
                        End Try
                    End If

                Else
                    ret.C = -1
                    ret.D = "Erro ao realizar avaliação"
                    ret.D1 = "Error performing evaluation"
                    ret.D2 = "Error al realizar la evaluación"
                    ret.V = "Erro ao realizar avaliação"
                End If
            Else
                ret.C = 2
                ret.D = "A sessão expirou"
                ret.D1 = "Session expired"
                ret.D2 = "La sesión ha caducado"
            End If

        Catch ex As Exception
            ' Unexpected errors set C = -1 and V = "Erro não tratado", and write the exception
            ' message to the log.
            ret.C = -1
            ret.V = "Erro não tratado"
            Common.GravaLog("setFavorits", "Erro na função. Erro: " & ex.Message)
        Finally
            ' The connection is closed in Finally on every path, including the session-expired and
            ' early-failure branches.
            conn.Connection.Close()

        End Try

        Return ret
    End Function

    Public Function GetStatisticAppTask(sToken As String, sCodGarnevio As String) As cResponseStatisticApp Implements IService_API.GetStatisticAppTask
        Dim conn As New DataAccess(False)
        Dim mList As New List(Of IDbDataParameter)
        Dim eList As New List(Of Object)
        Dim res As New cStatisticAppList
        ' The result starts as -1, "Erro", with an empty list. Only @Retorno values 1 and -1
        ' change c and the texts; any other value keeps -1 while rows already read stay in v.
        Dim objR As New cResponseStatisticApp(-1, "Erro", New List(Of cStatisticApp))
        ' The DataAccess is built with False and gets its connection explicitly, with the
        ' connection string and "IxdeNex", before any parameter is created.
        conn.SetConnection(Modulo.TXONSQLConnection, "IxdeNex")
        Try
            mList.Add(conn.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            mList.Add(conn.CreateInParam("@CodGarnevio", SqlDbType.VarChar, sCodGarnevio))

            Dim RetP As IDbDataParameter = conn.CreateOutPutParam("@Retorno", SqlDbType.Int, 0)
            mList.Add(RetP)

            If conn.ExecReaderProcedure("usp_IxdeNex_GetStatisticApp", mList, eList, False) Then
                If Not eList Is Nothing Then
                    For Each e As Object In eList

                        ' Each row is mapped by position to the eight-argument cStatisticApp
                        ' constructor. A row with fewer columns throws, the empty Catch swallows
                        ' it, and the rows added before it are returned.
                        objR.v.Add(New cStatisticApp(e(0), e(1), e(2), e(3), e(4), e(5), e(6), e(7)))

                    Next
                    If Not RetP Is Nothing Then
                        ' @Retorno 1 means success, and -1 maps to c = -2 with the
                        ' invalid-customer-code texts.
                        Select Case RetP.Value
                            Case 1
                                objR.c = 1
                                objR.d = "Sucesso"
                                objR.d1 = "Success"
                                objR.d2 = "Éxito"

                            Case -1
                                objR.c = -2
                                objR.d = "Código de cliente inválido"
                                objR.d1 = "Invalid customer ID"
                                objR.d2 = "Código de cliente no válido"
                        End Select

                    End If


                End If
            End If
        Catch ex As Exception

        End Try

        Return objR
    End Function

    Public Function SendSMStask(Token As String, cellphone As String, message As String, provider As Integer) As svcssGarnevio.JSONString Implements IService_API.SendSMStask
        ' A Token different from the expected constant returns Nothing without sending anything.
        If Token <> "YOUR-SEND-SMS-TOKEN" Then
            Return Nothing
        End If

        Try
            ' The message is sent through SVCSS_Garnevio_SendSMS with the caller's provider and
            ' code "XX", then again through SendZAPIMessage. Only the first call's result is
            ' returned. An exception from either call returns c = -1 with a generic error.
            Dim ret = Modulo.SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", provider, cellphone, message, "", , "XX")
            Modulo.SendZAPIMessage(0, cellphone, message)

            Return ret
        Catch ex As Exception
            Return New svcssGarnevio.JSONString With {
                .c = -1,
                .d = "Ocorreu um erro ao enviar o SMS",
                .v = Nothing
            }
        End Try
    End Function

    Public Function GetCorridaTarget(ByVal objCorrida As cCorrida) As cCorrida
        ' The input is the default result, Nothing included.
        Dim objCorridaTarget As cCorrida = objCorrida

        Try
            If Not objCorrida Is Nothing Then
                ' For origin 3, when corridaIDTarget differs from the ride's own id, the target
                ' ride is loaded instead. A target with flgStatus "C" falls back to the original.
                ' For example, ride 10 with target 12 returns ride 12, unless 12 has status "C".
                ' An exception during loading leaves the input as the result.
                If objCorrida.origin = 3 AndAlso objCorrida.corridaId <> objCorrida.corridaIDTarget Then
                    objCorridaTarget = New cCorrida(objCorrida.corridaIDTarget)
                    If objCorridaTarget Is Nothing OrElse objCorridaTarget.flgStatus = "C" Then
                        objCorridaTarget = objCorrida
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Return objCorridaTarget
    End Function

    Public Function setDispatchMessageTask(sCorridaID As Integer, sMessage As String, sToken As String, sMensagemId As String) As cResponse Implements IService_API.setDispatchMessageTask
        Dim conn As New DataAccess(Modulo.TXONSQLConnection)
        Dim ret As New cResponse

        Try
            'Validar Token
            If Modulo.ValidToken(sToken) <> 1 Then
                ret.C = -1
                ret.D = "Falha na validação do Token"
                ret.D1 = "Token validation failed"
                ret.D2 = "Error de validación de Token"
                Return ret
            End If
        Catch ex As Exception
            ret.C = -2
            ret.D = "Serviço do site OffLine"
            ret.D1 = "OffLine site service"
            ret.D2 = "Servicio del sitio OffLine"
            Return ret
        End Try

        Try
            ' The target from GetCorridaTarget is used only when loading messages; the procedure
            ' always receives the requested ride's own id.
            Dim objCorrida As cCorrida = New cCorrida(sCorridaID)
            Dim objCorridaTarget As cCorrida = GetCorridaTarget(objCorrida)

            If Not objCorrida Is Nothing Then
                Dim listIn As New List(Of IDbDataParameter)
                listIn.Clear()
                Dim RetP As IDbDataParameter = conn.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                listIn.Add(RetP)

                listIn.Add(conn.CreateInParam("@CorridaId", SqlDbType.Int, objCorrida.corridaId))
                listIn.Add(conn.CreateInParam("@Message", SqlDbType.VarChar, sMessage))

                If conn.ExecProcedure("usp_IxdeNex_SetDispatchMessage", listIn) Then
                    ' After @Ret = 1, messages are reloaded only if sMensagemId is numeric and the
                    ' ride has a MotoristaID above 0. LoadInfo receives the target id, the
                    ' requested id and the message id.
                    If RetP.Value = 1 Then
                        If Not String.IsNullOrEmpty(sMensagemId) Then
                            If IsNumeric(sMensagemId) Then
                                If objCorrida.MotoristaID > 0 Then
                                    objCorrida.corridaMensagemList.LoadInfo(objCorridaTarget.corridaId, sCorridaID, CInt(sMensagemId))
                                End If
                            End If
                        End If
                        ret.C = 1
                        ret.D = ""
                        ret.D1 = ""
                        ret.D2 = ""
                    Else
                        ret.C = -1
                        ret.D = "Erro"
                        ret.D1 = "Error"
                        ret.D2 = "Error"
                    End If
                    ' M carries the message list whenever the procedure ran, whether @Ret was 1 or
                    ' not.
                    ret.M = objCorrida.corridaMensagemList
                Else
                    ' -3 means the procedure could not be executed. Exceptions in this block are
                    ' swallowed, and the response goes back with whatever was already set.
                    ret.C = -3
                    ret.D = "Erro"
                    ret.D1 = "Error"
                    ret.D2 = "Error"
                End If
            End If

        Catch ex As Exception

        End Try

        Return ret
    End Function

    Public Function setPaymentTask(sCorridaID As String, sType As String, sValue As String, sAuthentication As String, sToken As String, sCPF As String) As cResponse Implements IService_API.setPaymentTask
        ' V always echoes sCorridaID. C stays -1 when the ride has no id, when the caller is not
        ' authorised, or when SetPayment returns neither 1 nor 2.
        Dim ret As New cResponse With {
            .C = -1,
            .D = "",
            .D1 = "",
            .D2 = "",
            .V = sCorridaID
        }

        Dim objCorrida As cCorrida = New cCorrida(CInt(sCorridaID))
        Dim objCorridaTarget As cCorrida = GetCorridaTarget(objCorrida)

        Try
            If Not objCorrida Is Nothing AndAlso objCorrida.corridaId > 0 Then
                Dim canPaid As Boolean

                ' The caller is authorised by either a valid token or an sCPF equal to the ride's
                ' usuarioCPF4. Empty values never authorise.
                If (Not String.IsNullOrEmpty(sToken) AndAlso Modulo.ValidToken(sToken) = 1) OrElse (Not String.IsNullOrEmpty(sCPF) AndAlso sCPF = objCorrida.usuarioCPF4) Then
                    canPaid = True
                End If

                If canPaid Then
                    ' Only formapgto "32", "CS", "PP" and "E" go through SetPayment. Any other
                    ' method returns "payment confirmed" with C = 1 and records nothing here.
                    If objCorrida.formapgto = "32" OrElse objCorrida.formapgto = "CS" OrElse objCorrida.formapgto = "PP" OrElse objCorrida.formapgto = "E" Then
                        Dim objValue As New cStringToDouble(sValue)
                        ' The ride's price replaces the parsed value when that value is not
                        ' positive or the caller was authorised by CPF, unless the parsed value is
                        ' exactly -1. For example, sValue "0" parses to 0, which is not above 0
                        ' and not -1, so the price is used; a -1 is kept.
                        If Not objValue.Value > 0 OrElse (Not String.IsNullOrEmpty(sCPF) AndAlso sCPF = objCorrida.usuarioCPF4) Then
                            If objValue.Value <> -1 Then
                                objValue = New cStringToDouble(objCorrida.price)
                            End If
                        End If

                        ' A value of -1 with no type supplied is recorded with type "ZR".
                        If objValue.Value = -1 AndAlso String.IsNullOrEmpty(sType) Then
                            sType = "ZR"
                        End If

                        ' For origin 3 with a distinct, unpaid target, the target is charged first
                        ' with the same type, value and authentication; its result is not
                        ' examined.
                        If objCorrida.origin = 3 AndAlso objCorridaTarget.corridaId > 0 AndAlso objCorridaTarget.corridaId <> objCorrida.corridaId AndAlso objCorridaTarget.paidStatus <> 1 Then
                            objCorridaTarget.SetPayment(sType, objValue.Value, sAuthentication)
                        End If

                        ' A ride already at paidStatus 1 is not charged again, and retSetPayment 1
                        ' reports it as confirmed. SetPayment returning 2 means a value revision
                        ' was requested.
                        Dim retSetPayment As Integer = objCorrida.paidStatus
                        If objCorrida.paidStatus <> 1 Then
                            retSetPayment = objCorrida.SetPayment(sType, objValue.Value, sAuthentication)
                        End If

                        Select Case retSetPayment
                            Case 1
                                ret.C = 1
                                ret.D = "Pagamento confirmado."
                                ret.D1 = "Payment confirmed."
                                ret.D2 = "Pago confirmado."
                            Case 2
                                ret.C = 1
                                ret.D = "Revisão de valor solicitada."
                                ret.D1 = "Revision of requested value."
                                ret.D2 = "Revisión de valor solicitada."
                        End Select
                    Else
                        ret.C = 1
                        ret.D = "Pagamento confirmado."
                        ret.D1 = "Payment confirmed."
                        ret.D2 = "Pago confirmado."
                    End If
                End If
            End If
        Catch ex As Exception
            ' The error is logged with both ride ids. V is replaced by the error text while C
            ' stays -1.
            Common.FixErrors.TrataErroAsync("Service", "setPaymentTask", ex, True, "CorridaID: " & objCorrida.corridaId & " / CorridaIDTarget: " & objCorridaTarget.corridaId, False, "XX")
            ret.V = "Ocorreu um erro ao confirmar o pagamento"
        End Try

        Return ret
    End Function

End Class
