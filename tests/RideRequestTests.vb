''' <summary>
''' Requesting a ride, through the started service: from the app (getTaxiPostTask and its doors getTaxiPost,
''' getTaxiPostApp; getTaxiPostGrupo for coop groups; Programada) and from the web or the bot (SetDispatchWeb,
''' GetInfoDispatchWeb, SetCancelDispatchWeb). Rides go to the dispatch stand-in (127.0.0.1:8701), which keeps them
''' by CorridaID across databases, so the tests read its answers only through the service. Each test makes its own
''' session, coop and rides and removes them.
''' </summary>
Public Class RideRequestTests

    ' ---------------------------------------------------------------- helpers

    Private Shared Sub Drop(userId As Long, ParamArray coops() As String)
        ' Rides are deleted before the coop row whose code they carry, and the Cooperativa_Grupo
        ' row with the same code goes too, so one call clears either a plain coop or a group code.
        ' A code that has no rows in a table simply deletes nothing there.
        For Each coop In coops
            TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", coop)
            TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", coop)
            TestDb.Exec("DELETE FROM Cooperativa_Grupo WHERE CodigoSS = @p0", coop)
        Next
        ' The account goes last, after the rides of every listed coop have been deleted.
        RemoveAccount(userId)
    End Sub

    ''' <summary>
    ''' A coop saved with Active 0 stands for a blocked coop. Its DisableMessage is the text the
    ''' blocked-coop request expects back in "D".
    ''' </summary>
    Private Shared Function NewCoop(Optional active As Integer = 1) As String
        Dim coop = UniqueCode("RQ")
        TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia, Active, DisableMessage) VALUES (@p0, 'Coop Pedido', @p1, 'Coop fora do ar')", coop, active)
        Return coop
    End Function

    ''' <summary>
    ''' A query-string fragment built from the AUTH_WEB and APP_UID_Web settings. The cancel URLs
    ''' reuse it with the key written as "token=".
    ''' </summary>
    Private Shared ReadOnly Property WebKey As String
        Get
            Return "Token=" & Configuration.ConfigurationManager.AppSettings("AUTH_WEB") & "&AppUID=" & Configuration.ConfigurationManager.AppSettings("APP_UID_Web")
        End Get
    End Property

    ''' <summary>
    ''' The JSON is built by concatenation with no escaping. A Nothing appToken falls back to the
    ''' configured AUTH_WEB, so passing "wrong" gives the bad-credential body. The coop becomes
    ''' localCode, so "" gives a body with an empty local code.
    ''' </summary>
    Private Shared Function WebBody(coop As String, Optional appToken As String = Nothing) As String
        Return "{""appToken"":""" & If(appToken, Configuration.ConfigurationManager.AppSettings("AUTH_WEB")) & """,""appUID"":""" &
            Configuration.ConfigurationManager.AppSettings("APP_UID_Web") & """,""address"":""Rua Web"",""addressNumber"":""7""," &
            """addressLatitude"":-22.9,""addressLongitude"":-47.06,""destiny"":""Rodoviária"",""passenger"":""Web"",""cellphone"":""11912345678"",""localCode"":""" & coop & """}"
    End Function

    ''' <summary>
    ''' Lower-case two-digit hex of the UTF-8 bytes, as the web calls take LocalCode. For example,
    ''' "AB" gives "4142", and "é" takes two bytes and gives "c3a9".
    ''' </summary>
    Private Shared Function Hex(value As String) As String
        Return String.Concat(System.Text.Encoding.UTF8.GetBytes(value).Select(Function(b) b.ToString("x2")))
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub RequestTaxi_SavesTheRideAndDispatchesIt()
        Dim userId As Long
        Dim token = NewSession("Ride Request", userId, "11999990000")
        Dim coop = NewCoop()
        Try
            ' The cellphone is sent formatted. The check that follows expects it stored as digits
            ' only, so "(11) 98888-7777" becomes "11988887777".
            Dim r = TaxiPost("sPassenger=Ana", "sAddress=Rua A", "sAddress_Number=10", "sCity=Campinas", "sCellphone=(11) 98888-7777",
                             "sDestiny=Centro", "sPayment=D", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token)
            Assert.Equal(1, CInt(r("C")))
            Dim ride = CInt(r("V"))
            Assert.Equal(coop, CStr(Scalar("SELECT CodigoSS FROM Corrida WHERE CorridaID = @p0 AND UsuarioID = @p1 AND Passageiro = 'Ana'", ride, userId)))
            Assert.Equal("11988887777", CStr(Scalar("SELECT Celular FROM Corrida WHERE CorridaID = @p0", ride)))
            ' A newly saved and dispatched ride is expected in status "A".
            Assert.Equal("A", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", ride)))
            ' the dispatch server's ride number, read back from its answer
            Assert.True(CInt(Scalar("SELECT IFNULL(Numcham, 0) FROM Corrida WHERE CorridaID = @p0", ride)) > 0)
        Finally
            Drop(userId, coop)
        End Try
    End Sub

    <Fact>
    Public Sub WebRide_IsCreatedTrackedAndCancelled()
        Dim coop = UniqueCode("WB")
        Dim created = Json(PostJson("/Service.svc/SetDispatchWebTask", WebBody(coop)))
        Assert.Equal("200", CStr(created("returnCode")))
        ' The description reads "ride-identifier". parts(0) is the ride id and parts(1) is the
        ' identifier that the info and cancel calls must echo.
        Dim parts = CStr(created("description")).Split("-"c)
        Dim ride = parts(0), identifier = parts(1)

        ' The ride is read back with the same credentials, its identifier and the coop code as
        ' hex.
        Dim info = Json(GetText("/Service.svc/GetInfoDispatchWebTask?" & WebKey & "&CorridaId=" & ride & "&Identifier=" & identifier & "&LocalCode=" & Hex(coop)))
        Assert.Equal("200", CStr(info("returnCode")))
        Assert.Equal("Rua Web", CStr(info("corrida")("address")))
        Assert.Equal(coop, CStr(info("corrida")("codigoSS")))

        ' The same cancel URL is sent twice. The first call cancels the ride, and the second must
        ' meet a ride that is already cancelled.
        Dim cancel = "/Service.svc/SetCancelDispatchWebTask?" & WebKey.Replace("Token=", "token=") & "&corridaID=" & ride &
            "&isError=false&motivoCancelamentoId=0&lang=pt-br&telephone=11912345678&identifier=" & identifier & "&localCode=" & Hex(coop)
        Assert.Equal("200", CStr(Json(GetText(cancel))("returnCode")))
        ' a ride already cancelled is refused with the dispatch server's text
        Assert.Equal("401", CStr(Json(GetText(cancel))("returnCode")))
    End Sub

    ' ---------------------------------------------------------------- rules and error paths

    <Fact>
    Public Sub RequestTaxi_RefusesBeforeSaving_BadTokenNoPositionBlockedCoop()
        Dim userId As Long
        Dim token = NewSession("Ride Request", userId, "11999990000")
        Dim coop = NewCoop()
        Dim blocked = NewCoop(0)
        Try
            ' The "nope" prefix turns a live session token into an unknown one.
            Dim r = TaxiPost("sPassenger=Ana", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=nope" & token)
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Falha na validação do Token", CStr(r("V")))

            ' A latitude of 0 counts as no position and is answered with code 20 rather than -1.
            r = TaxiPost("sPassenger=Ana", "sLat=0", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token)
            Assert.Equal(20, CInt(r("C")))

            ' The blocked coop answers -1 with its own DisableMessage in "D".
            r = TaxiPost("sPassenger=Ana", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & blocked, "sToken=" & token)
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Coop fora do ar", CStr(r("D")))

            ' None of the three refusals may have saved a ride for the account.
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM Corrida WHERE UsuarioID = @p0", userId)))
        Finally
            Drop(userId, coop, blocked)
        End Try
    End Sub

    <Fact>
    Public Sub RequestTaxi_OpenRideRefusesOrIsReplacedAndFailedDispatchCancels()
        Dim userId As Long
        Dim token = NewSession("Ride Request", userId, "11999990000")
        Dim coop = NewCoop()
        Try
            ' This ride stays open, so it is what the following requests run into.
            Dim first = CInt(TaxiPost("sPassenger=Ana", "sCellphone=11988887777", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token)("V"))

            ' sForceRequest 0: the open ride refuses the new one
            Dim r = TaxiPost("sPassenger=Ana", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token)
            ' Without sForceRequest, an open ride makes a new request fail with -8.
            Assert.Equal(-8, CInt(r("C")))

            ' sForceRequest 1 with a promo code that is not valid: refused, and the open ride stays open
            r = TaxiPost("sPassenger=Ana", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token, "sForceRequest=1", "sPromoCode=NOPE")
            Assert.Equal("Código promocional inválido.", CStr(r("D")))
            Assert.NotEqual("C", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", first)))

            ' sForceRequest 1: the open ride is cancelled and the new one dispatched
            r = TaxiPost("sPassenger=Ana", "sCellphone=11988887777", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token, "sForceRequest=1")
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("C", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", first)))

            ' Each ride has its own code (the second group of its identifier): the other ride's code cancels nothing.
            Dim code = Function(ride As Integer) ScalarText("SELECT CorridaIDentifier FROM Corrida WHERE CorridaID = @p0", ride).Split("-"c)(1)
            Assert.NotEqual(code(first), code(CInt(r("V"))))
            ' The new ride is cancelled with the first ride's code, so the id and the code do not
            ' match and the cancel is refused.
            Dim refused = Json(GetText("/Service.svc/setCancelCorridaTask?sCorridaID=" & CInt(r("V")) & "&sToken=" & token &
                                       "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone=11988887777&sIdentifier=" & code(first)))
            Assert.Equal("Unable to cancel. Unidentified race!", CStr(refused("D1")))

            ' the dispatch server refuses a position it cannot use: the saved ride is cancelled
            r = TaxiPost("sPassenger=Ana", "sLat=-222.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token, "sForceRequest=2")
            Assert.Equal(-5, CInt(r("C")))
            Assert.Contains("Coordenadas de partida inválidas", CStr(r("D")))
            ' The refused ride is found by its stored latitude text and the account, not by the
            ' answer's "V".
            Assert.Equal("C", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE Latitude = '-222.9' AND UsuarioID = @p0", userId)))
        Finally
            Drop(userId, coop)
        End Try
    End Sub

    <Fact>
    Public Sub RequestTaxi_GroupCoopGoesToThePoolWithItsCompany()
        Dim userId As Long
        Dim token = NewSession("Ride Request", userId, "11999990000")
        Dim group = UniqueCode("GR")
        ' The group code exists only in Cooperativa_Grupo and has no Cooperativa row. The request
        ' takes the group path from that.
        TestDb.Exec("INSERT INTO Cooperativa_Grupo (CodigoSS) VALUES (@p0)", group)
        ' The value Exec returns is used as the new EmpresaID. The Finally deletes it, since Drop
        ' knows nothing of companies.
        Dim company = TestDb.Exec("INSERT INTO Empresa (Nome) VALUES ('Empresa Pedido')")
        Try
            Dim r = TaxiPost("sPassenger=Bia", "sLat=-22.95", "sLng=-47.01", "sCodCoopSS=" & group, "sToken=" & token, "sCompanyID=" & company)
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("Solicitação enviada com sucesso", CStr(r("D")))
            Dim ride = CInt(r("V"))
            ' A group ride is kept with Origem 4 and no dispatch-server number (Numcham 0). That
            ' shows it went to the pool rather than to a coop's dispatch.
            Assert.Equal(group, CStr(Scalar("SELECT CodigoSS FROM Corrida WHERE CorridaID = @p0 AND Origem = 4 AND IFNULL(Numcham, 0) = 0", ride)))
            Assert.Equal(CInt(company), CInt(Scalar("SELECT EmpresaID FROM Corrida WHERE CorridaID = @p0", ride)))
            ' A company id that is not a number fails the request, and says so.
            r = TaxiPost("sPassenger=Bia", "sLat=-22.95", "sLng=-47.01", "sCodCoopSS=" & group, "sToken=" & token, "sCompanyID=X" & company, "sForceRequest=1")
            Assert.Equal({"-2", "Erro na inclusão do despacho"}, {CStr(r("C")), CStr(r("V"))})
        Finally
            TestDb.Exec("DELETE FROM Empresa WHERE EmpresaID = @p0", company)
            Drop(userId, group)
        End Try
    End Sub

    <Fact>
    Public Sub ScheduledRide_IsKeptWithItsForecast()
        ' Programada answers "true" for a filled forecast and request time, and "false" when both
        ' are empty.
        Assert.Equal("true", GetText("/Service.svc/Programada?sDatePrev=2099-01-20%2010:00:00&sQTRsolic=2026-12-15%2010:00:00"))
        Assert.Equal("false", GetText("/Service.svc/Programada?sDatePrev=&sQTRsolic="))

        Dim userId As Long
        Dim token = NewSession("Ride Request", userId, "11999990000")
        Dim coop = NewCoop()
        Try
            Dim r = TaxiPost("sPassenger=Caio", "sLat=-22.9", "sLng=-47.06", "sCodCoopSS=" & coop, "sToken=" & token, "sLang=pt-br",
                             "sDatePrev=2099-01-20 10:30:00", "sQTRsolic=2026-12-15 10:00:00")
            Assert.Equal(1, CInt(r("C")))
            ' DataPrev is compared as formatted text, so the stored forecast must match the sent
            ' one to the second.
            Assert.Equal("2099-01-20 10:30:00", CDate(Scalar("SELECT DataPrev FROM Corrida WHERE CorridaID = @p0", CInt(r("V")))).ToString("yyyy-MM-dd HH:mm:ss"))
        Finally
            Drop(userId, coop)
        End Try
    End Sub

    <Fact>
    Public Sub WebRide_RefusesBadCredentialsAndUnknownRides()
        Dim coop = UniqueCode("WB")
        ' A wrong app token and an empty local code are both refused with 403.
        Assert.Equal("403", CStr(Json(PostJson("/Service.svc/SetDispatchWebTask", WebBody(coop, "wrong")))("returnCode")))
        Assert.Equal("403", CStr(Json(PostJson("/Service.svc/SetDispatchWebTask", WebBody("")))("returnCode")))

        Dim parts = CStr(Json(PostJson("/Service.svc/SetDispatchWebTask", WebBody(coop)))("description")).Split("-"c)
        ' A real ride id with an identifier that is not its own is answered 400.
        Dim info = Json(GetText("/Service.svc/GetInfoDispatchWebTask?" & WebKey & "&CorridaId=" & parts(0) & "&Identifier=0000&LocalCode=" & Hex(coop)))
        Assert.Equal("400", CStr(info("returnCode")))

        Dim cancel = "/Service.svc/SetCancelDispatchWebTask?" & WebKey.Replace("Token=", "token=") & "&corridaID=" & parts(0) &
            "&isError=false&motivoCancelamentoId=0&lang=pt-br&identifier=" & parts(1) & "&localCode=" & Hex(coop)
        ' An empty telephone is refused with 400 even though the identifier is right.
        Assert.Equal("400", CStr(Json(GetText(cancel & "&telephone="))("returnCode")))
        ' With a telephone but the wrong identifier, the cancel is refused with 401.
        Assert.Equal("401", CStr(Json(GetText(cancel.Replace("&identifier=" & parts(1), "&identifier=0000") & "&telephone=11912345678"))("returnCode")))
    End Sub
End Class
