''' <summary>
''' Ending and reviewing rides, through the started service: finish (setFinallyDispatch), cancel (setCancelDispatch,
''' setCancelCorridaTask), rate (SetAvaliacao), the coop pendencies (getPendencia, getListPendencia, getDispatchPend)
''' and the coop pool reports (selectInfoSyrolor). Each test makes its own session and rides and removes them.
''' </summary>
Public Class RideEndTests

    ' ---------------------------------------------------------------- helpers

    ''' <summary>A ride of coop with status; returns its CorridaID.</summary>
    Private Shared Function NewRide(coop As String, status As String, Optional identifier As String = Nothing, Optional cellphone As String = Nothing) As Integer
        ' TestDb.Exec's result is used as the new CorridaID. A missing identifier becomes a fresh
        ' GUID, and a missing cellphone is stored as a null parameter.
        Return CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, Passageiro, Celular, CorridaIDentifier, FlgStatus) VALUES (@p0, 'Passageiro', @p1, @p2, @p3)",
                                coop, cellphone, If(identifier, Guid.NewGuid().ToString()), status))
    End Function

    Private Shared Sub DropRides(coop As String)
        ' Ratings are found through their ride's CodigoSS, so they must be deleted while the
        ' Corrida rows still exist.
        TestDb.Exec("DELETE a FROM Corrida_Avaliacao a JOIN Corrida c ON c.CorridaID = a.CorridaID WHERE c.CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", coop)
    End Sub

    Private Shared Function Status(corridaId As Integer) As String
        ' FlgStatus values seen in these tests are T, A, Z and C; after each call, the tests read
        ' the stored one directly.
        Return CStr(Scalar("SELECT FlgStatus FROM Corrida WHERE CorridaID = @p0", corridaId))
    End Function

    ''' <summary>The rows of the pool report (table PoolCoops of the DataSet the service writes as XML in a JSON
    ''' string), each as its eight column texts; Nothing when the DataSet holds no table.</summary>
    Private Shared Function Report(coop As String, tipo As Integer, Optional dataIni As String = "2026-03-01") As List(Of String())
        ' The service's JSON answer is a string whose text is the DataSet's XML. The end date is
        ' fixed at 2026-03-31 23:59:59, and the car filter is blank.
        Dim xml = CStr(Json(GetText("/Service.svc/selectInfoSyrolor?sDataIni=" & dataIni & "&sDataFim=2026-03-31%2023:59:59&sCoop=" & coop & "&sVtr=&sTipo=" & tipo)))
        ' The schema names the PoolCoops table only when the DataSet holds it, so a missing name
        ' means there is no table and the result is Nothing.
        If Not xml.Contains("name=""PoolCoops""") Then Return Nothing
        ' Each PoolCoops element becomes an array of its child values in document order, so column
        ' 0 is the first value written.
        Return System.Xml.Linq.XDocument.Parse(xml).Descendants("PoolCoops").Select(Function(e) e.Elements().Select(Function(c) c.Value).ToArray()).ToList()
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub FinishRide_ClosesTheRideWithThePricesGiven()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("F")
        Try
            Dim ride = NewRide(coop, "T")
            ' Finishing takes the prices as sent and stores them in Valor, ValorCheio and
            ' Desconto.
            Dim r = Json(GetText("/Service.svc/setFinallyDispatch?sCorridaID=" & ride & "&sToken=" & token & "&price=23.5&priceFull=25&discount=1.5&sLang=pt-br"))
            Assert.Equal(1, CInt(r("C")))
            ' Finishing moves a ride from T to Z.
            Assert.Equal("Z", Status(ride))
            Assert.Equal(23.5D, CDec(Scalar("SELECT Valor FROM Corrida WHERE CorridaID = @p0", ride)))
            Assert.Equal(25D, CDec(Scalar("SELECT ValorCheio FROM Corrida WHERE CorridaID = @p0", ride)))
            Assert.Equal(1.5D, CDec(Scalar("SELECT Desconto FROM Corrida WHERE CorridaID = @p0", ride)))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub CancelRide_CancelsTheRide()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("C")
        Try
            Dim ride = NewRide(coop, "A")
            Dim r = Json(GetText("/Service.svc/setCancelDispatch?sCorridaID=" & ride & "&sToken=" & token & "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone="))
            Assert.Equal(1, CInt(r("C")))
            ' Cancelling moves an A ride to C.
            Assert.Equal("C", Status(ride))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub RateRide_SavesTheRating()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("R")
        Try
            Dim ride = NewRide(coop, "Z")
            Dim r = Json(GetText("/Service.svc/SetAvaliacao?CorridaID=" & ride & "&Pontuacao=4&Observacao=bom&sToken=" & token))
            Assert.Equal(1, CInt(r("C")))
            ' The rating is stored with Avaliador = 1, and the query finds it only with that
            ' value.
            Assert.Equal(4, CInt(Scalar("SELECT Pontuacao FROM Corrida_Avaliacao WHERE CorridaID = @p0 AND Avaliador = 1", ride)))
            Assert.Equal("bom", CStr(Scalar("SELECT Observacao FROM Corrida_Avaliacao WHERE CorridaID = @p0", ride)))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub CoopPendencies_ListTheWaitingRidesAndHandOneToACar()
        Dim coop = UniqueCode("P")
        Try
            Dim waiting = NewRide(coop, "A")
            NewRide(coop, "Z")
            Dim list = Json(GetText("/Service.svc/getPendencia?sCodCoopSS=" & coop))
            Assert.Equal(1, CInt(list("C")))
            ' Only the A ride is pending. The Z ride from the same coop is left out, so the ids
            ' array holds just the waiting one.
            Assert.Equal({waiting}, list("V").Select(Function(x) CInt(x("corridaId"))).ToArray())

            ' sVTR is the car the ride is handed to; it is stored in the ride's Titulo.
            Dim sent = Json(GetText("/Service.svc/getDispatchPend?sCorridaID=" & waiting & "&sVTR=55&sCodCoopSS=" & coop))
            Assert.Equal(1, CInt(sent("C")))
            Assert.Equal("55", CStr(Scalar("SELECT Titulo FROM Corrida WHERE CorridaID = @p0", waiting)))
            ' Once handed to a car, the ride is no longer in the list of pending rides.
            Assert.Empty(Json(GetText("/Service.svc/getListPendencia?sCodCoopSS=" & coop & "&sTipo=0"))("V"))
        Finally
            DropRides(coop)
        End Try
    End Sub

    <Fact>
    Public Sub CoopRideReports_ListTheRidesAnotherCoopCovered()
        Dim coopA = UniqueCode("A")
        Dim coopB = UniqueCode("B")
        Try
            ' The ride in coop B carries a Numcham, a Titulo and a status, so each appears in the
            ' report row.
            Dim target = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, Numcham, Titulo, FlgStatus, DataSolic) VALUES (@p0, 5001, '77', 'Z', '2026-03-10 10:00:00')", coopB))
            ' The ride in coop A points to B's ride through CorridaIDTarget, which marks B as
            ' covering it.
            Dim source = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, Numcham, CorridaIDTarget, FlgStatus, DataSolic) VALUES (@p0, 4001, @p1, 'A', '2026-03-10 09:59:00')", coopA, target))
            Dim rows = Report(coopA, 1)
            Assert.Equal(1, rows.Count)
            ' The row is traced from both rides: A's CorridaID, A's Numcham 4001, A's coop, B's
            ' Numcham 5001, B's Titulo 77, B's coop, A's DataSolic and B's status Z.
            Assert.Equal({CStr(source), "4001", coopA, "5001", "77", coopB, "2026-03-10 09:59:00", "Z"}, rows(0))
        Finally
            DropRides(coopA)
            DropRides(coopB)
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub Finish_RefusesAnUnknownTokenAndACancelledRide()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("F")
        Try
            Dim open = NewRide(coop, "T")
            Dim r = Json(GetText("/Service.svc/setFinallyDispatchTask?sCorridaID=" & open & "&sToken=nope&price=10&priceFull=10&discount=0&sLang=en"))
            Assert.Equal(-1, CInt(r("C")))
            ' An unknown token answers C = -1 with the message in V, and the status stays T.
            Assert.Equal("Token inválido.", CStr(r("V")))
            Assert.Equal("T", Status(open))

            Dim cancelled = NewRide(coop, "C")
            r = Json(GetText("/Service.svc/setFinallyDispatchTask?sCorridaID=" & cancelled & "&sToken=" & token & "&price=10&priceFull=10&discount=0&sLang=en"))
            ' With sLang=en, a cancelled ride answers C = 0 and the English text in D1, and stays
            ' C.
            Assert.Equal(0, CInt(r("C")))
            Assert.Equal("Your race could not be completed. Check your connection and try again.", CStr(r("D1")))
            Assert.Equal("C", Status(cancelled))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub Cancel_ChecksPhoneAndIdentifierAndLeavesEndedRides()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("C")
        Try
            ' The identifier's second hyphen-separated part is bc12; the cancel checks take it
            ' together with the ride's Celular.
            Dim ride = NewRide(coop, "A", "aaaaaaaa-bc12-4000-8000-000000000001", "11999990000")
            ' Wraps setCancelCorridaTask with fixed arguments, so each call below varies only the
            ' phone and the identifier.
            Dim cancel = Function(query As String) Json(GetText("/Service.svc/setCancelCorridaTask?sCorridaID=" & ride & "&sToken=" & token & "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&" & query))

            ' A phone needs the ride's identifier (the second part of its code); setCancelDispatch never sends one.
            Dim r = Json(GetText("/Service.svc/setCancelDispatch?sCorridaID=" & ride & "&sToken=" & token & "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone=11999990000"))
            ' setCancelDispatch sends a phone but no identifier, so the ride counts as
            ' unidentified.
            Assert.Equal("Unable to cancel. Unidentified race!", CStr(r("D1")))
            ' The right identifier with another phone fails on the phone check.
            Assert.Equal("Unable to cancel. Phone number not validated!", CStr(cancel("sTelephone=11000000000&sIdentifier=bc12")("D1")))
            ' The right phone with a wrong identifier fails as unidentified, and the status below
            ' stays A.
            Assert.Equal("Unable to cancel. Unidentified race!", CStr(cancel("sTelephone=11999990000&sIdentifier=ffff")("D1")))
            Assert.Equal("A", Status(ride))
            ' BC12 matches bc12, so case is ignored, and only the right pair cancels.
            Assert.Equal(1, CInt(cancel("sTelephone=11999990000&sIdentifier=BC12")("C")))
            Assert.Equal("C", Status(ride))

            Dim finished = NewRide(coop, "Z")
            r = Json(GetText("/Service.svc/setCancelCorridaTask?sCorridaID=" & finished & "&sToken=" & token & "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone=&sIdentifier="))
            ' A ride already at Z is refused with -1 and keeps its status.
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Z", Status(finished))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub Cancel_AlsoCancelsTheRidePassedOnAndRefusesAnUnknownToken()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("C")
        Try
            Dim target = NewRide(coop, "A")
            ' This ride hands on to target through CorridaIDTarget, and cancelling it must reach
            ' target too.
            Dim source = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, CorridaIDTarget, FlgStatus) VALUES (@p0, @p1, 'A')", coop, target))
            ' An unknown token is refused, and the source stays A.
            Dim r = Json(GetText("/Service.svc/setCancelCorridaTask?sCorridaID=" & source & "&sToken=nope&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone=&sIdentifier="))
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("A", Status(source))

            r = Json(GetText("/Service.svc/setCancelDispatch?sCorridaID=" & source & "&sToken=" & token & "&isError=false&sMotivoCancelamentoId=0&sLang=pt-br&sTelephone="))
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("C", Status(source))
            ' The cancel reached the target ride through CorridaIDTarget.
            Assert.Equal("C", Status(target))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub Rate_NeedsAnOpenSessionAndAKnownRideAndReplacesAnEarlierRating()
        Dim userId As Long
        Dim token = NewSession("Ride End", userId)
        Dim coop = UniqueCode("R")
        Try
            Dim ride = NewRide(coop, "Z")
            ' Observacao is "obs" followed by the score, so the stored text shows which call wrote
            ' the row.
            Dim rate = Function(corridaId As Integer, score As Integer, tk As String) Json(GetText("/Service.svc/SetAvaliacaoTask?CorridaID=" & corridaId & "&Pontuacao=" & score & "&Observacao=obs" & score & "&sToken=" & tk))

            ' Adding 100000 gives an id that no ride in this test has, and it is refused with -1.
            Assert.Equal(-1, CInt(rate(ride + 100000, 5, token)("C")))
            Assert.Equal(1, CInt(rate(ride, 5, token)("C")))
            Assert.Equal(1, CInt(rate(ride, 2, token)("C")))
            ' Two ratings of one ride leave one row, and the second one's text shows it replaced
            ' the first.
            Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM Corrida_Avaliacao WHERE CorridaID = @p0", ride)))
            Assert.Equal("obs2", CStr(Scalar("SELECT Observacao FROM Corrida_Avaliacao WHERE CorridaID = @p0 AND Pontuacao = 2", ride)))

            ' Deactivating the session makes the token known but inactive.
            TestDb.Exec("UPDATE User_Session SET Active = 0 WHERE Token = @p0", token)
            Dim r = rate(ride, 1, token)
            ' An inactive session answers 2 with "Session expired" rather than -1.
            Assert.Equal(2, CInt(r("C")))
            Assert.Equal("Session expired", CStr(r("D1")))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub Pendencies_SplitDueAndScheduledRidesAndHandARideOnlyOnce()
        Dim coop = UniqueCode("P")
        Try
            Dim due = NewRide(coop, "A")
            ' DataPrev two hours ahead makes this ride a scheduled one instead of one that is due
            ' now.
            Dim scheduled = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, FlgStatus, DataPrev) VALUES (@p0, 'A', DATE_ADD(NOW(), INTERVAL 2 HOUR))", coop))
            ' Lists pending ride ids by sTipo: 1 gives the due rides and 2 the scheduled ones.
            Dim ids = Function(tipo As Integer) Json(GetText("/Service.svc/getListPendenciaTask?sCodCoopSS=" & coop & "&sTipo=" & tipo))("V").Select(Function(x) CInt(x("corridaId"))).ToArray()
            Assert.Equal({due}, ids(1))
            Assert.Equal({scheduled}, ids(2))

            ' Another coop's code, and no car, hand nothing on; the ride goes once.
            Assert.Equal(0, CInt(Json(GetText("/Service.svc/getDispatchPend?sCorridaID=" & due & "&sVTR=55&sCodCoopSS=" & coop & "X"))("C")))
            ' Even the right coop code hands nothing on when the car is empty.
            Assert.Equal(0, CInt(Json(GetText("/Service.svc/getDispatchPend?sCorridaID=" & due & "&sVTR=&sCodCoopSS=" & coop))("C")))
            ' Only the matching coop code with a car hands the ride on.
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/getDispatchPend?sCorridaID=" & due & "&sVTR=55&sCodCoopSS=" & coop))("C")))
            ' A ride that was already handed on answers 0 for a second car, and its Titulo stays
            ' 55.
            Assert.Equal(0, CInt(Json(GetText("/Service.svc/getDispatchPend?sCorridaID=" & due & "&sVTR=56&sCodCoopSS=" & coop))("C")))
            Assert.Equal("55", CStr(Scalar("SELECT Titulo FROM Corrida WHERE CorridaID = @p0", due)))
        Finally
            DropRides(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Reports_SplitReceivedCoveredAndNotCoveredRides()
        Dim coopA = UniqueCode("A")
        Dim coopB = UniqueCode("B")
        Try
            Dim covered = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, Titulo, FlgStatus, DataSolic) VALUES (@p0, '77', 'Z', '2026-03-10 10:00:00')", coopB))
            Dim sourceCovered = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, CorridaIDTarget, DataSolic) VALUES (@p0, @p1, '2026-03-10 09:59:00')", coopA, covered))
            Dim waiting = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, FlgStatus, DataSolic) VALUES (@p0, 'A', '2026-03-11 10:00:00')", coopB))
            Dim sourceWaiting = CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, CorridaIDTarget, DataSolic) VALUES (@p0, @p1, '2026-03-11 09:59:00')", coopA, waiting))
            ' Column 0 of each row is the CorridaID of the ride that coop A passed on.
            Dim tickets = Function(coop As String, tipo As Integer) Report(coop, tipo).Select(Function(row) CInt(row(0))).ToArray()

            ' For coop B, sTipo 0 lists both rides it received, whatever their status.
            Assert.Equal({sourceCovered, sourceWaiting}, tickets(coopB, 0))
            ' Coop A received nothing, so sTipo 0 is empty for it.
            Assert.Empty(tickets(coopA, 0))
            ' For A, sTipo 2 lists only the ride whose target is still at A, not covered.
            Assert.Equal({sourceWaiting}, tickets(coopA, 2))
            ' sTipo 3 lists both of A's passed rides, covered or not, in order of date.
            Assert.Equal({sourceCovered, sourceWaiting}, tickets(coopA, 3))
            ' An sTipo outside the values used above lists nothing.
            Assert.Empty(tickets(coopA, 9))
            ' Starting on 2026-03-11 leaves out the ride requested on the 10th.
            Assert.Equal({sourceWaiting}, Report(coopA, 3, "2026-03-11").Select(Function(row) CInt(row(0))).ToArray())
            ' A date that is not one gives a DataSet without the table.
            Assert.Null(Report(coopA, 3, "ontem"))
        Finally
            DropRides(coopA)
            DropRides(coopB)
        End Try
    End Sub

End Class
