''' <summary>
''' The jobs of following a ride (R3-R7, R12) through the started service: ride status and details, ride history,
''' passenger on board, keeping a request alive, ride chat, and the cars near a point / in the coop pool. Each test
''' makes its own coop, account, session, driver and rides with unique codes and removes them in Finally; driver
''' positions are told to the dispatch stand-in (POST /_test/dispatch/driver).
''' </summary>
Public Class RideFollowTests

    ' ---------------------------------------------------------------- helpers

    ''' <summary>A coop, an account of it with an open session, and a driver (car 123, plate ABC1D23) the dispatch
    ''' stand-in sees at lat/lng.</summary>
    Private Class Scene
        Public Coop As String = UniqueCode("F")
        Public Token As String
        Public UserId As Long
        Public DriverId As Integer = New Random(Guid.NewGuid.GetHashCode).Next(10000000, 99999999)
        Public Rides As New List(Of Integer)

        Public Sub New(Optional lat As Double = -23.551, Optional lng As Double = -46.632)
            TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia, Telefone1) VALUES (@p0, 'Coop Follow', '1133334444')", Coop)
            Token = NewSession("Ana Teste", UserId, coop:=Coop)
            TestDb.Exec("INSERT INTO Motorista (MotoristaID, CodigoSS, Titulo, Nome, Telefone) VALUES (@p0, @p1, '123', 'Joao Motorista', '11888887777')", DriverId, Coop)
            TestDb.Exec("INSERT INTO Motorista_Veiculo (MotoristaID, Placa, Marca, Modelo) VALUES (@p0, 'ABC1D23', 'Fiat', 'Siena')", DriverId)
            TellStandIn("/_test/dispatch/driver", "{""DriverID"":""" & DriverId & """,""CodGarnevio"":""" & Coop & """,""Titulo"":""123"",""Plate"":""ABC1D23"",""Lat"":" &
                     lat.ToString(Globalization.CultureInfo.InvariantCulture) & ",""Lng"":" & lng.ToString(Globalization.CultureInfo.InvariantCulture) & "}")
        End Sub

        ''' <summary>A ride the account asks for through the service, from the app of system (SistemaOP: 1 Android,
        ''' 2 iOS) as its login records it; the dispatch stand-in gives it the scene's car.</summary>
        Public Function Requested(system As Integer) As Integer
            TestDb.Exec("UPDATE `User` SET SistemaOP = @p0 WHERE UserID = @p1", system, UserId)
            Dim id = CInt(TaxiPost("sPassenger=Ana Teste", "sAddress=Rua A", "sLat=-23.55", "sLng=-46.63", "sCodCoopSS=" & Coop, "sToken=" & Token, "sForceRequest=1")("V"))
            Rides.Add(id)
            Return id
        End Function

        ''' <summary>A ride of the account; with a driver, car 123 of this scene is on it.</summary>
        Public Function Ride(status As String, Optional withDriver As Boolean = False, Optional minutesAgo As Integer = 0) As Integer
            ' A random id: the dispatch stand-in outlives the database and keeps the rides it was given by id.
            Dim id = New Random(Guid.NewGuid.GetHashCode).Next(1000000000, 1900000000)
            TestDb.Exec("INSERT INTO Corrida (CorridaID, UsuarioID, CodigoSS, Passageiro, Endereco, FlgStatus, Origem, MotoristaID, Titulo, NomeMotorista, Placa, Valor, DataSolic) " &
                        "VALUES (@p8, @p0, @p1, 'Ana Teste', 'Rua A', @p2, 2, @p3, @p4, @p5, @p6, 25.5, NOW() - INTERVAL @p7 MINUTE)",
                        UserId, Coop, status, If(withDriver, DriverId, 0), If(withDriver, "123", Nothing),
                        If(withDriver, "Joao Motorista", Nothing), If(withDriver, "ABC1D23", Nothing), minutesAgo, id)
            Rides.Add(id)
            Return id
        End Function

        Public Sub Drop()
            For Each id In Rides
                TestDb.Exec("DELETE FROM Corrida_Mensagem WHERE CorridaID = @p0", id)
            Next
            TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", Coop)
            TestDb.Exec("DELETE FROM Motorista_Veiculo WHERE MotoristaID = @p0", DriverId)
            TestDb.Exec("DELETE FROM Motorista WHERE MotoristaID = @p0", DriverId)
            RemoveAccount(UserId)
            TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", Coop)
        End Sub
    End Class

    ''' <summary>Hands a ride to the dispatch stand-in as the ride request does (the nearest free car of the coop
    ''' takes it).</summary>
    Private Shared Sub DispatchToCoop(ride As Integer, coop As String)
        Dim client = New IxdeNex.Business.RSEndpoint(Of IxdeNex.Business.syroLor.Service.ServiceClient)("http://127.0.0.1:8701/Service.svc", 10).service
        Dim answer = client.DispatchSyroLor(New IxdeNex.Business.syroLor.Service.DispatchSyroLorRequest With {
            .Req_ID = CStr(ride), .Req_CodGarnevio = coop, .Req_Lat = "-23.55", .Req_Lng = "-46.63"})
        Assert.Equal("OK", answer.Solution.Details)
    End Sub

    ''' <summary>A number the dispatch server wrote, with a decimal point or comma.</summary>
    Private Shared Function Number(text As String) As Double
        Return Double.Parse(text.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function InfoDispatch(ride As Integer, token As String, Optional mensagemId As String = "") As Newtonsoft.Json.Linq.JToken
        Return Json(GetText("/Service.svc/getInfoDispatch?sCorridaID=" & ride & "&sToken=" & token & "&sVersionAndroid=&sVersionIOS=&sMensagemId=" & mensagemId))
    End Function

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub R3_RideStatus_ReadsTheRideAndWhereItsCarIs()
        Dim s As New Scene
        Try
            ' A ride asked for from the iOS app: the dispatch gives it car 123, which the first read learns; the driver
            ' and plate come with the car, its position from the dispatch server.
            Dim ride = s.Requested(2)
            InfoDispatch(ride, s.Token)
            Dim info = InfoDispatch(ride, s.Token)
            Assert.Equal(1, CInt(info("errorNumber")))
            Assert.Equal("T", CStr(info("flgStatus")))
            Assert.Equal({"123", "ABC1D23", "Joao Motorista", "Coop Follow"}, {CStr(info("titulo")), CStr(info("placa")), CStr(info("driversName")), CStr(info("coopName"))})
            Assert.Equal(-23.551, Number(CStr(info("latVtr"))), 6)
            ' The chat of the ride lists its messages; on board it stays on board.
            Assert.Equal("Oi", CStr(Json(GetText("/Service.svc/setDispatchMessageTask?sCorridaID=" & ride & "&sMessage=Oi&sToken=" & s.Token & "&sMensagemId=0"))("M").Single()("_m")))
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setDispatchTripulado?sCorridaID=" & ride & "&sToken=" & s.Token))("C")))
            InfoDispatch(ride, s.Token)
            Assert.Equal("P", CStr(InfoDispatch(ride, s.Token)("flgStatus")))

            ' A request still waiting for a car, and the last ride of the account (getInfoLastDispatch).
            Dim waiting = s.Ride("N")
            Dim last = Json(GetText("/Service.svc/getInfoLastDispatch?sToken=" & s.Token & "&sVersionAndroid=&sVersionIOS=&sCodCoopSS=" & s.Coop & "&sMensagemId="))
            Assert.Equal(waiting, CInt(last("corridaId")))
            Assert.Equal("Aguardando previsão...", CStr(last("time")))

            ' By id and origin OS number, with the key (getCorridaIdInfo).
            Dim byId = Json(GetText("/Service.svc/getCorridaIdInfo?sAuthentication=" & Uri.EscapeDataString("<CORRIDA_INFO_AUTH_KEY>") & "&sCorridaID=" & ride & "&sOriginOS=0"))
            Assert.Equal(1, CInt(byId("C")))
            Assert.Equal(s.Coop, CStr(byId("V")("coopSS")))
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/getCorridaIdInfoTask?sCorridaID=" & ride & "&sOriginOS=99"))("C")))
            Assert.Equal(Newtonsoft.Json.Linq.JTokenType.Null, Json(GetText("/Service.svc/getCorridaIdInfo?sAuthentication=wrong&sCorridaID=" & ride & "&sOriginOS=0")).Type)

            ' An unknown session, an unknown ride.
            Assert.Equal(-1, CInt(InfoDispatch(ride, "no-such-token")("errorNumber")))
            Assert.Equal(-2, CInt(InfoDispatch(Integer.MaxValue, s.Token)("errorNumber")))

            ' A ride asked for from the Android app keeps that origin.
            Assert.Equal(2, CInt(InfoDispatch(s.Requested(1), s.Token)("origin")))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R3_RideStatus_TakesTheCoopsStatusAndPrice()
        Dim s As New Scene
        Try
            ' The coop's car takes the ride: its callback names the car, where it is and the status "TA".
            Dim ride = s.Ride("T", withDriver:=True)
            DispatchToCoop(ride, s.Coop)
            Dim callback = Json(GetText("/Service.svc/GetCallback?CodGarnevio=" & s.Coop & "&CorridaID=" & ride & "&Origin=2")).ToString.Split("+"c)
            Assert.Equal({"123", "TA"}, {callback(0), callback(3)})
            Assert.Equal(-46.632, Number(callback(2)), 6)
            Assert.Equal("", CStr(Json(GetText("/Service.svc/GetCallback?CodGarnevio=" & UniqueCode("Z") & "&CorridaID=" & ride & "&Origin=2"))))

            ' The coop's price written its own way ("1234,50") is the ride's stored price.
            TestDb.Exec("UPDATE Corrida SET Valor = 1234.5 WHERE CorridaID = @p0", ride)
            TellStandIn("/_test/dispatch/ride", "{""CorridaID"":" & ride & ",""Status"":""TA"",""Price"":1234.5}")
            Assert.Equal("1.234,50", CStr(InfoDispatch(ride, s.Token)("price")))

            ' The coop ends the ride at 31.40: reading the ride finishes it at that price.
            TellStandIn("/_test/dispatch/ride", "{""CorridaID"":" & ride & ",""Status"":""Z"",""Price"":31.4}")
            InfoDispatch(ride, s.Token)
            Dim info = InfoDispatch(ride, s.Token)
            Assert.Equal("Z", CStr(info("flgStatus")))
            Assert.Equal("Corrida finalizada", CStr(info("time")))
            Assert.Equal(31.4D, CDec(Scalar("SELECT Valor FROM Corrida WHERE CorridaID = @p0", ride)))

            ' The coop cancels another ride: reading it cancels it.
            Dim other = s.Ride("T", withDriver:=True)
            DispatchToCoop(other, s.Coop)
            TellStandIn("/_test/dispatch/ride", "{""CorridaID"":" & other & ",""Status"":""C""}")
            InfoDispatch(other, s.Token)
            Assert.Equal("C", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", other)))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R4_RideHistory_ListsTheRidesAndDropsARemovedOne()
        Dim s As New Scene
        Try
            Dim older = s.Ride("Z", minutesAgo:=60)
            Dim newer = s.Ride("T", withDriver:=True)
            Dim list = Json(GetText("/Service.svc/getLastCorridaTask?sToken=" & s.Token & "&sLastUpdateDate=&sCodCoopSS=" & s.Coop))
            Assert.Equal({newer, older}, list.Select(Function(r) CInt(r("corridaId"))).ToArray())

            Dim lastOs = Json(GetText("/Service.svc/getLastOSTask?sToken=" & s.Token & "&sCodCoopSS=" & s.Coop))
            Assert.Equal(newer, CInt(lastOs("V")))

            ' Once removed from the list, the last ride is the one before it.
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setRemoveDispatchTask?sCorrida=" & newer))("C")))
            Assert.Equal(older, CInt(Json(GetText("/Service.svc/getLastOSTask?sToken=" & s.Token & "&sCodCoopSS=" & s.Coop))("V")))

            ' Another coop has no ride of this account; a ride id that is not a number is refused.
            Assert.Equal(0, CInt(Json(GetText("/Service.svc/getLastOSTask?sToken=" & s.Token & "&sCodCoopSS=ZZ"))("V")))
            Dim none = Json(GetText("/Service.svc/getInfoLastDispatchTask?sToken=" & s.Token & "&sVersionAndroid=&sVersionIOS=&sCodCoopSS=ZZ&sMensagemId="))
            Assert.Equal(2, CInt(none("errorNumber")))
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/setRemoveDispatchTask?sCorrida=abc"))("C")))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R5_PassengerOnBoard_PutsTheRideInProgress()
        Dim s As New Scene
        Try
            Dim ride = s.Ride("T", withDriver:=True)
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setDispatchTripulado?sCorridaID=" & ride & "&sToken=" & s.Token))("C")))
            Dim info = InfoDispatch(ride, s.Token)
            Assert.Equal("P", CStr(info("flgStatus")))
            Assert.Equal("Corrida em andamento", CStr(info("time")))

            ' A finished ride, an unknown session.
            Dim finished = s.Ride("Z", withDriver:=True)
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/setTripuladoTask?sCorridaID=" & finished & "&sToken=" & s.Token))("C")))
            Assert.Equal("Z", CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", finished)))
            Dim refused = Json(GetText("/Service.svc/setTripuladoTask?sCorridaID=" & ride & "&sToken=no-such-token"))
            Assert.Equal("Token validation failed", CStr(refused("D1")))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R6_KeepAlive_RenewsAWaitingRequest()
        Dim s As New Scene
        Try
            Dim waiting = s.Ride("N")
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setDispatchStatusRenew?sCorridaID=" & waiting & "&sToken=" & s.Token))("C")))
            Assert.IsType(Of DateTime)(Scalar("SELECT DataRenovacao FROM Corrida WHERE CorridaID = @p0", waiting))

            ' A ride that is no longer waiting answers success and is left as it is.
            Dim taken = s.Ride("T", withDriver:=True)
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setDispatchStatusRenewTask?sCorridaID=" & taken & "&sToken=" & s.Token))("C")))
            Assert.IsType(Of DBNull)(Scalar("SELECT DataRenovacao FROM Corrida WHERE CorridaID = @p0", taken))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R7_Chat_SavesTheMessageAndAnswersTheNewOnes()
        Dim s As New Scene
        Try
            Dim ride = s.Ride("T", withDriver:=True)
            Dim first = Json(GetText("/Service.svc/setDispatchMessage?sCorridaID=" & ride & "&sMessage=" & Uri.EscapeDataString("Estou no portão") & "&sToken=" & s.Token & "&sMensagemId=0"))
            Assert.Equal(1, CInt(first("C")))
            Dim firstId = CInt(first("M").Single()("_mi"))
            Assert.Equal("Estou no portão", CStr(first("M").Single()("_m")))

            ' Only the messages after the last one the app has come back.
            Dim second = Json(GetText("/Service.svc/setDispatchMessageTask?sCorridaID=" & ride & "&sMessage=Chegou&sToken=" & s.Token & "&sMensagemId=" & firstId))
            Assert.Equal("Chegou", CStr(second("M").Single()("_m")))
            Assert.Equal(2, InfoDispatch(ride, s.Token, "0")("corridaMensagemList").Count())

            ' An unknown ride, an unknown session.
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/setDispatchMessage?sCorridaID=" & Integer.MaxValue & "&sMessage=oi&sToken=" & s.Token & "&sMensagemId="))("C")))
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/setDispatchMessageTask?sCorridaID=" & ride & "&sMessage=oi&sToken=no-such-token&sMensagemId="))("C")))
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM Corrida_Mensagem WHERE CorridaID = @p0", ride)))
        Finally
            s.Drop()
        End Try
    End Sub

    <Fact>
    Public Sub R12_CarsNearAPoint_AndThePoolCar()
        Dim s As New Scene(-23.5611, -46.6559)
        Try
            Dim cars = Json(GetText("/Service.svc/getVtrsPerimeter?sLat=-23.5610&sLng=-46.6560&sCodCoopSS=" & s.Coop & "&sCarType=0&sMaxCars=5"))
            Dim car = cars.Single()
            Assert.Equal(s.Coop & "123", CStr(car("CodTit")))
            Assert.Equal(-23.5611, Number(CStr(car("Lat"))), 6)

            ' The pool car by its number, and the car of a ride.
            Dim pool = Json(GetText("/Service.svc/getInfoDispatchPoolTask?sVTR=123&sCodCoopSS=" & s.Coop))
            Assert.Equal(s.DriverId, CInt(pool("_MotoristaID")))
            Assert.Equal("Siena", CStr(pool("_Modelo")))
            Assert.Equal(-46.6559, CDbl(pool("_Longitude")), 6)
            Dim ride = s.Ride("T", withDriver:=True)
            Assert.Equal("ABC1D23", CStr(Json(GetText("/Service.svc/getInfoVtrPoolTask?sTicketPool=" & ride))("_Placa")))

            ' A coop with no car here.
            Assert.Empty(Json(GetText("/Service.svc/getVtrsPerimeter?sLat=-23.5610&sLng=-46.6560&sCodCoopSS=" & UniqueCode("Z") & "&sCarType=0&sMaxCars=5")))
        Finally
            s.Drop()
        End Try
    End Sub

End Class
