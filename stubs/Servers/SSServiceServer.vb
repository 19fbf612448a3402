' Stand-in for the messaging and key service (SOAP contract garnevioSVC.ISSService): verification codes by
' SMS (SendMessageTwilioAPI), WhatsApp texts (SendMessageChatAPI), the pool of outside API keys (GetBalanceKeys) and
' the removal of a user's data (SetDeleteUser). It sends nothing: messages and removals go to the journal
' ("twilio", "chatapi", "deleteuser"); the key pool is what a test told it with POST /_test/ssservice/keys.
' Only those four operations are served; the others answer NotSupportedException.

Imports G = IxdeNex.Business.garnevioSVC

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, AddressFilterMode:=AddressFilterMode.Any)>
Public Class SSServiceServer
    Implements G.ISSService

    Private Shared ReadOnly Keys As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    Private Shared Sent As Integer

    ''' <summary>Test control: the keys of one tag, {"keyTypeTag": "...", "keys": ["...", ...]}.</summary>
    Public Shared Function TellKeys(json As JObject) As JObject
        Dim tag = CStr(json("keyTypeTag"))
        If String.IsNullOrEmpty(tag) Then Throw New ArgumentException("keyTypeTag is required")
        SyncLock Keys
            Keys(tag) = If(json("keys") Is Nothing, New List(Of String), json("keys").ToObject(Of List(Of String))())
        End SyncLock
        Return json
    End Function

    Private Shared Function PhoneProblem(token As String, cellphone As String) As String
        If String.IsNullOrWhiteSpace(token) Then Return "Token inválido"
        Dim phone = Digits(cellphone)
        If phone.Length < 10 OrElse phone.Length > 13 Then Return "Celular inválido"
        Return Nothing
    End Function

    ''' <summary>returnValue "OK" when the code and phone are usable; the log answer carries the message number.</summary>
    Public Function SendMessageTwilioAPI(sendMessageTwilioAPIRequest As G.SendMessageTwilioAPIRequest) As G.SendMessageTwilioAPIResponse Implements G.ISSService.SendMessageTwilioAPI
        Dim q = sendMessageTwilioAPIRequest
        Dim problem = PhoneProblem(q.token, q.cellphone)
        If problem Is Nothing AndAlso String.IsNullOrWhiteSpace(q.verificationCode) Then problem = "Código vazio"
        Dim number = If(problem Is Nothing, Interlocked.Increment(Sent), 0)
        Journal.Add("twilio", New JObject From {{"token", q.token}, {"cellphone", q.cellphone}, {"verificationCode", q.verificationCode}, {"accepted", problem Is Nothing}, {"number", number}})
        Return New G.SendMessageTwilioAPIResponse With {
            .returnValue = If(problem Is Nothing, "OK", "ERROR: " & problem),
            .twilioAPILogResponse = New JObject From {{"status", If(problem Is Nothing, "queued", "failed")}, {"to", "+" & Digits(q.cellphone)}, {"number", number}}.ToString(Newtonsoft.Json.Formatting.None)}
    End Function

    Public Function SendMessageChatAPI(sendMessageChatAPIRequest As G.SendMessageChatAPIRequest) As G.SendMessageChatAPIResponse Implements G.ISSService.SendMessageChatAPI
        Dim q = sendMessageChatAPIRequest
        Dim problem = PhoneProblem(q.token, q.cellphone)
        If problem Is Nothing AndAlso String.IsNullOrWhiteSpace(q.message) Then problem = "Mensagem vazia"
        Dim number = If(problem Is Nothing, Interlocked.Increment(Sent), 0)
        Journal.Add("chatapi", New JObject From {{"token", q.token}, {"cellphone", q.cellphone}, {"message", q.message}, {"codGarnevio", q.codGarnevio},
            {"zApiInstance", q.zApiInstance}, {"chatApiInstance", q.chatApiInstance}, {"useWhatsAppActive", q.useWhatsAppActive}, {"accepted", problem Is Nothing}, {"number", number}})
        Return New G.SendMessageChatAPIResponse With {
            .returnValue = If(problem Is Nothing, "OK", "ERROR: " & problem),
            .chatAPILogResponse = New JObject From {{"sent", problem Is Nothing}, {"phone", Digits(q.cellphone)}, {"number", number}}.ToString(Newtonsoft.Json.Formatting.None)}
    End Function

    ''' <summary>The keys told for keyTypeTag, numbered from 1; code 0 when there are none.</summary>
    Public Function GetBalanceKeys(getBalanceKeysRequest As G.GetBalanceKeysRequest) As G.GetBalanceKeysResult Implements G.ISSService.GetBalanceKeys
        Dim q = getBalanceKeysRequest
        Dim values As New G.RSKeyValues
        If Not String.IsNullOrWhiteSpace(q.token) Then
            SyncLock Keys
                Dim list As List(Of String) = Nothing
                If q.keyTypeTag IsNot Nothing AndAlso Keys.TryGetValue(q.keyTypeTag, list) Then
                    For i = 0 To list.Count - 1
                        values.Add(New G.RSKeyValue With {.keyIndex = i + 1, .keyTag = q.keyTypeTag, .keyValue = list(i), .tag = q.keyTypeTag & "_" & (i + 1)})
                    Next
                End If
            End SyncLock
        End If
        Return New G.GetBalanceKeysResult With {.code = If(values.Count > 0, 1, 0), .keyValues = values,
            .result = If(String.IsNullOrWhiteSpace(q.token), "Token inválido", If(values.Count > 0, "OK", "Nenhuma chave para " & q.keyTypeTag))}
    End Function

    ''' <summary>Records the removal when the CPF is valid (check digits): Code 1, Result "OK".</summary>
    Public Function SetDeleteUser(DeleteUserRequest As G.DeleteUserRequest) As G.DeleteUserResult Implements G.ISSService.SetDeleteUser
        Dim q = DeleteUserRequest
        Dim ok = Not String.IsNullOrWhiteSpace(q.token) AndAlso IsValidCpf(q.cpf)
        Journal.Add("deleteuser", New JObject From {{"token", q.token}, {"cpf", q.cpf}, {"accepted", ok}})
        Return New G.DeleteUserResult With {.Code = If(ok, 1, 0), .Result = If(ok, "OK", If(String.IsNullOrWhiteSpace(q.token), "Token inválido", "CPF inválido"))}
    End Function

    Private Shared Function IsValidCpf(cpf As String) As Boolean
        Dim d = Digits(cpf)
        If d.Length <> 11 OrElse d.Distinct().Count() = 1 Then Return False
        For check = 9 To 10
            Dim sum = 0
            For i = 0 To check - 1
                sum += (AscW(d(i)) - 48) * (check + 1 - i)
            Next
            Dim digit = (sum * 10) Mod 11
            If digit = 10 Then digit = 0
            If digit <> AscW(d(check)) - 48 Then Return False
        Next
        Return True
    End Function

    Public Function Online() As Boolean Implements G.ISSService.Online

        Throw New NotSupportedException()

    End Function
    Public Function OnlineAsync() As Task(Of Boolean) Implements G.ISSService.OnlineAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetIMEI__XML(CodGarnevio As String, LastUpdateDate As Date, Token As String) As G.IMEI_Xml() Implements G.ISSService.GetIMEI__XML
        Throw New NotSupportedException()
    End Function
    Public Function GetIMEI__XMLAsync(CodGarnevio As String, LastUpdateDate As Date, Token As String) As Task(Of G.IMEI_Xml()) Implements G.ISSService.GetIMEI__XMLAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetRemoteAddress() As String Implements G.ISSService.GetRemoteAddress
        Throw New NotSupportedException()
    End Function
    Public Function GetRemoteAddressAsync() As Task(Of String) Implements G.ISSService.GetRemoteAddressAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetSmartWebClients(Data As Date) As G.SmartwebClientList Implements G.ISSService.GetSmartWebClients
        Throw New NotSupportedException()
    End Function
    Public Function GetSmartWebClientsAsync(Data As Date) As Task(Of G.SmartwebClientList) Implements G.ISSService.GetSmartWebClientsAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetClientStatus(clientStatusRequest As G.clientStatusRequest) As G.clientStatusResult Implements G.ISSService.GetClientStatus
        Throw New NotSupportedException()
    End Function
    Public Function GetClientStatusAsync(clientStatusRequest As G.clientStatusRequest) As Task(Of G.clientStatusResult) Implements G.ISSService.GetClientStatusAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetSSBackupInfo(setSSBackupInfoRequestList As G.SetSSBackupInfoRequestList) As G.SetSSBackupInfoResult Implements G.ISSService.SetSSBackupInfo
        Throw New NotSupportedException()
    End Function
    Public Function SetSSBackupInfoAsync(setSSBackupInfoRequestList As G.SetSSBackupInfoRequestList) As Task(Of G.SetSSBackupInfoResult) Implements G.ISSService.SetSSBackupInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetDriverRegistration(DriverRegistrationRequest As G.DriverRegistrationRequest) As G.DriverRegistrationResult Implements G.ISSService.SetDriverRegistration
        Throw New NotSupportedException()
    End Function
    Public Function SetDriverRegistrationAsync(DriverRegistrationRequest As G.DriverRegistrationRequest) As Task(Of G.DriverRegistrationResult) Implements G.ISSService.SetDriverRegistrationAsync
        Throw New NotSupportedException()
    End Function
    Public Function SaveLoginIMEI(saveLoginIMEIRequest As G.SaveLoginIMEIRequest) As G.SaveLoginIMEIResult Implements G.ISSService.SaveLoginIMEI
        Throw New NotSupportedException()
    End Function
    Public Function SaveLoginIMEIAsync(saveLoginIMEIRequest As G.SaveLoginIMEIRequest) As Task(Of G.SaveLoginIMEIResult) Implements G.ISSService.SaveLoginIMEIAsync
        Throw New NotSupportedException()
    End Function
    Public Function ResetPasswordIMEI(resetPasswordIMEIRequest As G.ResetPasswordIMEIRequest) As G.ResetPasswordIMEIResult Implements G.ISSService.ResetPasswordIMEI
        Throw New NotSupportedException()
    End Function
    Public Function ResetPasswordIMEIAsync(resetPasswordIMEIRequest As G.ResetPasswordIMEIRequest) As Task(Of G.ResetPasswordIMEIResult) Implements G.ISSService.ResetPasswordIMEIAsync
        Throw New NotSupportedException()
    End Function
    Public Function ConnectLoginIMEI(connectLoginIMEIRequest As G.ConnectLoginIMEIRequest) As G.ConnectLoginIMEIResult Implements G.ISSService.ConnectLoginIMEI
        Throw New NotSupportedException()
    End Function
    Public Function ConnectLoginIMEIAsync(connectLoginIMEIRequest As G.ConnectLoginIMEIRequest) As Task(Of G.ConnectLoginIMEIResult) Implements G.ISSService.ConnectLoginIMEIAsync
        Throw New NotSupportedException()
    End Function
    Public Function SendMessageChatAPIAsync(sendMessageChatAPIRequest As G.SendMessageChatAPIRequest) As Task(Of G.SendMessageChatAPIResponse) Implements G.ISSService.SendMessageChatAPIAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetDeleteUserAsync(DeleteUserRequest As G.DeleteUserRequest) As Task(Of G.DeleteUserResult) Implements G.ISSService.SetDeleteUserAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetBalanceKeysAsync(getBalanceKeysRequest As G.GetBalanceKeysRequest) As Task(Of G.GetBalanceKeysResult) Implements G.ISSService.GetBalanceKeysAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetIMEIXml(getIMEIXmlRequest As G.GetIMEIXmlRequest) As G.GetIMEIXmlResult Implements G.ISSService.GetIMEIXml
        Throw New NotSupportedException()
    End Function
    Public Function GetIMEIXmlAsync(getIMEIXmlRequest As G.GetIMEIXmlRequest) As Task(Of G.GetIMEIXmlResult) Implements G.ISSService.GetIMEIXmlAsync
        Throw New NotSupportedException()
    End Function
    Public Function SendMessageTwilioAPIAsync(sendMessageTwilioAPIRequest As G.SendMessageTwilioAPIRequest) As Task(Of G.SendMessageTwilioAPIResponse) Implements G.ISSService.SendMessageTwilioAPIAsync
        Throw New NotSupportedException()
    End Function

End Class
