Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Web
Imports DVO.Core.DataAccess
Imports IxdeNex.Business

Partial Public Class Service
    Implements IxdeNex.IService_API

    ''' <summary>
    ''' Fills the card list for the user behind the token. The code field starts at -1 and becomes
    ''' 400, 401, 200 or 500 depending on the branch taken. When there is an error, d, d1 and d2
    ''' carry the same message in Portuguese, English and Spanish, and message repeats the
    ''' Portuguese text.
    ''' </summary>
    Public Function getCredicardListTask(CredicardListRequest As cCredicardListRequest) As cCredicardListResult Implements IService_API.getCredicardListTask
        Dim list As New cCredicardListResult
        list.code = -1
        list.d = ""
        list.d1 = ""
        list.d2 = ""
        Try
            With CredicardListRequest
                ' An empty or missing token is rejected with 400 before ValidToken is called, so
                ' the token check never sees empty input.
                If String.IsNullOrEmpty(.token) Then
                    list.code = 400
                    list.d = "Parametros de entrada inválidos."
                    list.d1 = "Invalid input parameters."
                    list.d2 = "Parametros de entrada no válidos."
                    list.message = "Parametros de entrada inválidos."
                ElseIf Modulo.ValidToken(CredicardListRequest.token) = 1 Then
                    ' The user is loaded from the token itself. If Loaded is False, nothing else
                    ' is set, so the caller gets code -1 with success unset and empty d texts.
                    Dim objUser As New cUser(.token, False)
                    If objUser.Loaded Then
                        list.code = 200
                        list.message = "OK"
                        list.success = True
                        ' The cards are loaded into list.result for this user id and CodigoSS
                        ' pair, after code 200 and success are already set. If this call throws,
                        ' the Catch below overwrites them with 500.
                        list.result.GetUserCardList(objUser.id, objUser.CodigoSS)
                    End If
                Else
                    list.code = 401
                    list.d = "Token de acesso inválido"
                    list.d1 = "Invalid access token"
                    list.d2 = "Token de acceso no válido"
                    list.message = "Token de acesso inválido"
                End If
            End With
        Catch ex As Exception
            ' Only code, success and message change here. The d, d1 and d2 texts keep whatever the
            ' branch had set, which is the empty strings from the start when the error came from
            ' the valid-token path.
            list.code = 500
            list.success = False
            list.message = "ERROR"
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Builds the payment-method list for a cooperative code and a pickup point. It uses three
    ''' lookups: origin and destination PA ids from GetPaIdFromCoop, a polygon id from the pickup
    ''' coordinates, and the user id from the token. Success here is code 1 and empty is code 0,
    ''' unlike the 200/400 codes of the other methods in this file.
    ''' </summary>
    Public Function getFormaPgtoListTask(FormaPgtoListRequest As cFormaPgtoListRequest) As cFormaPgtoListResult Implements IService_API.getFormaPgtoListTask
        Dim list As New cFormaPgtoListResult
        list.code = -1
        list.d = ""
        list.d1 = ""
        list.d2 = ""

        ' PolId stays 0 when the pickup coordinates are not usable, and that 0 is passed to
        ' LoadInfo as is.
        Dim PolId As Integer = 0
        ' deviceToken is never set in this method, so LoadInfo always receives an empty device
        ' token from here.
        Dim deviceToken As String = ""
        Try
            If Modulo.ValidToken(FormaPgtoListRequest.token) = 1 Then
                ' The result object is created only on a valid token. On an invalid token,
                ' list.result is left as the class's default and code stays -1.
                list.result = New cFormaPgtoList(Modulo.TXONSQLConnection)
                Dim PaIdResult As New syroLor.Service.GetPaIdFromCoopResponse() With {
                    .PAIdDestiny = -1,
                    .PAIdOrigin = -1
                }

                With FormaPgtoListRequest
                    ' GetPaIdFromCoop takes both the origin and the destination coordinates, so a
                    ' request without destination coordinates still sends whatever values those
                    ' fields hold.
                    PaIdResult = Modulo.GetPaIdFromCoop(.codGarnevio, .latitude, .longitude, .latitudeDestino, .longitudeDestino)
                End With

                ' A zero in either coordinate skips the polygon lookup. For example, latitude
                ' -23.5 with longitude 0 leaves PolId at 0.
                If (Not FormaPgtoListRequest.latitude = 0) AndAlso (Not FormaPgtoListRequest.longitude = 0) Then
                    PolId = Modulo.Poligonos.GetPaIDFromLatLng(FormaPgtoListRequest.latitude, FormaPgtoListRequest.longitude, "")
                End If

                Dim objUser As New cUser(FormaPgtoListRequest.token, False)
                Dim userId As Integer = 0
                ' A token that passes ValidToken but loads no user still continues, with userId 0.
                If objUser.Loaded Then userId = objUser.id
                list.result.LoadInfo(FormaPgtoListRequest.codGarnevio, PolId, userId, FormaPgtoListRequest.lang, FormaPgtoListRequest.carType, deviceToken, PaIdResult.PAIdOrigin, PaIdResult.PAIdDestiny)
                ' success mirrors Loaded on the result. An empty load also clears result, so
                ' callers see code 0, "EMPTY" and no list.
                list.success = list.result.Loaded
                If list.success Then
                    list.code = 1
                    list.message = "OK"
                Else
                    list.code = 0
                    list.message = "EMPTY"
                    list.result = Nothing
                End If
            Else
                '--- invalid Token ---
                list.d = "Token de acesso inválido"
                list.d1 = "Invalid access token"
                list.d2 = "Token de acceso no válido"
                ' Unlike the other invalid-token branches in this file, no code is set here, so
                ' the response keeps code -1.
                list.message = "Token de acesso inválido"
            End If
        Catch ex As Exception
        End Try
        Return list
    End Function

    Public Function SendLocationToEmailTask(LocationToEmailRequest As cLocationToEmailRequest) As cLocationToEmailResult Implements IService_API.SendLocationToEmailTask
        Dim retorno As New cLocationToEmailResult

        Try
            If String.IsNullOrEmpty(LocationToEmailRequest.token) Then
                retorno.code = 400
                retorno.message = ""
                retorno.d = "Invalid input parameters"
            ElseIf Modulo.ValidToken(LocationToEmailRequest.token) = 1 Then
                Dim objUser As New cUser(LocationToEmailRequest.token, False)
                Dim userId As Integer = 0
                ' objUser comes from New on the line above, so this test always passes and userId
                ' is always the loaded id.
                If objUser IsNot Nothing Then userId = objUser.id

                Dim oDB As New DVO.Core.DataAccess.DataAccess(Business.Modulo.TXONSQLConnection)
                Dim lstObjs As New List(Of Object)
                Dim lst As New List(Of IDbDataParameter)
                ' lst is new, so Clear has nothing to remove. Parameters are added in the order
                ' they appear below.
                lst.Clear()

                ' @Retorno is an output VarChar of up to 4000 characters. It is registered first,
                ' and its Value is read only after the procedure has run.
                Dim prmRetorno = oDB.CreateOutPutParam("@Retorno", System.Data.SqlDbType.VarChar, 4000)
                lst.Add(prmRetorno)
                lst.Add(oDB.CreateInParam("@Email", System.Data.SqlDbType.VarChar, LocationToEmailRequest.email))
                lst.Add(oDB.CreateInParam("@Latitude", System.Data.SqlDbType.Float, LocationToEmailRequest.latitude))
                lst.Add(oDB.CreateInParam("@Longitude", System.Data.SqlDbType.Float, LocationToEmailRequest.longitude))
                ' A missing or empty language falls back to "pt-br". IIf evaluates both arguments,
                ' which is harmless here because both are plain reads.
                lst.Add(oDB.CreateInParam("@LanguageTag", System.Data.SqlDbType.VarChar, IIf(String.IsNullOrEmpty(LocationToEmailRequest.lang), "pt-br", LocationToEmailRequest.lang)))
                lst.Add(oDB.CreateInParam("@UserId", System.Data.SqlDbType.Int, userId))

                Dim status As DVO.Core.DataAccess.DataAccess.DataAccessStatus
                ' The branch runs only when ExecReaderProcedure reports success. The rows it
                ' returns land in lstObjs, and the status argument is not inspected afterwards.
                If oDB.ExecReaderProcedure("usp_SSGPS_SetSendLocation", lst, lstObjs, False, status) AndAlso lstObjs IsNot Nothing Then
                    If prmRetorno.Value IsNot Nothing Then
                        ' The raw procedure text goes into message first. A non-"OK" result then
                        ' blanks message again, so only the "OK" path keeps it.
                        retorno.message = prmRetorno.Value

                        ' Any @Retorno text other than exactly "OK" is treated as a bad request.
                        ' This includes "ok" in other casing.
                        If prmRetorno.Value = "OK" Then
                            retorno.success = True
                            retorno.code = 200
                        Else
                            retorno.code = 400
                            retorno.message = ""
                            retorno.d = "Bad request"
                        End If
                    End If

                    ' Each row overwrites d with its first column, so d ends up holding the last
                    ' row's value. This replaces a "Bad request" set just above whenever any row
                    ' came back.
                    For Each oLn In lstObjs
                        retorno.d = oLn(0)
                    Next
                End If
            Else
                ' An invalid token gives 401 with an English text in d and an empty message.
                retorno.code = 401
                retorno.message = ""
                retorno.d = "Invalid access token"
            End If
        Catch ex As Exception
            retorno.code = 500
            retorno.success = False
            retorno.message = ""
            retorno.d = "Internal error"
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' Forwards cooperative settings to cCoop.SetCoopInfo. It does so only when CodGarnevio is
    ''' present and Token equals the fixed value compared below.
    ''' </summary>
    Public Function SetCoopInfoTask(coopInfo As SetCoopInfoRequest) As DefaultResponse(Of Boolean) Implements IService_API.SetCoopInfoTask
        Dim oDB As New DataAccess(False)
        Dim lst As New List(Of IDbDataParameter)
        Dim outPutList As New List(Of Object)
        ' The default output carries a Result built from a fresh Errors. Because the Catch is
        ' empty, this default, or the 401 below, is what the caller gets when an exception occurs
        ' before cCoop returns.
        Dim output As New DefaultResponse(Of Boolean) With {.Result = New Result(New Errors())}
        Try
            ' The token is compared by plain string equality against a fixed value, not through
            ' ValidToken.
            If Not String.IsNullOrEmpty(coopInfo.CodGarnevio) AndAlso coopInfo.Token = "<COOP_INFO_TOKEN>" Then
                output = cCoop.SetCoopInfo(coopInfo)
            Else
                ' A missing code or a wrong token both give the same Result(False, 401), so the
                ' caller cannot tell which one failed.
                output.Result = New Result(False, 401)
            End If
        Catch ex As Exception
        End Try
        Return output
    End Function

    ''' <summary>
    ''' Follows the same steps as SetCoopInfoTask, but for log data. It checks its own fixed token
    ''' and forwards to cCoop.SetLogInfo.
    ''' </summary>
    Public Function SetLogInfoTask(logInfo As SetLogRequest) As DefaultResponse(Of Boolean) Implements IService_API.SetLogInfoTask
        Dim oDB As New DataAccess(False)
        Dim lst As New List(Of IDbDataParameter)
        Dim outPutList As New List(Of Object)
        Dim output As New DefaultResponse(Of Boolean) With {.Result = New Result(New Errors())}
        Try
            If Not String.IsNullOrEmpty(logInfo.CodGarnevio) AndAlso logInfo.Token = "<LOG_INFO_TOKEN>" Then
                output = cCoop.SetLogInfo(logInfo)
            Else
                output.Result = New Result(False, 401)
            End If
        Catch ex As Exception

        End Try

        Return output
    End Function

    ''' <summary>
    ''' Fetches the company list through the Landavio client. The list is filtered by CodGarnevio,
    ''' Code and NameCC.
    ''' </summary>
    Public Function GetListCompanyCCTask(CodGarnevio As String, Code As String, NameCC As String) As syroLor.Service.cCompanyCCList Implements IService_API.GetListCompanyCCTask
        Dim oLandavio As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 15)
        Dim rnd As New Random
        Dim result As New syroLor.Service.cCompanyCCList
        Dim svcKey As Integer

        Try
            ' rnd.Next(10000) gives a salt from 0 to 9999. The same salt is passed to
            ' GenerateServiceKey and also sent alongside the key, so the request carries both the
            ' key and the salt it came from.
            svcKey = rnd.Next(10000)
            result = oLandavio.GetListCompanyCC(Modulo.GenerateServiceKey(svcKey, 2), svcKey, CodGarnevio, Code, NameCC)
        Catch ex As Exception
        Finally
            ' CloseClient runs in Finally, so the client is closed on both success and failure.
            ' After a failure the caller gets the empty list created above.
            CloseClient(oLandavio)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Same call pattern as GetListCompanyCCTask, with an extra NameCCContract filter and the
    ''' contract list type.
    ''' </summary>
    Public Function GetListCompanyCCContractTask(CodGarnevio As String, Code As String, NameCC As String, NameCCContract As String) As syroLor.Service.cCompanyCCContractList Implements IService_API.GetListCompanyCCContractTask
        Dim oLandavio As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 15)
        Dim rnd As New Random
        Dim result As New syroLor.Service.cCompanyCCContractList
        Dim svcKey As Integer
        Try
            svcKey = rnd.Next(10000)
            result = oLandavio.GetListCompanyCCContract(Modulo.GenerateServiceKey(svcKey, 2), svcKey, CodGarnevio, Code, NameCC, NameCCContract)
        Catch ex As Exception
        Finally
            CloseClient(oLandavio)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Starts a web dispatch through the Landavio client. It first checks that AppToken matches
    ''' AUTH_WEB and AppUID is listed in APP_UID_Web, then that LocalCode is present. Any failure in
    ''' those checks gives 403.
    ''' </summary>
    Public Function SetDispatchWebTask(dispatchWebRequest As SetDispatchWebRequest) As SetDispatchWebResponse Implements IService_API.SetDispatchWebTask
        ' Both responses start at 500. If the Landavio call throws, the inner Catch keeps the
        ' local one unchanged, and the caller sees 500.
        Dim response As New SetDispatchWebResponse() With {
            .ReturnCode = 500
        }
        Dim serviceResponse As New syroLor.Service.SetDispatchWebResponse() With {
            .returnCode = 500
        }
        Try
            If dispatchWebRequest.AppToken = AUTH_WEB AndAlso APP_UID_Web.Contains(dispatchWebRequest.AppUID) Then
                If Not String.IsNullOrEmpty(dispatchWebRequest.LocalCode) Then
                    Dim oLandavio As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(LandavioSVC_Address, False, 12)
                    Dim rnd As New Random
                    Dim svcKey As Integer
                    Dim Request = New syroLor.Service.SetDispatchWebRequest()
                    Try
                        svcKey = rnd.Next(10000)
                        ' The request object is changed in place. The caller's app token is
                        ' replaced by a generated service key and its salt before the request is
                        ' copied onward.
                        dispatchWebRequest.Token = GenerateServiceKey(svcKey, 2)
                        dispatchWebRequest.TokenSalt = svcKey
                        ' LocalCode is hex-encoded before the copy, so the remote request always
                        ' receives the encoded form.
                        dispatchWebRequest.LocalCode = Conv.StringToHex(dispatchWebRequest.LocalCode)

                        ' CopyPropertiesFrom moves the matching properties from the local request
                        ' into the Landavio request type. After the call, the same copy runs back
                        ' from the remote response into the local one.
                        Request.CopyPropertiesFrom(dispatchWebRequest, False)
                        serviceResponse = oLandavio.SetDispatchWeb(Request)
                        response.CopyPropertiesFrom(serviceResponse, False)
                    Catch ex As Exception
                    Finally
                        CloseClient(oLandavio)
                    End Try
                Else
                    response.ReturnCode = 403
                End If
            Else
                response.ReturnCode = 403
            End If
        Catch ex As Exception
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Returns the state of one ride for web callers. When LocalCode is present, the ride comes
    ''' from Landavio. Otherwise it comes from getInfoDispatchTask. In both cases the ride is
    ''' returned only when its id matches and the second part of its identifier matches the given
    ''' Identifier.
    ''' </summary>
    Public Function GetInfoDispatchWebTask(Token As String, AppUID As String, CorridaId As Integer, Identifier As String, LocalCode As String) As InfoDispatchWebResponse Implements IService_API.GetInfoDispatchWebTask
        Dim response = New InfoDispatchWebResponse() With {
            .ReturnCode = 500
        }
        Try
            If Token = AUTH_WEB AndAlso APP_UID_Web.Contains(AppUID) Then
                Dim corrida As New cCorrida()
                Dim tempoChegada As String = ""
                'Se for coop Garnevio
                If Not String.IsNullOrEmpty(LocalCode) Then
                    Dim oLandavio As syroLor.Service.ServiceClient = Nothing
                    Try
                        ' The client is created inside the Try, so a failure to build it is
                        ' swallowed here. CloseClient in Finally then receives Nothing.
                        oLandavio = Modulo.SetEndPoint_Landavio(LandavioSVC_Address, False, 12)

                        ' Unlike the random salts elsewhere in this file, the ride id itself seeds
                        ' GenerateServiceKey, and it is passed twice after the key.
                        Dim LandavioResult As syroLor.Service.GetCorridaInfoWebResult = oLandavio.GetCorridaInfoWeb(GenerateServiceKey(CorridaId, 2), CorridaId, CorridaId, Identifier, LocalCode)
                        If LandavioResult IsNot Nothing Then
                            With corrida
                                .corridaId = CorridaId
                                .titulo = LandavioResult.Titulo
                                ' LocalCode is decoded from hex to get codigoSS. For example,
                                ' codigoSS "ABC" with titulo "17" gives the profile path
                                ' Blob_Profile_Coop_Path & "/abc/17.jpg".
                                .codigoSS = Conv.HexToString(LocalCode)
                                If Not String.IsNullOrEmpty(.titulo) Then
                                    .driverProfile = Blob_Profile_Coop_Path & "/" & .codigoSS.ToLower() & "/" & .titulo & ".jpg"
                                End If

                                .address = LandavioResult.Address
                                .destiny = LandavioResult.Destiny
                                .driversName = LandavioResult.DriversName
                                .lat = LandavioResult.Lat
                                .lng = LandavioResult.Lng
                                .latVtr = LandavioResult.LatVtr
                                .lngVtr = LandavioResult.LngVtr
                                .time = LandavioResult.Time
                                .placa = LandavioResult.Placa
                                .corridaIDentifier = LandavioResult.Identifier
                                .placa = LandavioResult.Placa
                                .dataGPS = LandavioResult.DataGPS
                                .latDestiny = LandavioResult.LatDestiny
                                .lngDestiny = LandavioResult.LngDestiny
                                .flgStatus = LandavioResult.Status
                                .time = LandavioResult.Time
                                .previsionDate = LandavioResult.DataHoraChegada
                                .carInfo = New cCarInfo()
                                .carInfo.placa = LandavioResult.Placa
                                .carInfo.marca = LandavioResult.Marca
                                .carInfo.modelo = LandavioResult.Modelo
                                .LinkSmsFollowDriver = LandavioResult.LinkSmsFollowDriver
                                .coopPhone = LandavioResult.TelMotorista
                            End With
                        End If
                    Catch ex As Exception
                    Finally
                        CloseClient(oLandavio)
                    End Try
                Else
                    ' The integer ride id goes into the first parameter, with an empty token and
                    ' zeros for the remaining values, followed by both flags set to True.
                    corrida = getInfoDispatchTask(CorridaId, "", 0, 0, 0, True, True)
                End If

                ' The identifier check compares the text after the first "-", ignoring case. For
                ' example, corridaIDentifier "12-AB34" matches Identifier "ab34". A ride id that
                ' differs, or an identifier with no "-", falls to the 400 branch.
                If corrida IsNot Nothing AndAlso
                corrida.corridaId = CorridaId AndAlso
                Identifier IsNot Nothing AndAlso corrida.corridaIDentifier IsNot Nothing AndAlso corrida.corridaIDentifier.Contains("-") AndAlso
                corrida.corridaIDentifier.Split("-")(1).ToUpper = Identifier.ToUpper Then
                    If corrida IsNot Nothing Then
                        tempoChegada = corrida.time
                        ' For flgStatus Z, Q or C, the ride details are withheld and Corrida is
                        ' set to Nothing. The response is still 200, and it still carries the
                        ' arrival time and the follow link.
                        If corrida.flgStatus <> "Z" AndAlso corrida.flgStatus <> "Q" AndAlso corrida.flgStatus <> "C" Then
                            response.Corrida.CopyPropertiesFrom(corrida, False)
                            For Each oMsg In corrida.corridaMensagemList
                                ' Each message is rebuilt as a CorridaMensagemWeb from its mi, ci,
                                ' m, dh and mo fields.
                                response.Corrida.CorridaMensagemList.Add(New CorridaMensagemWeb(oMsg.mi, oMsg.ci, oMsg.m, oMsg.dh, oMsg.mo))
                            Next
                            response.Corrida.CarInfo.CopyPropertiesFrom(corrida.carInfo, False)
                            ' FullInfo joins make, model and plate with single spaces. For
                            ' example, "Fiat", "Uno" and "ABC1234" give "Fiat Uno ABC1234".
                            response.Corrida.CarInfo.FullInfo = response.Corrida.CarInfo.Marca & " " & response.Corrida.CarInfo.Modelo & " " & response.Corrida.CarInfo.Placa
                        Else
                            response.Corrida = Nothing
                        End If
                        response.LinkSmsFollowDriver = corrida.LinkSmsFollowDriver
                    End If
                    response.ReturnCode = 200
                    response.Description = tempoChegada
                    response.Success = True
                Else
                    response.Corrida = Nothing
                    response.ReturnCode = 400
                    response.Description = "Corrida não localizada"
                    ' Success stays True on a ride that is not found, so callers must check
                    ' ReturnCode 400 to detect it.
                    response.Success = True
                End If
            Else
                response.ReturnCode = 403
            End If
        Catch ex As Exception
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Cancels a ride for web callers. It goes through Landavio when localCode is present, and
    ''' otherwise through setCancelCorridaTask. Both the telephone and the identifier are required
    ''' before either path is tried.
    ''' </summary>
    Public Function SetCancelDispatchWebTask(corridaID As Integer, token As String, AppUID As String, isError As Boolean, motivoCancelamentoId As Integer, lang As String, telephone As String, identifier As String, localCode As String) As CancelDispatchWebResponse Implements IService_API.SetCancelDispatchWebTask
        Dim response = New CancelDispatchWebResponse() With {
                .ReturnCode = 500
            }

        Try
            If token = AUTH_WEB AndAlso APP_UID_Web.Contains(AppUID) Then
                If Not String.IsNullOrEmpty(telephone) AndAlso Not String.IsNullOrEmpty(identifier) Then
                    ' LandavioResult is typed Object, so the .C and .D reads below are late-bound.
                    ' If the Landavio call fails, this plain Object stays in place, and reading .C
                    ' throws into the outer Catch, which leaves code 500.
                    Dim LandavioResult = New Object()
                    If Not String.IsNullOrEmpty(localCode) Then
                        Dim oLandavio As syroLor.Service.ServiceClient = Nothing
                        Try
                            oLandavio = Modulo.SetEndPoint_Landavio(LandavioSVC_Address, False, 12)

                            ' The ride id seeds the key and is sent twice, together with a fixed
                            ' reason text and empty values for the two fields after it.
                            LandavioResult = oLandavio.CancelCorridaWeb(GenerateServiceKey(corridaID, 2), corridaID, corridaID, "Cancelamento Web", "", "", identifier, localCode)
                        Catch ex As Exception
                        Finally
                            CloseClient(oLandavio)
                        End Try
                    Else
                        LandavioResult = setCancelCorridaTask(corridaID, token, isError, motivoCancelamentoId, lang, telephone, identifier)
                    End If

                    If LandavioResult IsNot Nothing Then
                        ' C = 1 maps to 200. Any other value maps to 401, and the description then
                        ' comes from the result's D.
                        response.ReturnCode = IIf(LandavioResult.C = 1, 200, 401)
                        ' IIf evaluates both branches, so D is read even when the cancel
                        ' succeeded.
                        response.Description = (IIf(response.ReturnCode = 200, "Corrida cancelada com sucesso.", LandavioResult.D))
                    End If
                Else
                    response.ReturnCode = 400
                    response.Description = "Erro ao cancelar corrida. Dados de entrada inválidos."
                End If
            Else
                ' A failed app check gives 403 but reuses the invalid-input message from the 400
                ' branch.
                response.ReturnCode = 403
                response.Description = "Erro ao cancelar corrida. Dados de entrada inválidos."
            End If
        Catch ex As Exception
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Asks Landavio whether a discount is allowed. The method does no AUTH_WEB or APP_UID check of
    ''' its own, and the cooperative code is sent hex-encoded as a separate argument.
    ''' </summary>
    Public Function GetSyroLorDiscountAllowedTask(discountAllowedRequest As GetSyroLorDiscountAllowedRequest) As GetSyroLorDiscountAllowedRequestResponse Implements IService_API.GetSyroLorDiscountAllowedTask
        Dim response As New GetSyroLorDiscountAllowedRequestResponse() With {
                .returnCode = 500,
                .description = "",
                .discountAllowed = False
            }

        Dim serviceResponse As New syroLor.Service.GetSyroLorDiscountAllowedRequestResponse()
        Dim Request = New syroLor.Service.GetSyroLorDiscountAllowedRequest()
        ' The client is created before the Try. If building it throws, the exception leaves the
        ' method instead of returning the 500 default.
        Dim oLandavio As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(LandavioSVC_Address, False, 12)
        Dim rnd As New Random()
        Try
            Dim svcKey As Integer = rnd.Next(10000)
            ' The incoming request's token fields are replaced with a fresh key and salt before
            ' the copy, in the same way as in SetDispatchWebTask.
            discountAllowedRequest.token = GenerateServiceKey(svcKey, 2)
            discountAllowedRequest.tokenSalt = svcKey

            Request.CopyPropertiesFrom(discountAllowedRequest, False)
            serviceResponse = oLandavio.GetSyroLorDiscountAllowed(Request, Modulo.Conv.StringToHex(discountAllowedRequest.CodGarnevio))
            response.CopyPropertiesFrom(serviceResponse, False)
        Catch ex As Exception
        Finally
            CloseClient(oLandavio)
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Returns the payment methods for a cooperative code through Landavio. A failed app check or
    ''' an empty CodGarnevio gives 403.
    ''' </summary>
    Public Function GetSmartbotFormaPgtoListTask(smartbotFormaPgtoListRequest As GetSmartbotFormaPgtoListRequest) As GetSmartbotFormaPgtoListResponse Implements IService_API.GetSmartbotFormaPgtoListTask
        Dim response As New GetSmartbotFormaPgtoListResponse() With {
            .returnCode = 500,
            .description = ""
        }
        Dim serviceResponse As New syroLor.Service.GetSmartbotFormaPgtoListResponse()
        Dim Request = New syroLor.Service.GetSmartbotFormaPgtoListRequest()
        ' The client is opened before the checks run, so rejected requests also create a client
        ' and close it in Finally.
        Dim oLandavio As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(LandavioSVC_Address, False, 12)
        Dim rnd As New Random()

        Try
            If smartbotFormaPgtoListRequest.AppToken = AUTH_WEB AndAlso APP_UID_Web.Contains(smartbotFormaPgtoListRequest.AppUID) Then
                If Not String.IsNullOrEmpty(smartbotFormaPgtoListRequest.CodGarnevio) Then
                    Dim svcKey As Integer = rnd.Next(10000)
                    smartbotFormaPgtoListRequest.token = GenerateServiceKey(svcKey, 2)
                    smartbotFormaPgtoListRequest.tokenSalt = svcKey

                    Request.CopyPropertiesFrom(smartbotFormaPgtoListRequest, False)
                    ' The hex-encoded CodGarnevio is passed beside the request. The remote
                    ' response is then copied into the local type, and the 500 default is left
                    ' only if the call throws.
                    serviceResponse = oLandavio.GetSmartbotFormaPgtoList(Request, Modulo.Conv.StringToHex(smartbotFormaPgtoListRequest.CodGarnevio))
                    response.CopyPropertiesFrom(serviceResponse, False)
                Else
                    response.returnCode = 403
                End If
            Else
                response.returnCode = 403
            End If
        Catch ex As Exception
        Finally
            CloseClient(oLandavio)
        End Try

        Return response
    End Function

End Class
