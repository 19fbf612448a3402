Imports System.Web
Imports System.ServiceModel.Web
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.IdentityModel
Imports DVO.Core.DataAccess
Imports System.Threading
Imports IxdeNex.Business.syroLor.Service

Partial Public Class Service
    Implements IService_API


    ''' <summary>
    ''' Works through each semicolon-separated login or phone number in sUsername. For each one it
    ''' reads the pending activation record, emails the activation message when the login looks like
    ''' an email address, and sends the activation link by SMS and by a second messaging channel. A
    ''' failure for one entry is swallowed so the loop moves on. The response code becomes 1 once
    ''' the loop finishes, whatever happened to the individual entries.
    ''' </summary>
    Public Function sendManualActiveUserTask(sAuthentication As String, sUsername As String) As Business.cResponse Implements IService_API.sendManualActiveUserTask
        ' A value with no ";" gives a one-element array. An empty string gives one empty entry,
        ' which still goes through the lookup and the pause.
        Dim aUsers = sUsername.Split(";")
        Dim vResponse As New Business.cResponse With {.C = -1}
        Dim bStop = False
        For Each sUser In aUsers
            ' A new user object is made for each entry, so fields from the previous entry never
            ' carry over into this one.
            Dim User As New Business.cUser
            Try
                Dim oDA = New DataAccess(Business.Modulo.TXONSQLConnection)
                Dim response As New List(Of Object)()
                Dim strSQL As New Text.StringBuilder
                ' Single quotes are doubled so that a quote inside the value stays inside the SQL
                ' string literal.
                Dim sUserSql = sUser.Replace("'", "''")
                ' The same value is matched against both Login and CellPhone, so the caller may
                ' pass either one.
                strSQL.AppendLine("SELECT Password, Password_Salt, Login, Cellphone, Verification_Code FROM [User_Temp] WHERE [Login] ='" & sUserSql & "' or CellPhone = '" & sUserSql & "';")
                If oDA.ExecReaderSQLCommand(strSQL.ToString, response) Then
                    If (Not response Is Nothing) AndAlso (response.Count > 0) Then
                        ' If several rows match, each row overwrites the one before it, so the
                        ' last row wins. Columns are read by position: 0 Password, 2 Login, 3
                        ' Cellphone, 4 Verification_Code.
                        For Each resp In response
                            User.Password = resp(0)
                            ' The login counts as an email address only when it contains "@".
                            ' Otherwise Email is set to empty, which skips the email step below.
                            If resp(2).ToString.Contains("@") Then
                                User.Email = resp(2)
                            Else
                                User.Email = ""
                            End If
                            User.Login = resp(2)
                            User.Cellphone = resp(3)
                            User.ActivateCode = resp(4)
                        Next
                    End If
                End If

                If Not String.IsNullOrEmpty(User.Email) Then
                    ' An exception here jumps to the outer Catch, which also skips the SMS step
                    ' for this entry. The loop still pauses and moves on.
                    Business.Modulo.EnviarEmail("Ativação TelviVio", Business.Modulo.GetMessage_ActiveEmail(User, ""), User.Email, True, Business.Modulo.SendEmailsDebug, Nothing, Nothing)
                End If

                ' This inner Try keeps an SMS or messaging failure from affecting the pause or the
                ' next entry.
                Try
                    ' The link code is "login|code" encoded as UTF-8 and then Base64. For example,
                    ' login "ab" with code "12" encodes "ab|12" to "YWJ8MTI=".
                    Dim vB64Code = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(User.Login & "|" & User.ActivateCode))

                    ' Points the SMS service client at its configured address before the send
                    ' below.
                    Business.Modulo.SetEndPoint_svcssGarnevio(Business.Modulo.SSWCFGarnevio_Address, 30)
                    Dim vMSG = "Ativação TelviVio: " & Business.Modulo.SiteLandaVio & "/manager/activeuser?code=" & vB64Code
                    Business.Modulo.SVCSS_Garnevio_SendSMS("00000000-0000-0000-0000-000000000000", Business.Modulo.TipoEnvioSMS_Prioritario, User.Cellphone, vMSG, "", Nothing, "XX")
                    ' The same text is sent over both channels. Their results are not checked.
                    Business.Modulo.SendZAPIMessage(0, User.Cellphone, vMSG)
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
            ' There is a fixed three-second pause after every entry, including failed ones, so
            ' total run time grows by three seconds per entry.
            System.Threading.Thread.Sleep(3000)
        Next
        vResponse.C = 1
        Return vResponse
    End Function

    ''' <summary>
    ''' Runs the cooperative-parameters procedure for the token and cooperative code and returns the
    ''' first column of the result. It returns "xx" when the call fails, yields no rows, or throws.
    ''' </summary>
    Function GetStartupParametersTask(sToken As String, sCodGarnevio As String) As String Implements IService_API.GetStartupParametersTask

        Dim oDA As New DataAccess(False)
        Dim _params As New List(Of IDbDataParameter)
        Dim _result As New List(Of Object)

        Dim _retorno As String = "xx"
        oDA.SetConnection(Business.Modulo.TXONSQLConnection, "IxdeNex")

        Try
            _params.Add(oDA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            _params.Add(oDA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, sCodGarnevio))
            If oDA.ExecReaderProcedure("usp_IxdeNex_GetCooperativaParametros", _params, _result) Then
                If _result IsNot Nothing Then
                    ' Each row overwrites _retorno, so the first column of the last row is what
                    ' gets returned.
                    For Each _oitem As Object In _result
                        _retorno = _oitem(0)
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
        Return _retorno

    End Function

    ''' <summary>
    ''' Result code is 1, with the loaded info in V, only when cCorridaIdInfo reports Loaded.
    ''' Otherwise, and on any exception, the code stays -1 with empty texts.
    ''' </summary>
    Function getCorridaIdInfoTask(sCorridaID As Int64, sOriginOS As Int64) As Business.cResponseCorridaIdInfo Implements IService_API.getCorridaIdInfoTask
        Dim vRet As New Business.cResponseCorridaIdInfo With {.C = -1, .D = "", .D1 = "", .D2 = ""}
        Try
            Dim o As New Business.cCorridaIdInfo(sCorridaID, sOriginOS)
            If o.Loaded Then
                vRet.C = 1
                vRet.V = o
                vRet.D = "success"
                vRet.D1 = "success"
                ' D, D1 and D2 carry the same message in Portuguese, English and Spanish. The
                ' other methods in this class follow the same pattern.
                vRet.D2 = "éxito"
            End If

        Catch ex As Exception

        End Try
        Return vRet
    End Function

    Public Function getAreaInfoTask(vToken As String, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As Business.syroLor.Service.AreaInfoResult Implements IService_API.getAreaInfoTask
        ' This is a straight pass-through with no Try, so any exception raised inside
        ' GetAreaInfoFromCoop reaches the caller.
        Return Business.cAreaInfo.GetAreaInfoFromCoop(vCodGarnevio, vLat, vLng, vArea)
    End Function

    ''' <summary>
    ''' Uploads a Base64 image into the "profile" container, choosing the folder from the request
    ''' type. V holds the returned address on success.
    ''' </summary>
    Function uploadSmartcoopProfileTask(uploadProfileRequest As Business.UploadProfileRequest) As Business.cResponseUploadProfile Implements IService_API.uploadBririrelProfileTask
        Dim vRet As New Business.cResponseUploadProfile With {.C = -1, .D = "", .D1 = "", .D2 = ""}
        Try
            With uploadProfileRequest
                Dim vUploadUri = ""
                ' An empty type or "0" stores the image under the cooperative's lowercased code.
                ' "1" stores it in the driver folder. Any other type uploads nothing, so the code
                ' stays -1.
                If String.IsNullOrEmpty(.type) OrElse .type = 0 Then
                    vUploadUri = Business.clsAzureBlob.UploadImage64Profile("profile", "co-op\" & .codGarnevio.ToLower, .titulo, .image64, .clear)
                Else
                    If .type = 1 Then
                        vUploadUri = Business.clsAzureBlob.UploadImage64Profile("profile", "telvivio\motorista", .titulo, .image64, .clear)
                    End If
                End If
                ' Success is judged only by a non-empty URI coming back from the upload.
                If Not String.IsNullOrEmpty(vUploadUri) Then
                    vRet.C = 1
                    vRet.V = vUploadUri
                    vRet.D = "success"
                    vRet.D1 = "success"
                    vRet.D2 = "éxito"
                End If
            End With
        Catch ex As Exception

        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' The d fields echo the uppercased cooperative code rather than a message. A Nothing code
    ''' makes ToUpper throw, and the response is returned with c = -1.
    ''' </summary>
    Public Function GetCalculoCorridaTask(sAuthentication As String, sCodGarnevio As String) As Business.cResponseCalculoCorrida Implements IService_API.GetCalculoCorridaTask
        Dim response As New Business.cResponseCalculoCorrida With {.c = -1, .d = "", .d1 = "", .d2 = ""}
        Try
            response.d = sCodGarnevio.ToUpper
            response.d1 = sCodGarnevio.ToUpper
            response.d2 = sCodGarnevio.ToUpper
            ' The code is stored as received, not uppercased, before LoadInfo is called. c becomes
            ' 1 only if that load reports Loaded.
            response.v.codGarnevio = sCodGarnevio
            response.v.LoadInfo()
            If response.v.Loaded Then
                response.c = 1
            End If
        Catch ex As Exception

        End Try
        Return response
    End Function

    ''' <summary>
    ''' Result codes are 1 when radios load, 0 with "EMPTY" when nothing loads, and -1 for a bad
    ''' token or an exception.
    ''' </summary>
    Function getRadioListTask(radioListRequest As Business.cRadioListRequest) As Business.cRadioListResult Implements IService_API.getRadioListTask
        Dim vRet As New Business.cRadioListResult With {.code = -1, .d = "", .d1 = "", .d2 = ""}
        Dim vPAID As Integer = 0
        Try
            Dim vValidToken = Business.Modulo.ValidToken(radioListRequest.token)
            If vValidToken = 1 Then
                vRet.result = New Business.cRadioList(Business.Modulo.TXONSQLConnection)
                ' The area id is looked up only when both coordinates are non-zero. For example,
                ' latitude -23.5 with longitude 0 leaves vPAID at 0 for LoadInfo.
                If radioListRequest.latitude <> 0 AndAlso radioListRequest.longitude <> 0 Then
                    vPAID = Business.Modulo.Poligonos.GetPaIDFromLatLng(radioListRequest.latitude, radioListRequest.longitude, "")
                End If
                vRet.result.LoadInfo(radioListRequest.codGarnevio, radioListRequest.lastUpdateDate, vPAID)
                vRet.success = vRet.result.Loaded
                If vRet.success Then
                    vRet.code = 1
                    vRet.message = "OK"
                Else
                    vRet.code = 0
                    vRet.message = "EMPTY"
                    ' The result is dropped so that an unloaded list is not sent back.
                    vRet.result = Nothing
                End If
            Else
                vRet.d = "Token de acesso inválido"
                vRet.d1 = "Invalid access token"
                vRet.d2 = "Token de acceso no válido"
                vRet.message = "Token de acesso inválido"
            End If
        Catch ex As Exception

        End Try
        Return vRet
    End Function

    Function setRadioTask(radioRequest As Business.cRadioRequest) As Business.cRadioResult Implements IService_API.setRadioTask
        Dim vRet As New Business.cRadioResult With {.code = -1, .d = "", .d1 = "", .d2 = ""}
        Try
            Dim vValidToken = Business.Modulo.ValidToken(radioRequest.token)
            If vValidToken = 1 Then
                ' SetRadio returns four items: a code, then the Portuguese, English and Spanish
                ' texts.
                Dim _vRadio = Business.cRadio.SetRadio(radioRequest.corridaId, radioRequest.radioId)
                vRet.code = _vRadio.Item1
                Select Case vRet.code
                    ' Code -1 gets fixed error texts. Every other code, including failures the
                    ' tuple reports, uses the tuple's own texts. message mirrors the Portuguese
                    ' one.
                    Case -1
                        vRet.d = "Ocorreu um erro ao solicitar a rádio informada"
                        vRet.d1 = "There was an error requesting the radio"
                        vRet.d2 = "Se produjo un error al solicitar la radio informada"
                        vRet.message = "Ocorreu um erro ao solicitar a rádio informada"
                    Case Else
                        vRet.d = _vRadio.Item2
                        vRet.d1 = _vRadio.Item3
                        vRet.d2 = _vRadio.Item4
                        vRet.message = _vRadio.Item2
                End Select
            Else
                vRet.d = "Token de acesso inválido"
                vRet.d1 = "Invalid access token"
                vRet.d2 = "Token de acceso no válido"
                vRet.message = "Token de acesso inválido"
            End If
        Catch ex As Exception

        End Try
        Return vRet
    End Function

    Function getParametersTask(parametersRequest As Business.cParametersRequest) As Business.cParametersResult Implements IService_API.getParametersTask
        Dim vRet As New Business.cParametersResult With {.code = -1, .d = "", .d1 = "", .d2 = ""}
        Dim vSourceID As String = ""
        Try
            With parametersRequest
                ' The request needs a token, a cooperative code, and either an area or at least
                ' one non-zero coordinate. An empty area with latitude and longitude both 0 is
                ' rejected; an empty area with latitude -23.5 and longitude 0 passes.
                If String.IsNullOrEmpty(.token) OrElse String.IsNullOrEmpty(.codGarnevio) OrElse (String.IsNullOrEmpty(.area) AndAlso .latitude = 0 AndAlso .longitude = 0) Then
                    vRet.d = "Parametros de entrada inválidos."
                    vRet.d1 = "Invalid input parameters."
                    vRet.d2 = "Parametros de entrada no válidos."
                    vRet.message = "Parametros de entrada inválidos."
                Else
                    Dim vValidToken = Business.Modulo.ValidToken(parametersRequest.token)
                    If vValidToken = 1 Then
                        ' vRet is replaced entirely by the polygon lookup result, so the defaults
                        ' set above no longer apply on this path.
                        vRet = Business.Modulo.Poligonos.GetAreaInfoWithLatLng(parametersRequest, Business.Modulo.SiteLandaVio)
                        ' The user lookup and lists run only when area info exists and at least
                        ' one list was asked for.
                        If vRet.result IsNot Nothing AndAlso (parametersRequest.formaPgtoList OrElse parametersRequest.motivoCancelamentoList) Then
                            Dim oUser As New Business.cUser(parametersRequest.token, False)
                            Dim vUserID As Integer = 0
                            ' vUserID stays 0 when the token does not load a user. The lists are
                            ' still built with that 0.
                            If oUser.Loaded Then
                                vUserID = oUser.id
                            End If
                            If parametersRequest.formaPgtoList Then
                                vRet.result.FormaPgtoList = New Business.cFormaPgtoList(Business.Modulo.TXONSQLConnection)
                                Dim paIds As New GetPaIdFromCoopResponse With {.PAIdDestiny = -1, .PAIdOrigin = -1}
                                Dim _param = parametersRequest
                                ' Origin and destination area ids come from the cooperative plus
                                ' both coordinate pairs. They are passed to the payment list
                                ' alongside the area's own PaID.
                                paIds = Business.Modulo.GetPaIdFromCoop(_param.codGarnevio, _param.latitude, _param.longitude, _param.latitudeDestino, _param.longitudeDestino)
                                ' vSourceID is always empty in this method.
                                vRet.result.FormaPgtoList.LoadInfo(parametersRequest.codGarnevio, vRet.result.PaID, vUserID, parametersRequest.lang, parametersRequest.carType, vSourceID, paIds.PAIdOrigin, paIds.PAIdDestiny)
                            End If
                            If parametersRequest.motivoCancelamentoList Then
                                vRet.result.MotivoCancelamentoList = New Business.cMotivoCancelamentoList(Business.Modulo.TXONSQLConnection)
                                vRet.result.MotivoCancelamentoList.LoadInfo(parametersRequest.codGarnevio, vRet.result.PaID, vUserID, parametersRequest.lang)
                            End If
                        End If
                    Else
                        vRet.d = "Token de acesso inválido"
                        vRet.d1 = "Invalid access token"
                        vRet.d2 = "Token de acceso no válido"
                        vRet.message = "Token de acesso inválido"
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Returns code -1 straight away when push notifications are switched off. Without sendTo, it
    ''' sends by user, ride or token through the shared module. With sendTo, it sends directly to
    ''' that FCM target using a server key.
    ''' </summary>
    Function sendFCMGoogleTask(fcmGoogleRequest As Business.cFCMGoogleRequest) As Business.cFCMGoogleResult Implements IService_API.sendFCMGoogleTask
        Dim vRet As New Business.cFCMGoogleResult With {.code = -1, .d = "", .d1 = "", .d2 = ""}
        If Not Business.Modulo.PUSH_NOTIFICATION_ACTIVE Then
            Return vRet
        End If
        Try
            With fcmGoogleRequest
                Dim vDataValues As String = ""
                If Not String.IsNullOrEmpty(.dataValues) Then
                    ' dataValues arrives as Base64 of UTF-8 text. Invalid Base64 throws and is
                    ' caught, leaving code -1.
                    vDataValues = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(.dataValues))
                End If
                If String.IsNullOrEmpty(.sendTo) Then
                    ' At least one of user id, ride id or token is required; otherwise the
                    ' invalid-parameter texts are set.
                    If .userId > 0 OrElse .corridaId > 0 OrElse Not String.IsNullOrEmpty(.token) Then
                        ' Called with the ride id before the send. Its return value is discarded.
                        getInfoDispatchTask(.corridaId, "", "", "", "", True, False)
                        If Business.Modulo.SendPushNotification(.title, .text, .action, vDataValues, .userId, .codGarnevio, .corridaId, .token, .notification, True) Then
                            vRet.code = 1
                            vRet.result = "OK"
                            vRet.message = "OK"
                            vRet.success = True
                        Else
                            vRet.code = 0
                            vRet.message = "ERROR"
                        End If
                    Else
                        vRet.d = "Parametros de entrada inválidos."
                        vRet.d1 = "Invalid input parameters."
                        vRet.d2 = "Parametros de entrada no válidos."
                        vRet.message = "Parametros de entrada inválidos."
                    End If
                Else
                    Dim vServerKey As String = Business.Modulo.FCM_ServerKey
                    If Not String.IsNullOrEmpty(.fcmServerKeySS) Then
                        ' fcmServerKeySS must parse as a GUID. A malformed value throws, is
                        ' caught, and leaves code -1.
                        vServerKey = Business.cFCMGoogle.GetFCMServerKey(Guid.Parse(.fcmServerKeySS))
                    End If
                    ' If no key is available, the default response with code -1 is returned.
                    If Not String.IsNullOrEmpty(vServerKey) Then
                        Dim fcm As New Business.cFCMGoogle(vServerKey)
                        vRet = fcm.SendPushNotification(.sendTo, .title, .text, .action, vDataValues, .notification)
                    End If
                End If

            End With

        Catch ex As Exception

        End Try
        Return vRet
    End Function

    Function getEstimatedTimeTask(EstimatedTimeRequest As Business.cEstimatedTimeRequest) As Business.cEstimatedTimeResult Implements IService_API.getEstimatedTimeTask
        Dim vRet As New Business.cEstimatedTimeResult With {.code = -1, .message = "ERRO", .d = "", .d1 = "", .d2 = ""}
        Try
            With EstimatedTimeRequest
                ' The token, a non-zero source and all four coordinates are required. For example,
                ' a destination longitude of exactly 0 is rejected as invalid input.
                If String.IsNullOrEmpty(.token) OrElse .source = 0 OrElse .latitude = 0 OrElse .longitude = 0 OrElse .latitudeDestino = 0 OrElse .longitudeDestino = 0 Then
                    vRet.d = "Parametros de entrada inválidos."
                    vRet.d1 = "Invalid input parameters."
                    vRet.d2 = "Parametros de entrada no válidos."
                    vRet.message = "Parametros de entrada inválidos."
                Else
                    Dim vValidToken = Business.Modulo.ValidToken(EstimatedTimeRequest.token)
                    If vValidToken = 1 Then
                        ' The whole request is handed to cEstimatedTime. Its Loaded flag after
                        ' LoadInfo decides between code 1 and code 0.
                        vRet.result = New Business.cEstimatedTime(EstimatedTimeRequest)
                        vRet.result.LoadInfo()
                        vRet.success = vRet.result.Loaded
                        If vRet.success Then
                            vRet.code = 1
                            vRet.message = "OK"
                        Else
                            vRet.code = 0
                            vRet.message = "ERRO"
                            vRet.result = Nothing
                        End If
                    Else
                        vRet.d = "Token de acesso inválido"
                        vRet.d1 = "Invalid access token"
                        vRet.d2 = "Token de acceso no válido"
                        vRet.message = "Token de acesso inválido"
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
        Return vRet
    End Function

End Class
