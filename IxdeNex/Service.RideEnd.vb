Imports IxdeNex.Business

Partial Public Class Service

    Public Function setFinallyDispatchTask(sCorridaID As Integer, sToken As String, price As Double, priceFull As Double, discount As Double, sLang As String) As cResponse Implements IService_API.setFinallyDispatchTask
        Dim DA As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim result As New cResponse

        Try

            ' The master dispatch token is accepted as is. Because AndAlso short-circuits,
            ' ValidToken is only called for other tokens, and a result of 1 is the only one
            ' accepted.
            If sToken <> Modulo.MasterTokenDispatch AndAlso
                  Modulo.ValidToken(sToken) <> 1 Then

                result.C = -1
                result.D = ""
                result.D1 = ""
                result.D2 = ""
                result.V = "Token inválido."
                Return result

            End If

        Catch ex As Exception
            ' Only an exception raised while checking the token ends up here. It returns -2 with
            ' the connection message, before any ride is loaded.
            Common.FixErrors.TrataErroAsync("Service", "setFinallyDispatchTask", ex, True, "CorridaID: " & sCorridaID, False, "XX")
            result.C = -2
            result.D = "Verifique sua conexão e tente novamente."
            result.D1 = "Check your connection and try again."
            result.D2 = "Compruebe su conexión e inténtelo de nuevo."
            Return result
        End Try

        Try
            Dim c As New cCorrida(sCorridaID)
            ' The ride and its paired target are loaded first, because the round-trip decision
            ' below needs both.
            Dim cTarget As cCorrida = GetCorridaTarget(c)

            If (c IsNot Nothing) Then
                Dim params As New List(Of IDbDataParameter)
                params.Clear()
                ' Both output parameters are read only after ExecProcedure returns. @Ret decides
                ' success, and @LanguageCodeID picks the language of the push texts.
                Dim p1a As IDbDataParameter = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                params.Add(p1a)

                Dim pN As IDbDataParameter = DA.CreateOutPutParam("@LanguageCodeID", SqlDbType.Int, 0)
                params.Add(pN)

                params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))
                params.Add(DA.CreateInParam("@Price", SqlDbType.Float, price))
                params.Add(DA.CreateInParam("@PriceFull", SqlDbType.Float, priceFull))
                params.Add(DA.CreateInParam("@Discount", SqlDbType.Float, discount))
                ' Both IIf arguments are evaluated, but only the chosen one is used. Nothing or an
                ' empty string sends "pt-br".
                params.Add(DA.CreateInParam("@LanguageTag", SqlDbType.VarChar, IIf(String.IsNullOrEmpty(sLang), "pt-br", sLang)))

                ' The target ride is sent only for origin 3, and only when it has a positive id
                ' that differs from this ride and is not in status "C". For example, ride 100 with
                ' target 101 in status "A" sends both ids, while target 100 or a target in status
                ' "C" sends only 100.
                If c.origin = 3 AndAlso cTarget.corridaId > 0 AndAlso c.corridaId <> cTarget.corridaId AndAlso cTarget.flgStatus <> "C" Then
                    params.Add(DA.CreateInParam("@CorridaIDTarget", SqlDbType.VarChar, cTarget.corridaId)) 'Ida e Volta!
                End If


                ' ExecProcedure returning False gives -3. A True return with @Ret other than 1
                ' passes @Ret through as C.
                If DA.ExecProcedure("usp_IxdeNex_SetDispatchFinally_Update", params, False, Nothing) Then
                    If p1a.Value = 1 Then
                        result.C = 1
                        result.D = "Sucesso"
                        result.D1 = "Success"
                        result.D2 = "Éxito"

                        If Modulo.PUSH_NOTIFICATION_ACTIVE Then
                            ' strData is a bare JSON member without braces. For ride 512 it reads
                            ' "data":"512".
                            Dim strData As String = """data"":""" & sCorridaID & """"
                            Dim key As String = ""
                            Dim strDataFinal As String = ""
                            Dim pushType As String = ""

                            ' Payment types "CS" and "E" get type "P" with an awaiting-payment
                            ' text. Every other type gets type "A" with a ride-finished text. A
                            ' language code of 2 picks Spanish, 3 picks English, and any other
                            ' value, including 0, falls back to Portuguese.
                            If c.formapgto <> "CS" AndAlso c.formapgto <> "E" Then
                                pushType = "A"
                                If (pN.Value = 2) Then
                                    key = "Carrera Finalizada"
                                    strDataFinal = "Carrera Finalizada con éxito"
                                ElseIf pN.Value = 3 Then
                                    key = "Race Finished"
                                    strDataFinal = "Race Finished successfully"
                                Else
                                    key = "Corrida Finalizada"
                                    strDataFinal = "Corrida Finalizada com sucesso"
                                End If
                            Else
                                pushType = "P"
                                If (pN.Value = 2) Then
                                    key = "Esperando la confirmación de pago"
                                ElseIf pN.Value = 3 Then
                                    key = "Awaiting payment confirmation"
                                Else
                                    key = "Aguardando confirmação de pagamento"
                                End If
                                ' For the awaiting-payment case the title and body are the same
                                ' text.
                                strDataFinal = key
                            End If


                            ' The push is sent after C is already set to 1. If
                            ' SendPushNotification throws, the catch below replaces that result
                            ' with -3, even though the procedure has already run.
                            SendPushNotification(key, strDataFinal, pushType, strData, 0, "", sCorridaID, "", False, False)


                        End If
                    Else


                        ' Any @Ret other than 1, such as 0 or a negative code, is returned
                        ' unchanged in C with the generic failure texts.
                        result.C = p1a.Value
                        result.D = "Não foi possível finalizar sua corrida. Verifique sua conexão e tente novamente."
                        result.D1 = "Your race could not be completed. Check your connection and try again."
                        result.D2 = "No fue posible finalizar su carrera. Compruebe su conexión e inténtelo de nuevo."
                    End If

                Else
                    result.C = -3
                    result.D = ""
                    result.D1 = ""
                    result.D2 = ""
                    result.V = "Erro na procedure."
                End If

            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "setFinallyDispatchTask", ex, True, "CorridaID: " & sCorridaID, False, "XX")
            result.C = -3
            result.D = ""
            result.D1 = ""
            result.D2 = ""
            result.V = "Erro na procedure."
        End Try

        Return result

    End Function

    ''' <summary>
    ''' The result starts as the -1 failure message and is changed only by a failed identity check
    ''' or a successful cancellation. A token is accepted when ValidToken returns 1 or when it
    ''' equals the cancel master token or AUTH_WEB. Unlike the dispatch path, ValidToken is called
    ''' first here.
    ''' </summary>
    Public Function setCancelCorridaTask(sCorridaID As Integer,
                                         sToken As String,
                                         isError As Boolean,
                                         sMotivoCancelamentoId As Integer,
                                         sLang As String,
                                         sTelephone As String,
                                         sIdentifier As String) As cResponse Implements IService_API.setCancelCorridaTask

        Dim result As New cResponse
        result.C = -1
        result.D = "Não foi possível fazer o cancelamento. Verifique sua conexão e tente novamente."
        result.D1 = "Cancellation was not possible. Check your connection and try again."
        result.D2 = "No se pudo cancelar. Compruebe su conexión e inténtelo de nuevo."

        If ValidToken(sToken) <> 1 AndAlso
             sToken <> Modulo.MasterTokenCancel AndAlso
             sToken <> Modulo.AUTH_WEB Then
            Return result
        End If

        Dim corrida As New CorridaInfo(sCorridaID, True)
        Dim isValid As Boolean = True

        ' Identity checks run only when a telephone is given. It must equal one of the six numbers
        ' stored for the source or target ride. An empty telephone skips both the phone check and
        ' the identifier check.
        If Not String.IsNullOrEmpty(sTelephone) Then

            If corrida.CelularSouce <> sTelephone AndAlso
            corrida.CelularTarget <> sTelephone AndAlso
            corrida.Tel1Souce <> sTelephone AndAlso
            corrida.Tel1Target <> sTelephone AndAlso
            corrida.Tel2Souce <> sTelephone AndAlso
            corrida.Tel2Target <> sTelephone Then
                isValid = False
                result.C = -1
                result.D = "Não foi possível fazer o cancelamento. Número de telefone não validado!"
                result.D1 = "Unable to cancel. Phone number not validated!"
                result.D2 = "No se puede cancelar. ¡Número de teléfono no validado!"
            End If

            ' With a telephone present, an identifier is required. When both checks fail, the
            ' identifier message overwrites the phone message.
            If Not String.IsNullOrEmpty(sIdentifier) Then


                ' The part after the first hyphen is compared case-insensitively, first against
                ' the source identifier and then against the target. For example, a stored
                ' "AB-cd12" matches an sIdentifier of "CD12". Only a mismatch on both sides
                ' invalidates the request.
                If corrida.CorridaIdentifierSource.ToString().Split("-"c)(1).ToUpper() <> sIdentifier.ToUpper() Then
                    If corrida.CorridaIdentifierTarget.ToString().Split("-"c)(1).ToUpper() <> sIdentifier.ToUpper() Then
                        isValid = False
                        result.C = -1
                        result.D = "Não foi possível fazer o cancelamento. Corrida não identificada!"
                        result.D1 = "Unable to cancel. Unidentified race!"
                        result.D2 = "No se puede cancelar. Raza no identificada!"
                    End If
                End If
            Else
                isValid = False
                result.C = -1
                result.D = "Não foi possível fazer o cancelamento. Corrida não identificada!"
                result.D1 = "Unable to cancel. Unidentified race!"
                result.D2 = "No se puede cancelar. Raza no identificada!"
            End If

        End If


        ' Inside this block, a procedure that returns False, an @Ret other than 1, or any
        ' exception leaves the initial -1 message in place. This differs from the other two
        ' methods, which return @Ret or -3.
        If isValid Then
            Dim DA As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
            Dim ListParam As New List(Of IDbDataParameter)
            Try
                Dim p1 As IDbDataParameter = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                ListParam.Add(p1)

                Dim pN As IDbDataParameter = DA.CreateOutPutParam("@LanguageCodeID", SqlDbType.Int, 0)
                ListParam.Add(pN)

                ' The description (up to 256 characters) and the three-character code come back
                ' from the procedure. They are forwarded only when a cancellation reason is given.
                Dim p1desc As IDbDataParameter = DA.CreateOutPutParam("@Descricao", SqlDbType.VarChar, 256)
                ListParam.Add(p1desc)
                Dim paramCodSS As IDbDataParameter = DA.CreateOutPutParam("@CodGarnevio", SqlDbType.VarChar, 3)
                ListParam.Add(paramCodSS)

                ' When CorridaInfo found neither id, both sides fall back to the requested ride
                ' id. This keeps @CorridaID from being sent as 0.
                If corrida.CorridaIdSource = 0 AndAlso corrida.CorridaIdTarget = 0 Then
                    corrida.CorridaIdSource = sCorridaID
                    corrida.CorridaIdTarget = sCorridaID
                End If

                ListParam.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, corrida.CorridaIdSource))
                ListParam.Add(DA.CreateInParam("@LanguageTag", SqlDbType.VarChar, IIf(String.IsNullOrEmpty(sLang), "pt-br", sLang)))

                ListParam.Add(DA.CreateInParam("@MotivoCancelamentoId", SqlDbType.Int, sMotivoCancelamentoId))

                ' The target id is added only for round trips, that is, when the source and target
                ' ids differ.
                If Not corrida.IsSameCorridaID() Then
                    ListParam.Add(DA.CreateInParam("@CorridaIDTarget", SqlDbType.VarChar, corrida.CorridaIdTarget))
                End If

                If DA.ExecProcedure("usp_IxdeNex_SetCorrida_Cancel", ListParam, False, Nothing) Then
                    If p1.Value = 1 Then
                        result.C = 1
                        result.D = "Sucesso"
                        result.D1 = "Success"
                        result.D2 = "Éxito"
                        ' Forwarding needs a positive reason id and a non-null code from the
                        ' procedure. A random salt from 0 to 9999 is sent with the service key
                        ' generated from it. Errors from the remote call are swallowed, and the
                        ' client is closed in every case. If creating the client throws, the outer
                        ' catch logs it and C stays 1.
                        If sMotivoCancelamentoId > 0 AndAlso Not IsDBNull(paramCodSS.Value) Then
                            Dim SS As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 15)
                            Dim rand As New Random
                            Try
                                Dim keyRand = rand.Next(10000)
                                Dim requestSS As New syroLor.Service.MotivoCancelamentoSyroLorRequest With {
                                    .Token = Modulo.GenerateServiceKey(keyRand, 2),
                                    .TokenSalt = keyRand,
                                    .CorridaID = sCorridaID,
                                    .Descricao = p1desc.Value,
                                    .SyroLorMotivoCancelamentoID = sMotivoCancelamentoId,
                                    .SyroLorLanguageCodeID = pN.Value,
                                    .CodGarnevio = paramCodSS.Value
                                }

                                SS.SetMotivoCancelamentoSyroLor(requestSS)
                            Catch ex As Exception
                                'do nothing here.
                            Finally
                                CloseClient(SS)
                            End Try
                        End If
                    End If
                End If
            Catch ex As Exception
                ' The error is logged only, and the current result is returned unchanged.
                Common.FixErrors.TrataErroAsync("Service", "setCancelCorridaTask", ex, True, "usp_IxdeNex_SetCorrida_Cancel - CorridaID: " & sCorridaID, False, "XX")
            End Try
        End If


        Return result
    End Function

    Public Function setCancelCorridaInternal(sCorridaID As Integer, sToken As String, sStatus As String, sCodCoopSS As String) As cResponse

        Dim DA As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim result As New cResponse

        Try
            Dim vt As Integer = ValidToken(sToken)
            If vt <> 1 Then
                result.C = -1
                result.D = "Não foi possível fazer o cancelamento. Verifique sua conexão e tente novamente."
                result.D1 = "Cancellation was not possible. Check your connection and try again."
                result.D2 = "No se pudo cancelar. Compruebe su conexión e inténtelo de nuevo."
                ' The rejected ValidToken value is logged to help trace why the cancellation was
                ' refused.
                Call Common.GravaLog("setCancelCorrida", "Retorno de ValidToken: " & vt)
                Return result
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "setCancelCorrida", ex, True, "CorridaID: " & sCorridaID, False, "XX")
            result.C = -2
            result.D = ""
            result.D1 = ""
            result.D2 = ""
            result.V = "Serviço do site OFFLine."
            Return result
        End Try

        Try
            Dim params As New List(Of IDbDataParameter)
            Dim p1 As IDbDataParameter
            Dim c As New cCorrida(sCorridaID)
            Dim cTarget As cCorrida = GetCorridaTarget(c)

            params.Clear()
            p1 = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            params.Add(p1)
            params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))

            ' The round-trip target is added for origin 3 when its positive id differs from this
            ' ride. Unlike the dispatch path, the target's status is not checked here.
            If c.origin = 3 AndAlso cTarget.corridaId > 0 AndAlso c.corridaId <> cTarget.corridaId Then
                params.Add(DA.CreateInParam("@CorridaIDTarget", SqlDbType.VarChar, cTarget.corridaId)) 'Ida e Volta!
            End If

            ' This is the same cancel procedure as above, written with its name in brackets.
            If DA.ExecProcedure("[usp_IxdeNex_SetCorrida_Cancel]", params, False, Nothing) Then
                If p1.Value = 1 Then
                    result.C = 1
                    result.D = "Sucesso"
                    result.D1 = "Success"
                    result.D2 = "Éxito"
                Else

                    result.C = p1.Value
                    result.D = "Não foi possível fazer o cancelamento. Verifique sua conexão e tente novamente."
                    result.D1 = "Cancellation was not possible. Check your connection and try again."
                    result.D2 = "No se pudo cancelar. Compruebe su conexión e inténtelo de nuevo."
                End If
            Else
                result.C = -3
                result.D = ""
                result.D1 = ""
                result.D2 = ""
                result.V = "Erro na procedure"

            End If
            Return result

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "setCancelCorrida", ex, True, "CorridaID: " & sCorridaID, False, "XX")
            result.C = -2
            result.D = ""
            result.D1 = ""
            result.D2 = ""
            result.V = "Problemas ao cancelar corrida."
            Return result
        End Try

    End Function

#Region "Geofence"

    ''' <summary>
    ''' Every call returns C = 0. None of the arguments, sToken included, is read.
    ''' </summary>
    Public Function addAddressPostTask(userID As String, address As String, number As String, lat As String, lng As String, sToken As String) As cResponse Implements IService_API.addAddressPostTask
        Dim result As New cResponse

        Try
            result.C = 0

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "addAddressPostTask", ex, True, "UserID: " & userID, False, "XX")
            result.C = -1
        End Try

        Return result

    End Function

    ''' <summary>
    ''' As with adding, every call returns C = 0 and no argument is read.
    ''' </summary>
    Public Function deleteAddressPostTask(userID As String, addressID As String, sToken As String) As cResponse Implements IService_API.deleteAddressPostTask
        Dim result As New cResponse

        Try
            result.C = 0

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "deleteAddressPostTask", ex, True, "UserID: " & userID, False, "XX")
            result.C = -1
        End Try

        Return result

    End Function

#End Region
End Class
