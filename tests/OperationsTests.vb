Imports Newtonsoft.Json.Linq

''' <summary>
''' The operations jobs (O1-O4) through the started service: coop info and log lines from the
''' dispatch servers, app statistics, the API-key pool, health and diagnostics. Each test makes its
''' own cooperative and removes what it wrote in Finally.
''' </summary>
Public Class OperationsTests

    ''' <summary>
    ''' Deletes the rows these tests write for one coop code. The log, server-control and fare
    ''' tables key the coop by CodGarnevio, the others by CodigoSS. The Cooperativa row goes last,
    ''' after the rows that carry its code. The tests call this from Finally, so a failed assertion
    ''' still leaves no coop behind.
    ''' </summary>
    Private Shared Sub RemoveCoop(code As String)
        For Each table In {"Cooperativa_Log", "Cooperativa_ServerControl", "Cooperativa_Tarifa"}
            TestDb.Exec("DELETE FROM " & table & " WHERE CodGarnevio = @p0", code)
        Next
        TestDb.Exec("DELETE FROM Cooperativa_App WHERE CodigoSS = @p0", code)
        TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", code)
        TestDb.Exec("DELETE FROM `User` WHERE CodigoSS = @p0", code)
        TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", code)
    End Sub

    ''' <summary>
    ''' Builds the body for SetCoopInfo and SetCoopInfoTask; sendType chooses what the service
    ''' stores, and the tests pass 0, 1 and 2. KmRodado 2.75 and the Android version 2.0.1 are the
    ''' values later read back from Cooperativa_Tarifa and Cooperativa_App. Passing a different
    ''' token, such as the log token, sends the call down the 401 path.
    ''' </summary>
    Private Shared Function CoopInfo(code As String, sendType As Integer, Optional token As String = "<COOP_INFO_TOKEN>") As JObject
        Return New JObject From {{"Token", token}, {"CodGarnevio", code}, {"SendType", sendType}, {"SSSCVersion", 12},
                                 {"Bandeirada", 4.5}, {"KmRodado", 2.75}, {"FormulaKm", 1}, {"ValorMin", 10}, {"MaxDiscountAllowed", 15},
                                 {"LandaVioVersaoAndroid", "2.0.1"}, {"LandaVioVersaoIOS", "3.0.1"}, {"LandaVioParameterApp", "AB|CD"}}
    End Function

    ''' <summary>
    ''' These two operations put their status under result.code. The statistics and payment
    ''' operations use c, C or code at the top level instead, so this helper only fits the coop-info
    ''' and log answers.
    ''' </summary>
    Private Shared Function Code(response As JObject) As Integer
        Return CInt(response("result")("code"))
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub CoopInfoAndLog_StoreTheFaresTheAppVersionsAndTheLogLines()
        Dim coop = NewCoop("O", "Coop Operacoes")
        Try
            Dim stored = PostOperation("SetCoopInfo", CoopInfo(coop, 1))
            Assert.Equal(200, Code(stored))
            Assert.True(CBool(stored("value")))
            ' One call writes two tables: the fare goes to Cooperativa_Tarifa and the app versions
            ' go to Cooperativa_App.
            Assert.Equal(2.75, CDbl(Scalar("SELECT KmRodado FROM Cooperativa_Tarifa WHERE CodGarnevio = @p0", coop)))
            Assert.Equal("2.0.1", Scalar("SELECT VersaoAndroid FROM Cooperativa_App WHERE CodigoSS = @p0", coop))
            ' Only the status of the task variant with SendType 2 is checked here; the
            ' version-only test below shows that SendType 2 writes the fares.
            Assert.Equal(200, Code(PostOperation("SetCoopInfoTask", CoopInfo(coop, 2))))

            For Each op In {"SetLogInfo", "SetLogInfoTask"}
                Dim logged = PostOperation(op, New JObject From {{"Token", "<LOG_INFO_TOKEN>"}, {"CodGarnevio", coop}, {"Info", "linha " & op}})
                Assert.Equal(200, Code(logged))
            Next
            ' The two Info texts are 'linha SetLogInfo' and 'linha SetLogInfoTask', so the prefix
            ' pattern matches both. The count is 2 only if each operation wrote exactly one row.
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM Cooperativa_Log WHERE CodGarnevio = @p0 AND Info LIKE 'linha SetLogInfo%'", coop)))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub AppStatistics_CountTheCoopsAccountsAndRidesPerMonth()
        Dim coop = NewCoop("O", "Coop Operacoes")
        Try
            ' The value Exec returns is used as the account id of the rides below; this account
            ' signs up in 2026-02.
            Dim user = TestDb.Exec("INSERT INTO `User` (Name, Login, CodigoSS, Date_Inclusion) VALUES ('Ana', @p1, @p0, '2026-02-10')", coop, coop & "@x.test")
            ' Bia signed up in a month without rides; a ride without an account is no active user.
            Dim other = TestDb.Exec("INSERT INTO `User` (Name, Login, CodigoSS, Date_Inclusion) VALUES ('Bia', @p1, @p0, '2025-12-20')", coop, coop & "@y.test")
            ' Each entry is "date status [rider]". With two parts the ride goes on the first
            ' account, a third part B puts it on the second account, and any other third part
            ' gives rider 0.
            For Each ride In {"2026-01-05 Z", "2026-01-06 C", "2026-02-11 Z", "2026-02-12 A", "2026-02-13 Q", "2026-02-14 Z B", "2026-02-15 A 0"}
                Dim parts = ride.Split(" "c)
                Dim rider = If(parts.Length < 3, user, If(parts(2) = "B", other, 0))
                TestDb.Exec("INSERT INTO Corrida (UsuarioID, CodigoSS, DataSolic, FlgStatus) VALUES (@p0, @p1, @p2, @p3)", rider, coop, parts(0), parts(1))
            Next

            For Each op In {"GetStatisticApp", "GetStatisticAppTask"}
                Dim stats = GetOperation($"{op}?sToken=t&sCodGarnevio={coop}")
                Assert.Equal(1, CInt(stats("c")))
                ' Each month is flattened into one comma-joined string so that the whole list can
                ' be compared in one assertion.
                Dim months = stats("v").Select(Function(m) String.Join(",", m("periodo"), m("usuariosCadastrados"), m("usuariosAtivos"), m("corridasSolicitadas"),
                                                                      m("corridasAtendidas"), m("corridasCanceladas"), m("corridasNaoAtendidas"))).ToArray()
                ' From the rows above, 2026-02 has one sign-up and two riders (rider 0 is not
                ' counted). It has five requests: two Z attended, one Q cancelled and two A not
                ' attended. 2026-01 has the first account's Z and C. 2025-12 has only the second
                ' sign-up, so a month without rides still appears, and months are listed newest
                ' first.
                Assert.Equal({"2026-02,1,2,5,2,1,2", "2026-01,0,1,2,1,1,0", "2025-12,1,0,0,0,0,0"}, months)
            Next
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub KeyPool_ReloadsWithTheControlTokenAndAnUnknownKeyIsNotFound()
        ' The control token reloads the key pool. The answer is Loaded or Empty depending on
        ' whether the pool has keys, so either one passes.
        Assert.Contains(CStr(GetOperation("ReloadKeysBalance?token=CONTROL_TOKEN_PLACEHOLDER")), {"Loaded", "Empty"})
        Dim key = UniqueCode("key")
        ' UniqueCode gives a key that was never registered, so both variants must answer NotFound
        ' rather than a key status.
        Assert.Equal("NotFound", CStr(GetOperation("GetKeyStatus?key=" & key)))
        Assert.Equal("NotFound", CStr(GetOperation("GetKeyStatusTask?key=" & key)))
    End Sub

    <Fact>
    Public Sub Health_AnswersOnlineDoWorkThePathAndTheGatewayCheck()
        Assert.True(CBool(GetOperation("Online")))
        Assert.Equal("OK", CStr(GetOperation("DoWork?value=7")))
        ' AppPath must name an existing directory, and GetServicePath with its token must name the
        ' directory that holds the service's Web.config.
        Assert.True(IO.Directory.Exists(CStr(GetOperation("AppPath"))))
        Assert.True(IO.File.Exists(IO.Path.Combine(CStr(GetOperation("GetServicePath?Token=local-service-path-code")), "Web.config")))
        ' With the expected resource key the answer begins with TLS OK; the last test shows that
        ' any other key gets 404 RESOURCE NOT FOUND.
        Assert.StartsWith("TLS OK", CStr(GetOperation("Homolog?ResourceKey=YOUR-HOMOLOG-RESOURCE-KEY")))
    End Sub

    ' ---------------------------------------------------------------- rules and error paths

    <Fact>
    Public Sub CoopInfoAndLog_RefuseAWrongTokenOrNoCoopCodeAndAnUnknownCoop()
        Dim coop = NewCoop("O", "Coop Operacoes")
        Try
            ' The codes show the order of checks: a wrong token or an empty coop code gives 401,
            ' while a valid token with a code that has no Cooperativa row gives 500.
            Assert.Equal(401, Code(PostOperation("SetCoopInfo", CoopInfo(coop, 1, "<LOG_INFO_TOKEN>"))))
            Assert.Equal(401, Code(PostOperation("SetCoopInfoTask", CoopInfo("", 1))))
            Assert.Equal(500, Code(PostOperation("SetCoopInfo", CoopInfo(coop & "X", 1))))
            Assert.Equal(401, Code(PostOperation("SetLogInfo", New JObject From {{"Token", "<COOP_INFO_TOKEN>"}, {"CodGarnevio", coop}, {"Info", "x"}})))
            Assert.Equal(401, Code(PostOperation("SetLogInfoTask", New JObject From {{"Token", "<LOG_INFO_TOKEN>"}, {"CodGarnevio", ""}, {"Info", "x"}})))
            ' No fare row and no log row exist for the coop, so none of the refused calls stored
            ' part of its data.
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM Cooperativa_Tarifa WHERE CodGarnevio = @p0", coop)))
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM Cooperativa_Log WHERE CodGarnevio = @p0", coop)))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub CoopInfo_WithoutPriceInfoKeepsTheFaresAndRecordsTheServerVersion()
        Dim coop = NewCoop("O", "Coop Operacoes")
        Try
            ' SendType 2 first stores the fares (KmRodado 2.75), so the version-only call has
            ' something to leave alone.
            Assert.Equal(200, Code(PostOperation("SetCoopInfo", CoopInfo(coop, 2))))
            Dim versionOnly = CoopInfo(coop, 0)
            versionOnly("SSSCVersion") = 13
            versionOnly("KmRodado") = 9.9
            ' SendType 0 carries KmRodado 9.9 and version 13. Afterwards the fare is still 2.75
            ' and Cooperativa_ServerControl holds 13.
            Assert.Equal(200, Code(PostOperation("SetCoopInfo", versionOnly)))
            Assert.Equal(2.75, CDbl(Scalar("SELECT KmRodado FROM Cooperativa_Tarifa WHERE CodGarnevio = @p0", coop)))
            Assert.Equal(13, CInt(Scalar("SELECT SSSCVersion FROM Cooperativa_ServerControl WHERE CodGarnevio = @p0", coop)))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub AppStatistics_AnUnknownCoopIsAnInvalidCustomer()
        Dim stats = GetOperation($"GetStatisticApp?sToken=t&sCodGarnevio={UniqueCode("O")}")
        ' c is -2 for a code with no Cooperativa row, and v is an empty list rather than missing.
        Assert.Equal(-2, CInt(stats("c")))
        Assert.Empty(stats("v"))
    End Sub

    <Fact>
    Public Sub ControlChecks_AnyOtherTokenOrKeyIsRefused()
        Assert.Equal("InvalidToken", CStr(GetOperation("ReloadKeysBalance?token=" & UniqueCode("t"))))
        Assert.Equal("404 RESOURCE NOT FOUND", CStr(GetOperation("Homolog?ResourceKey=" & UniqueCode("k"))))
        ' A wrong path token gets an empty string, not an error answer.
        Assert.Equal("", CStr(GetOperation("GetServicePath?Token=" & UniqueCode("t"))))
    End Sub
End Class
