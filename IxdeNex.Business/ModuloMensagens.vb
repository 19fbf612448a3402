''' <summary>
''' Messages to passengers and drivers: SMS through the SMS relay (svcssGarnevio), WhatsApp and
''' Twilio codes through the SS service (garnevioSVC), the account e-mail texts and the push
''' notifications (cFCMGoogle).
''' </summary>
Partial Public Module Modulo

#Region " Settings (messages) "

    ''' <summary>Recipients (";"-separated) copied (Bcc) on the account mails.</summary>
    Public SendEmailsTo As String = GetAppSetting("SendEmailsTo")

    ''' <summary>Server key of the Firebase Cloud Messaging sender of the apps.</summary>
    Public FCM_ServerKey As String = GetAppSetting("FCM_ServerKey")

    ''' <summary>Address of the SS service (garnevioSVC.ISSService): WhatsApp and Twilio relay.</summary>
    Private GarnevioSVC_Address As String = GetAppSetting("GarnevioSVC_Address")
    ''' <summary>Token sent on every call to the SS service.</summary>
    Private GarnevioSVC_Token As String = GetAppSetting("GarnevioSVC_Token")
    ''' <summary>WhatsApp accounts used by the SS service for SendZAPIMessage.</summary>
    Private ZAPI_Instance As String = GetAppSetting("ZAPI_Instance")
    Private ZAPI_Token As String = GetAppSetting("ZAPI_Token")
    Private ChatAPI_Instance As String = GetAppSetting("ChatAPI_Instance")
    Private ChatAPI_Token As String = GetAppSetting("ChatAPI_Token")

#End Region

#Region " SMS "

    ''' <summary>SMS provider kinds (ProviderCode of the relay's SendSMS): bulk messages.</summary>
    Public Const TipoEnvioSMS_Normal As Integer = 1
    ''' <summary>SMS provider kinds: access and validation codes, sent by the priority route.</summary>
    Public Const TipoEnvioSMS_Prioritario As Integer = 2

    ''' <summary>
    ''' Client of the SMS relay at Address, with a send timeout of Timeout seconds (https or http
    ''' binding by the address). An empty address gives Nothing.
    ''' </summary>
    Public Function SetEndPoint_svcssGarnevio(Address As String, Optional Timeout As Integer = 30) As svcssGarnevio.GarnevioClient
        Return New RSEndpoint(Of svcssGarnevio.GarnevioClient)(Address, Timeout).service
    End Function

    ''' <summary>
    ''' Sends Message to CellPhone through the SMS relay at SSWCFGarnevio_Address: Key is the
    ''' relay's token, TipoEnvio the provider kind (TipoEnvioSMS_*), CodeSMS and DateTime are
    ''' passed as given (Nothing = "", send now). CodGarnevio is the coop the message is sent for
    ''' (error reports). Returns the relay's answer (v = "OK" when sent); on failure c = -1,
    ''' d = the reason and v = Nothing.
    ''' </summary>
    Public Function SVCSS_Garnevio_SendSMS(Key As String, TipoEnvio As Integer, CellPhone As String, Message As String, CodeSMS As String, Optional DateTime As String = Nothing, Optional CodGarnevio As String = "XX") As svcssGarnevio.JSONString
        Dim client As svcssGarnevio.GarnevioClient = Nothing
        Try
            client = SetEndPoint_svcssGarnevio(SSWCFGarnevio_Address, 30)
            If client Is Nothing Then
                Return New svcssGarnevio.JSONString With {.c = -1, .d = "SMS service address missing", .v = Nothing}
            End If
            Dim ret As svcssGarnevio.JSONString = client.SendSMS(Key, TipoEnvio, If(CellPhone, ""), If(Message, ""), If(CodeSMS, ""), If(DateTime, ""))
            If ret Is Nothing Then ret = New svcssGarnevio.JSONString With {.c = -1, .d = "No answer from the SMS service", .v = Nothing}
            Return ret
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "SVCSS_Garnevio_SendSMS", ex, True, "CellPhone: " & CellPhone, False, If(String.IsNullOrEmpty(CodGarnevio), "XX", CodGarnevio))
            Return New svcssGarnevio.JSONString With {.c = -1, .d = ex.Message, .v = Nothing}
        Finally
            CloseClient(client)
        End Try
    End Function

    ''' <summary>
    ''' SMS about a ride to its passenger (SendUser, text UserMsg) and to its driver (SendDriver,
    ''' text DriverMsg, sent to the driver's phone m_phone_1, else m_phone_2). Each Tuple holds the
    ''' text in (Portuguese, English, Spanish); the ride's language picks one (as cCorrida: "es"
    ''' Spanish, "en" English, otherwise Portuguese). The passenger also gets it on WhatsApp.
    ''' Empty phones and texts are skipped.
    ''' </summary>
    Public Sub SendSMSToUserAndDriverFromCorrida(Corrida As cCorrida, UserMsg As Tuple(Of String, String, String), DriverMsg As Tuple(Of String, String, String), SendUser As Boolean, SendDriver As Boolean)
        If Corrida Is Nothing Then Exit Sub
        Try
            Dim vCoop As String = If(String.IsNullOrEmpty(Corrida.codigoSS), "XX", Corrida.codigoSS)
            If SendUser AndAlso UserMsg IsNot Nothing AndAlso Not String.IsNullOrEmpty(Corrida.cellphone) Then
                Dim vMsg As String = GetTextInLanguage(UserMsg, Corrida.language)
                If Not String.IsNullOrEmpty(vMsg) Then
                    SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", TipoEnvioSMS_Normal, Corrida.cellphone, vMsg, "", Nothing, vCoop)
                    SendZAPIMessage(0, Corrida.cellphone, vMsg)
                End If
            End If
            If SendDriver AndAlso DriverMsg IsNot Nothing Then
                Dim vPhone As String = If(String.IsNullOrEmpty(Corrida.m_phone_1), Corrida.m_phone_2, Corrida.m_phone_1)
                Dim vMsg As String = GetTextInLanguage(DriverMsg, Corrida.language)
                If Not String.IsNullOrEmpty(vPhone) AndAlso Not String.IsNullOrEmpty(vMsg) Then
                    SVCSS_Garnevio_SendSMS("YOUR-SMS-SERVICE-KEY", TipoEnvioSMS_Normal, vPhone, vMsg, "", Nothing, vCoop)
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "SendSMSToUserAndDriverFromCorrida", ex, True, "CorridaID: " & Corrida.corridaId, False, "XX")
        End Try
    End Sub

    Private Function GetTextInLanguage(Texts As Tuple(Of String, String, String), Language As String) As String
        Dim vLanguage As String = If(Language, "").ToLowerInvariant
        Select Case True
            Case vLanguage.Contains("es")
                Return Texts.Item3
            Case vLanguage.Contains("en")
                Return Texts.Item2
            Case Else
                Return Texts.Item1
        End Select
    End Function

#End Region

#Region " WhatsApp / Twilio "

    ''' <summary>Client of the SS service at GarnevioSVC_Address; Nothing when it is not set.</summary>
    Private Function GetGarnevioSVCClient() As garnevioSVC.SSServiceClient
        Return New RSEndpoint(Of garnevioSVC.SSServiceClient)(GarnevioSVC_Address, 30).service
    End Function

    ''' <summary>
    ''' Sends the verification code Code to Cellphone by Twilio, through the SS service
    ''' (SendMessageTwilioAPI). Returns the service's answer, Nothing on failure.
    ''' </summary>
    Public Function SendTwilioMessage(Cellphone As String, Code As String) As garnevioSVC.SendMessageTwilioAPIResponse
        Dim client As garnevioSVC.SSServiceClient = Nothing
        Try
            client = GetGarnevioSVCClient()
            If client Is Nothing Then Return Nothing
            Dim request As New garnevioSVC.SendMessageTwilioAPIRequest With {
                .cellphone = If(Cellphone, ""),
                .verificationCode = If(Code, ""),
                .token = GarnevioSVC_Token
            }
            Return client.SendMessageTwilioAPI(request)
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "SendTwilioMessage", ex, True, "Cellphone: " & Cellphone, False, "XX")
            Return Nothing
        Finally
            CloseClient(client)
        End Try
    End Function

    ''' <summary>
    ''' Sends Message to Cellphone on WhatsApp through the SS service (SendMessageChatAPI), with
    ''' the Z-API / ChatAPI accounts of the settings. MonitoringSmartBot is passed to the service
    ''' as given (callers pass 0). Returns the service's answer, Nothing on failure.
    ''' </summary>
    Public Function SendZAPIMessage(MonitoringSmartBot As Integer, Cellphone As String, Message As String) As garnevioSVC.SendMessageChatAPIResponse
        Dim client As garnevioSVC.SSServiceClient = Nothing
        Try
            client = GetGarnevioSVCClient()
            If client Is Nothing Then Return Nothing
            Dim request As New garnevioSVC.SendMessageChatAPIRequest With {
                .cellphone = If(Cellphone, ""),
                .message = If(Message, ""),
                .codGarnevio = "XX",
                .token = GarnevioSVC_Token,
                .zApiInstance = ZAPI_Instance,
                .zApiToken = ZAPI_Token,
                .chatApiInstance = ChatAPI_Instance,
                .chatApiToken = ChatAPI_Token,
                .useWhatsAppActive = 1,
                .monitoringSmartBot = MonitoringSmartBot
            }
            Return client.SendMessageChatAPI(request)
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "SendZAPIMessage", ex, True, "Cellphone: " & Cellphone, False, "XX")
            Return Nothing
        Finally
            CloseClient(client)
        End Try
    End Function

    Public Sub CloseClient(client As System.ServiceModel.ICommunicationObject)
        If client Is Nothing Then Exit Sub
        Try
            If client.State = System.ServiceModel.CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch ex As Exception
            client.Abort()
        End Try
    End Sub

#End Region

#Region " E-mail texts "

    ''' <summary>
    ''' Body (HTML) of the access-code mail: greeting, Text, the code User.ActivateCode and, when
    ''' given, Instructions.
    ''' </summary>
    Public Function GetMessage_CodeAccessEmail(User As cUser, Text As String, Optional Instructions As String = Nothing) As String
        Dim body As New List(Of String) From {
            Html(Text),
            "Código: <b>" & Html(User.ActivateCode) & "</b>"
        }
        If Not String.IsNullOrEmpty(Instructions) Then body.Add(Html(Instructions))
        Return GetHtmlMail("Código de acesso", User.Name, body)
    End Function

    ''' <summary>
    ''' Body (HTML) of the activation mail: the activation code User.ActivateCode, the login and,
    ''' when Password is not empty, the password chosen at registration; with the web site set,
    ''' also the activation link {site}/manager/activeuser?code=Base64(login|code).
    ''' </summary>
    Public Function GetMessage_ActiveEmail(User As cUser, Password As String) As String
        Dim vLogin As String = If(String.IsNullOrEmpty(User.Login), User.Email, User.Login)
        Dim body As New List(Of String) From {
            "Seu cadastro foi recebido. Para ativar sua conta, informe no app o código abaixo.",
            "Código de ativação: <b>" & Html(User.ActivateCode) & "</b>"
        }
        If Not String.IsNullOrEmpty(SiteLandaVio) Then
            Dim vCode As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(vLogin & "|" & User.ActivateCode))
            Dim vLink As String = SiteLandaVio.TrimEnd("/"c) & "/manager/activeuser?code=" & Uri.EscapeDataString(vCode)
            body.Add("Ou ative pelo link: <a href=""" & Html(vLink) & """>" & Html(vLink) & "</a>")
        End If
        body.Add("Login: " & Html(vLogin))
        If Not String.IsNullOrEmpty(Password) Then body.Add("Senha: " & Html(Password))
        Return GetHtmlMail("Ativação da conta", User.Name, body)
    End Function

    ''' <summary>
    ''' Body (HTML) of the password-reset mail of the account Email: Text and the reset link
    ''' {site}/manager/resetpassword?code=Token (the code itself when the web site is not set).
    ''' </summary>
    Public Function GetMessage_RecoveryPassword(Text As String, Email As String, Token As String) As String
        Dim body As New List(Of String) From {Html(Text)}
        If Not String.IsNullOrEmpty(SiteLandaVio) Then
            Dim vLink As String = SiteLandaVio.TrimEnd("/"c) & "/manager/resetpassword?code=" & Uri.EscapeDataString(If(Token, ""))
            body.Add("Para criar uma nova senha, acesse: <a href=""" & Html(vLink) & """>" & Html(vLink) & "</a>")
        Else
            body.Add("Código para criar uma nova senha: <b>" & Html(Token) & "</b>")
        End If
        body.Add("Conta: " & Html(Email))
        body.Add("Se você não fez esta solicitação, ignore este e-mail; sua senha continua a mesma.")
        Return GetHtmlMail("Redefinição de senha", "", body)
    End Function

    ''' <summary>
    ''' Body (HTML) of the mail that confirms a change of e-mail to Email: Text and the code Code
    ''' to enter in the app.
    ''' </summary>
    Public Function GetHtmlChangeEmail(Text As String, Email As String, Code As String) As String
        Dim body As New List(Of String) From {
            Html(Text),
            "Novo e-mail: " & Html(Email),
            "Utilize o código <b>" & Html(Code) & "</b> no app para validar sua alteração.",
            "Se você não fez esta solicitação, ignore este e-mail."
        }
        Return GetHtmlMail("Alteração de e-mail", "", body)
    End Function

    Private Function GetHtmlMail(Title As String, Name As String, Paragraphs As List(Of String)) As String
        Dim Sb As New System.Text.StringBuilder
        Sb.AppendLine("<!DOCTYPE html>")
        Sb.AppendLine("<html>")
        Sb.AppendLine("<head><meta charset=""utf-8"" /><title>" & Html(Title) & "</title></head>")
        Sb.AppendLine("<body style=""font-family: Verdana; color: #333333;"">")
        Sb.AppendLine("<p style=""font-weight: bold; color: #285A8B;"">" & Html(Title) & "</p>")
        Sb.AppendLine("<p>Olá" & If(String.IsNullOrWhiteSpace(Name), "", " " & Html(Name.Trim)) & ",</p>")
        For Each p As String In Paragraphs
            Sb.AppendLine("<p>" & p & "</p>")
        Next
        Sb.AppendLine("</body>")
        Sb.AppendLine("</html>")
        Return Sb.ToString
    End Function

    Private Function Html(value As String) As String
        Return System.Net.WebUtility.HtmlEncode(If(value, ""))
    End Function

#End Region

#Region " E-mail helpers "

    ''' <summary>E-mail of the account of the session token sToken; "" when none.</summary>
    Public Function getEmailClient(sToken As String) As String
        Dim vUser As New cUser(sToken, False)
        If vUser.Loaded Then Return If(vUser.Email, "")
        Return ""
    End Function

#End Region

#Region " Push "

    ''' <summary>
    ''' Push notification (FCM, key FCM_ServerKey) to the devices of a passenger: the account
    ''' UserID, else the account of the session Token, else the passenger of ride CorridaID.
    ''' Title, Text, Action and DataValues as in cFCMGoogle.SendPushNotification; Notification
    ''' adds the block the device shows itself. CodGarnevio: the coop (error reports).
    ''' WaitResult True sends now and returns True when at least one device took the message;
    ''' False queues the send in the background and returns True.
    ''' </summary>
    Public Function SendPushNotification(Title As String, Text As String, Action As String, DataValues As String, UserID As Integer, CodGarnevio As String, CorridaID As Integer, Token As String, Notification As Boolean, WaitResult As Boolean) As Boolean
        If Not WaitResult Then
            Task.Run(Function() SendPushToDevices(Title, Text, Action, DataValues, UserID, CodGarnevio, CorridaID, Token, Notification))
            Return True
        End If
        Return SendPushToDevices(Title, Text, Action, DataValues, UserID, CodGarnevio, CorridaID, Token, Notification)
    End Function

    Private Function SendPushToDevices(Title As String, Text As String, Action As String, DataValues As String, UserID As Integer, CodGarnevio As String, CorridaID As Integer, Token As String, Notification As Boolean) As Boolean
        Dim vSent As Boolean = False
        Dim dbc As New DVO.Core.DataAccess.DataAccess(TXONSQLConnection)
        Try
            If String.IsNullOrEmpty(FCM_ServerKey) Then Return False
            Dim params As New List(Of IDbDataParameter)
            Dim rows As New List(Of Object)
            params.Add(dbc.CreateInParam("@UserID", SqlDbType.Int, UserID))
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, CorridaID))
            params.Add(dbc.CreateInParam("@Token", SqlDbType.VarChar, If(Token, "")))
            If dbc.ExecReaderProcedure("usp_IxdeNex_GetPushDevice_Select", params, rows, False) Then
                Dim fcm As New cFCMGoogle(FCM_ServerKey)
                For Each row In rows
                    ' Columns: DeviceToken, SistemaOP.
                    If IsDBNull(row(0)) OrElse String.IsNullOrEmpty(row(0).ToString) Then Continue For
                    If fcm.SendPushNotification(row(0).ToString, Title, Text, Action, DataValues, Notification).success Then vSent = True
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "SendPushNotification", ex, True, "UserID: " & UserID & " / CorridaID: " & CorridaID, False, If(String.IsNullOrEmpty(CodGarnevio), "XX", CodGarnevio))
        Finally
            dbc.Dispose()
        End Try
        Return vSent
    End Function

#End Region

End Module
