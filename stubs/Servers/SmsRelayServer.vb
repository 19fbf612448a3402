' Stand-in for the SMS relay (SOAP contract svcssGarnevio.IGarnevio, the "SSWCFGarnevio_Address" setting), which
' sends text messages to phones. It sends nothing: it records each message in the journal "sms"
' (RUNDIR/sms.jsonl, GET /_test/journal/sms) and answers as the relay does: v = "OK" when the message was taken.
' Only SendSMS is served; the other operations answer NotSupportedException.

Imports G = IxdeNex.Business.svcssGarnevio

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, AddressFilterMode:=AddressFilterMode.Any)>
Public Class SmsRelayServer
    Implements G.IGarnevio

    Private Shared Sent As Integer

    ''' <summary>
    ''' Takes the message when the key, a phone of 10 to 13 digits and a text are given: c = 1, v = "OK",
    ''' d = the message number. Otherwise c = 0, v = "ERROR" and d says why.
    ''' </summary>
    Public Function SendSMS(Token As String, ProviderCode As Integer, CellPhone As String, Message As String, CodeSMS As String, DateTime As String) As G.JSONString Implements G.IGarnevio.SendSMS
        Dim phone = Digits(CellPhone)
        Dim problem As String = Nothing
        If String.IsNullOrWhiteSpace(Token) Then
            problem = "Token inválido"
        ElseIf phone.Length < 10 OrElse phone.Length > 13 Then
            problem = "Celular inválido"
        ElseIf String.IsNullOrWhiteSpace(Message) Then
            problem = "Mensagem vazia"
        End If
        Dim number = If(problem Is Nothing, Interlocked.Increment(Sent), 0)
        Journal.Add("sms", New JObject From {
            {"token", Token}, {"providerCode", ProviderCode}, {"cellPhone", CellPhone}, {"message", Message}, {"codeSMS", CodeSMS},
            {"dateTime", DateTime}, {"accepted", problem Is Nothing}, {"number", number}})
        If problem IsNot Nothing Then Return New G.JSONString With {.c = 0, .d = problem, .v = "ERROR"}
        Return New G.JSONString With {.c = 1, .d = number.ToString(CultureInfo.InvariantCulture), .v = "OK"}
    End Function

    Public Function Online() As Boolean Implements G.IGarnevio.Online

        Throw New NotSupportedException()

    End Function
    Public Function OnlineAsync() As Task(Of Boolean) Implements G.IGarnevio.OnlineAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetFuso(Data As Date, Estado As String) As Integer Implements G.IGarnevio.GetFuso
        Throw New NotSupportedException()
    End Function
    Public Function GetFusoAsync(Data As Date, Estado As String) As Task(Of Integer) Implements G.IGarnevio.GetFusoAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetServiceInfo(Name As String, CodGarnevio As String, Token As String) As G.ServiceInfo Implements G.IGarnevio.GetServiceInfo
        Throw New NotSupportedException()
    End Function
    Public Function GetServiceInfoAsync(Name As String, CodGarnevio As String, Token As String) As Task(Of G.ServiceInfo) Implements G.IGarnevio.GetServiceInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetServicesInfo(Names As String(), CodGarnevio As String, Token As String) As G.ServiceInfo() Implements G.IGarnevio.GetServicesInfo
        Throw New NotSupportedException()
    End Function
    Public Function GetServicesInfoAsync(Names As String(), CodGarnevio As String, Token As String) As Task(Of G.ServiceInfo()) Implements G.IGarnevio.GetServicesInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function AddUpdateServiceInfo(UniqueNameID As String, Name As String, CodGarnevio As String, LocalAddress As String, RemoteAddress As String, Username As String, Password As String, ExtraData As String, Type As Integer, Token As String) As Boolean Implements G.IGarnevio.AddUpdateServiceInfo
        Throw New NotSupportedException()
    End Function
    Public Function AddUpdateServiceInfoAsync(UniqueNameID As String, Name As String, CodGarnevio As String, LocalAddress As String, RemoteAddress As String, Username As String, Password As String, ExtraData As String, Type As Integer, Token As String) As Task(Of Boolean) Implements G.IGarnevio.AddUpdateServiceInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function SendSMSAsync(Token As String, ProviderCode As Integer, CellPhone As String, Message As String, CodeSMS As String, DateTime As String) As Task(Of G.JSONString) Implements G.IGarnevio.SendSMSAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetSSAddress(Token As String, CodGarnevio As String) As G.JSONClienteSS Implements G.IGarnevio.GetSSAddress
        Throw New NotSupportedException()
    End Function
    Public Function GetSSAddressAsync(Token As String, CodGarnevio As String) As Task(Of G.JSONClienteSS) Implements G.IGarnevio.GetSSAddressAsync
        Throw New NotSupportedException()
    End Function

End Class
