' Stand-ins for the outside servers the code calls, in one console program run under Mono on 127.0.0.1.
' Usage: mono StandInServers.exe RUNDIR [DISPATCH_KEY]
'   RUNDIR        folder for what the stand-ins record: RUNDIR/mail/*.eml (SMTP) and RUNDIR/<kind>.jsonl (journal)
'   DISPATCH_KEY  the shared secret of the dispatch-server keys (the LandavioSVC_Key setting); without it the
'                 dispatch stand-in does not check the Token/TokenSalt pairs
' Fixed ports, one per stand-in (also listed in stubs/start.sh):
'   8701  dispatch server, SOAP syroLor.Service.IService            http://127.0.0.1:8701/Service.svc
'   8702  SMS relay, SOAP svcssGarnevio.IGarnevio                    http://127.0.0.1:8702/Garnevio.svc
'   8703  messaging/keys service, SOAP garnevioSVC.ISSService        http://127.0.0.1:8703/SSService.svc
'   8704  geocoding, SOAP svcGeocoding.ISSGeocoding                  http://127.0.0.1:8704/SSGeocoding.svc
'   8705  card payments (TuCompra), SOAP svcTuCompra.MovilWSImplService  http://127.0.0.1:8705/wmv/MovilWSImplServiceService
'   8706  HTTP APIs (HttpApis.vb): /fcm/send, /maps/api/distancematrix/xml, /here/routing/7.2/calculateroute.json,
'         /stone/... (card gateway) and the test switches /_test/...
'   2525  SMTP (SmtpServer.vb)
'   10000 blob storage: azurite, started by stubs/start.sh, not by this program

Module Program

    Public Const DispatchPort As Integer = 8701
    Public Const SmsRelayPort As Integer = 8702
    Public Const SSServicePort As Integer = 8703
    Public Const GeocodingPort As Integer = 8704
    Public Const TuCompraPort As Integer = 8705
    Public Const HttpApisPort As Integer = 8706
    Public Const SmtpPort As Integer = 2525

    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: StandInServers.exe RUNDIR [DISPATCH_KEY]")
            Return 2
        End If
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        CultureInfo.DefaultThreadCurrentCulture = CultureInfo.InvariantCulture

        Journal.RunDir = Path.GetFullPath(args(0))
        Directory.CreateDirectory(Journal.RunDir)
        DispatchServer.ServiceKey = If(args.Length > 1, args(1), "")

        Dim hosts As New List(Of ServiceHost) From {
            OpenSoapHost(New DispatchServer(), GetType(IxdeNex.Business.syroLor.Service.IService), DispatchPort, "Service.svc"),
            OpenSoapHost(New SmsRelayServer(), GetType(IxdeNex.Business.svcssGarnevio.IGarnevio), SmsRelayPort, "Garnevio.svc"),
            OpenSoapHost(New SSServiceServer(), GetType(IxdeNex.Business.garnevioSVC.ISSService), SSServicePort, "SSService.svc"),
            OpenSoapHost(New GeocodingServer(), GetType(IxdeNex.Business.svcGeocoding.ISSGeocoding), GeocodingPort, "SSGeocoding.svc"),
            OpenSoapHost(New TuCompraServer(), GetType(IxdeNex.Business.svcTuCompra.MovilWSImplService), TuCompraPort, "wmv/MovilWSImplServiceService")
        }

        Dim http As New HttpApis(HttpApisPort)
        http.Start()
        Dim smtp As New SmtpServer(SmtpPort, Path.Combine(Journal.RunDir, "mail"))
        smtp.Start()

        Console.WriteLine("stand-ins listening on 127.0.0.1: " & String.Join(", ", New Integer() {DispatchPort, SmsRelayPort, SSServicePort, GeocodingPort, TuCompraPort, HttpApisPort, SmtpPort}.Select(Function(p) p.ToString())))
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    ''' <summary>
    ''' SOAP 1.1 over plain HTTP (BasicHttpBinding) at http://127.0.0.1:port/path, one shared instance serving
    ''' concurrent calls; any address under the port is accepted (the clients may add "?wsdl").
    ''' </summary>
    Private Function OpenSoapHost(instance As Object, contract As Type, port As Integer, path As String) As ServiceHost
        Dim host As New ServiceHost(instance, New Uri("http://127.0.0.1:" & port & "/"))
        Dim binding As New BasicHttpBinding With {.MaxReceivedMessageSize = Integer.MaxValue, .HostNameComparisonMode = HostNameComparisonMode.Exact}
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        host.AddServiceEndpoint(contract, binding, path)
        host.Description.Behaviors.Find(Of ServiceBehaviorAttribute)().IncludeExceptionDetailInFaults = True
        Dim debug = host.Description.Behaviors.Find(Of Description.ServiceDebugBehavior)()
        If debug IsNot Nothing Then debug.HttpHelpPageEnabled = False
        host.Open()
        Return host
    End Function

End Module
