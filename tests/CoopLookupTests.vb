Imports Newtonsoft.Json.Linq

''' <summary>
''' The coop, place and lookup jobs (C1-C8) through the started service. Coops, companies, areas and
''' fares of the dispatch server are told to its stand-in (POST /_test/dispatch/coop). The service
''' areas CENTRO (PaID 9001, around -23.55/-46.63) and SUL (PaID 9002, around -23.63/-46.65) come
''' from the sample data db/lugares_amostra.sql, which the service loads at its start.
''' </summary>
Public Class CoopLookupTests
    ''' <summary>
    ''' The coordinates are kept as strings so they can be spliced straight into query strings and
    ''' JSON literals without any number formatting step.
    ''' </summary>
    Private Const InCentro As String = "-23.55", InCentroLng As String = "-46.63"
    Private Const InSul As String = "-23.63", InSulLng As String = "-46.65"

    ''' <summary>
    ''' The sign-up text 'Cadastre-se em teste.local' is what C2 expects back in W for an unknown
    ''' company, and '2222' is what C1 reads as phone_2; active defaults to 1, and the blocked-coop
    ''' test passes 0.
    ''' </summary>
    Private Shared Sub AddCoop(code As String, Optional active As Integer = 1)
        TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia, Telefone1, Telefone2, Active, Cadastro_Empresa) VALUES (@p0, 'Coop Teste', '1111', '2222', @p1, 'Cadastre-se em teste.local')", code, active)
    End Sub

    ''' <summary>
    ''' Tests call this from Finally, so the row is removed even when an assertion fails.
    ''' </summary>
    Private Shared Sub RemoveCoop(code As String)
        TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", code)
    End Sub

    ''' <summary>
    ''' This is used for endpoints that answer a single JSON object rather than an array.
    ''' </summary>
    Private Shared Function PostObject(path As String, json As String) As JObject
        Return JObject.Parse(PostJson(path, json))
    End Function

    ' ---------------------------------------------------------------- C1 coop lists

    <Fact>
    Public Sub C1_CoopLists_GiveTheCoopFullAndSimple()
        Dim code = UniqueCode("C")
        ' The value TestDb.Exec returns is used as the new Pessoa_Juridica id; it is linked to the
        ' coop below and is also the key for the delete in Finally.
        Dim pj = TestDb.Exec("INSERT INTO Pessoa_Juridica (RazaoSocial, NomeFantasia, CNPJ, Cidade) VALUES ('Coop Teste Ltda', 'Coop Teste', '11.111.111/0001-11', 'Campinas')")
        AddCoop(code)
        ' AddCoop does not set PessoaJuridicaID, so the link is added afterwards; getCoops takes
        ' socialName and city through it.
        TestDb.Exec("UPDATE Cooperativa SET PessoaJuridicaID = @p1 WHERE CodigoSS = @p0", code, pj)
        ' This row supplies the versions and parameters that getCoopSimpleTask echoes back;
        ' ObrigaAtualizacao 1 comes back as the string "1".
        TestDb.Exec("INSERT INTO Cooperativa_App (CodigoSS, VersaoAndroid, VersaoIOS, ObrigaAtualizacao, Parametros) VALUES (@p0, '3.1', '3.2', 1, 'P=1')", code)
        Try
            Dim full = JArray.Parse(GetText("/Service.svc/getCoops?sCodeSS=" & code))
            Assert.Single(full)
            Assert.Equal("Coop Teste Ltda", CStr(full(0)("socialName")))
            Assert.Equal("Campinas", CStr(full(0)("city")))
            Assert.Equal("2222", CStr(full(0)("phone_2")))
            ' The test expects errorNumber 1 for a coop that was found.
            Assert.Equal(1, CInt(full(0)("errorNumber")))

            Dim simple = JArray.Parse(GetText("/Service.svc/getCoopSimpleTask?sCodeSS=" & code))
            ' The five fields are compared as one array, so a failure shows every value side by
            ' side.
            Assert.Equal({code, "3.1", "3.2", "1", "P=1"}, {CStr(simple(0)("codeSS")), CStr(simple(0)("versaoAndroid")), CStr(simple(0)("versaoIOS")), CStr(simple(0)("obrigaAtualizacao")), CStr(simple(0)("parametros"))})

            ' The lists hold every active coop; an unknown code gives an empty list.
            Assert.Contains(JArray.Parse(GetText("/Service.svc/getListCoops")), Function(c) CStr(c("codeSS")) = code)
            Assert.Contains(JArray.Parse(GetText("/Service.svc/getListCoopSimple")), Function(c) CStr(c("codeSS")) = code)
            ' Appending "X" gives a code that no row in this test has.
            Assert.Empty(JArray.Parse(GetText("/Service.svc/getCoopSimple?sCodeSS=" & code & "X")))
        Finally
            ' Rows are removed in reverse order of creation: the app row, then the coop, then the
            ' company the coop points to.
            TestDb.Exec("DELETE FROM Cooperativa_App WHERE CodigoSS = @p0", code)
            RemoveCoop(code)
            TestDb.Exec("DELETE FROM Pessoa_Juridica WHERE PessoaJuridicaID = @p0", pj)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C2 company lookups

    <Fact>
    Public Sub C2_CompanyLookups_AskTheDispatchServerForTheCoopsCompanies()
        Dim code = UniqueCode("E")
        AddCoop(code)
        ' Two companies are registered for this coop with the dispatch server: 77 with one cost
        ' centre holding two contracts, and 78 with none. The lookups below read these companies,
        ' not the database.
        TellDispatchCoop("{""CodGarnevio"":""" & code & """,""Companies"":[{""Code"":""77"",""Name"":""Acme Ltda"",""CostCenters"":[{""Name"":""Financeiro"",""Contracts"":[""C-100"",""C-200""]}]},{""Code"":""78"",""Name"":""Acme Filial""}]}")
        Try
            Dim found = JObject.Parse(GetText($"/Service.svc/getBusinessName?sCode=77&sCodCoopSS={code}&sLatitude={InCentro}&sLongitude={InCentroLng}"))
            Assert.Equal({"1", "Acme Ltda"}, {CStr(found("C")), CStr(found("F"))})
            ' An unknown company: C 0 and the coop's sign-up text in W.
            Dim missing = JObject.Parse(GetText($"/Service.svc/getBusinessName?sCode=99&sCodCoopSS={code}&sLatitude=&sLongitude="))
            Assert.Equal({"0", "Empresa não encontrada!", "Cadastre-se em teste.local"}, {CStr(missing("C")), CStr(missing("F")), CStr(missing("W"))})

            Dim list = JArray.Parse(GetText($"/Service.svc/getListBusinessName?sFilter=filial&sCodCoopSS={code}&sLatitude=&sLongitude="))
            ' The lowercase filter "filial" matches only "Acme Filial", so the match does not
            ' depend on case and does not pick "Acme Ltda"; each entry is flattened to "C|F" for
            ' comparison.
            Assert.Equal({"78|Acme Filial"}, list.Select(Function(b) CStr(b("C")) & "|" & CStr(b("F"))).ToArray())
            ' GetNameCompany answers a bare JSON string, so the expected text keeps its quotes.
            Assert.Equal("""Acme Ltda""", GetText($"/Service.svc/GetNameCompany?CodGarnevio={code}&CodEmpresa=77"))
            ' "acme" matches both registered companies, giving a count of 2.
            Assert.Equal(2, JArray.Parse(GetText($"/Service.svc/GetListNameCompany?CodGarnevio={code}&Filter=acme")).Count)

            ' This lookup is a POST with a JSON body; nameCC "fin" is a partial match for
            ' "Financeiro".
            Dim cc = JArray.Parse(PostJson("/Service.svc/GetListCompanyCC", "{""codGarnevio"":""" & code & """,""code"":""77"",""nameCC"":""fin""}"))
            Assert.Equal("Financeiro", CStr(cc.Single()("NameCC")))
            ' NameCCContract "200" selects C-200 and leaves out C-100.
            Dim contracts = JArray.Parse(GetText($"/Service.svc/GetListCompanyCCContractTask?CodGarnevio={code}&Code=77&NameCC=Financeiro&NameCCContract=200"))
            Assert.Equal("C-200", CStr(contracts.Single()("NameCCContract")))
        Finally
            RemoveCoop(code)
        End Try
    End Sub

    <Fact>
    Public Sub C2_CompanyLookups_ABlockedCoopOrAShortFilterGiveTheMessagesInThreeLanguages()
        Dim code = UniqueCode("B")
        ' The coop is inserted with Active 0.
        AddCoop(code, 0)
        TellDispatchCoop("{""CodGarnevio"":""" & code & """,""Companies"":[{""Code"":""77"",""Name"":""Acme Ltda""}]}")
        Try
            Dim blocked = JObject.Parse(GetText($"/Service.svc/getBusinessName?sCode=77&sCodCoopSS={code}&sLatitude=&sLongitude="))
            Assert.Equal({"0", "Aplicativo desativado pelo cliente."}, {CStr(blocked("C")), CStr(blocked("F"))})
            Dim blockedList = JArray.Parse(GetText($"/Service.svc/getListBusinessName?sFilter=acme&sCodCoopSS={code}&sLatitude=&sLongitude="))
            ' The list answer carries its message in more than one entry; the English text is read
            ' from the second one.
            Assert.Equal("Application disabled by client.", CStr(blockedList(1)("F")))
            Dim shortFilter = JArray.Parse(GetText($"/Service.svc/getListBusinessName?sFilter=a&sCodCoopSS={code}&sLatitude=&sLongitude="))
            ' This request also runs against the blocked coop, yet it gets the short-filter
            ' message, so a one-character filter is rejected before the coop's active state is
            ' checked.
            Assert.Equal("The Query must be at least 2 characters long!", CStr(shortFilter(1)("F")))
        Finally
            RemoveCoop(code)
        End Try
    End Sub

    <Fact>
    Public Sub C2_CompanyLookups_WithoutACoopOrForAGroupReadTheCompanyTable()
        Dim group = UniqueCode("G")
        Dim name = UniqueCode("Empresa ")
        ' The group exists only in Cooperativa_Grupo, with no Cooperativa row and no dispatch
        ' registration.
        TestDb.Exec("INSERT INTO Cooperativa_Grupo (CodigoSS) VALUES (@p0)", group)
        Dim companyId = TestDb.Exec("INSERT INTO Empresa (Nome) VALUES (@p0)", name)
        Try
            ' With an empty sCodCoopSS, the company id is looked up directly in Empresa.
            Dim byCode = JObject.Parse(GetText($"/Service.svc/getBusinessName?sCode={companyId}&sCodCoopSS=&sLatitude=&sLongitude="))
            Assert.Equal({"1", name}, {CStr(byCode("C")), CStr(byCode("F"))})
            ' Substring(8) drops the length of the "Empresa " prefix given to UniqueCode, so the
            ' filter holds only the part that matches this one row.
            Dim byName = JArray.Parse(GetText($"/Service.svc/getListBusinessName?sFilter={name.Substring(8)}&sCodCoopSS={group}&sLatitude=&sLongitude="))
            Assert.Equal({companyId & "|" & name}, byName.Select(Function(b) CStr(b("C")) & "|" & CStr(b("F"))).ToArray())
        Finally
            TestDb.Exec("DELETE FROM Empresa WHERE EmpresaID = @p0", companyId)
            TestDb.Exec("DELETE FROM Cooperativa_Grupo WHERE CodigoSS = @p0", group)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C3 app parameters

    <Fact>
    Public Sub C3_Parameters_AreTheAreasOwnInsideAnAreaAndTheCoopsOutside()
        Dim code = UniqueCode("P")
        Dim userId As Long
        ' NewSession returns the token and fills userId by reference, and userId is used for
        ' cleanup.
        Dim token = NewSession("Teste", userId)
        ' Two rows are inserted: a coop-wide row (PaID 0, 'coop', 2010) and a CENTRO row (PaID
        ' 9001, 'centro', 2016). A point inside CENTRO therefore answers code 1 with the area's
        ' own values.
        TestDb.Exec("INSERT INTO Cooperativa_Parametro (CodGarnevio, PaID, Parametros, MinCarYear) VALUES (@p0, 0, 'coop', 2010), (@p0, 9001, 'centro', 2016)", code)
        Try
            Dim inside = PostObject("/Service.svc/getParameters", "{""token"":""" & token & """,""codGarnevio"":""" & code & """,""latitude"":" & InCentro & ",""longitude"":" & InCentroLng & "}")
            Assert.Equal({"1", "OK", "centro", "2016", "CENTRO"}, {CStr(inside("code")), CStr(inside("message")), CStr(inside("result")("Parametros")), CStr(inside("result")("MinCarYear")), CStr(inside("result")("Area"))})
            ' In an area without its own row the coop-wide row is used; outside every area code 3.
            Dim sul = PostObject("/Service.svc/getParametersTask", "{""token"":""" & token & """,""codGarnevio"":""" & code & """,""area"":""sul""}")
            Assert.Equal({"2", "OK/DEFAULT", "coop"}, {CStr(sul("code")), CStr(sul("message")), CStr(sul("result")("Parametros"))})
            Dim outside = PostObject("/Service.svc/getParameters", "{""token"":""" & token & """,""codGarnevio"":""" & code & """,""latitude"":-10.5,""longitude"":-40.5}")
            Assert.Equal({"3", "DEFAULT", ""}, {CStr(outside("code")), CStr(outside("message")), CStr(outside("result")("Area"))})

            ' Leaving out codGarnevio is refused, with the text in d1.
            Dim noCoop = PostObject("/Service.svc/getParameters", "{""token"":""" & token & """,""latitude"":-10.5,""longitude"":-40.5}")
            Assert.Equal("Invalid input parameters.", CStr(noCoop("d1")))
            ' Appending "X" yields a token that no session holds, so the answer is code -1.
            Dim badToken = PostObject("/Service.svc/getParameters", "{""token"":""" & token & "X"",""codGarnevio"":""" & code & """,""area"":""sul""}")
            Assert.Equal({"-1", "Invalid access token"}, {CStr(badToken("code")), CStr(badToken("d1"))})

            ' The startup call answers the coop-wide Parametros as a JSON string; for a code with
            ' no rows, the Task variant answers "xx".
            Assert.Equal("""coop""", GetText($"/Service.svc/GetStartupParameters?sToken={token}&sCodGarnevio={code}"))
            Assert.Equal("""xx""", GetText($"/Service.svc/GetStartupParametersTask?sToken={token}&sCodGarnevio={code}X"))
        Finally
            TestDb.Exec("DELETE FROM Cooperativa_Parametro WHERE CodGarnevio = @p0", code)
            RemoveAccount(userId)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C4 area info

    <Fact>
    Public Sub C4_AreaInfo_IsTheDispatchServersAreaOrElseTheCoopsOwnFares()
        Dim code = UniqueCode("A")
        ' NORTE (id 7) is centred at -23.45/-46.60 with a 5 km radius. The probe point
        ' -23.46/-46.61 is about 1.1 km north-south and 1.0 km east-west from that centre, so
        ' roughly 1.5 km away and inside; -10.5/-40.5 is far outside.
        TellDispatchCoop("{""CodGarnevio"":""" & code & """,""Areas"":[{""PAId"":7,""PA"":""NORTE"",""Lat"":-23.45,""Lng"":-46.60,""RadiusKm"":5}]}")
        Try
            ' A plain "t" token is enough for the area lookup to answer here.
            Dim inside = JObject.Parse(GetText($"/Service.svc/getAreaInfo?vToken=t&vCodGarnevio={code}&vLat=-23.46&vLng=-46.61&vArea="))
            Assert.Equal({"1", "NORTE", "7"}, {CStr(inside("Code")), CStr(inside("PA")), CStr(inside("PAId"))})
            Dim outside = JObject.Parse(GetText($"/Service.svc/getAreaInfoTask?vToken=t&vCodGarnevio={code}&vLat=-10.5&vLng=-40.5&vArea="))
            ' With no matching area and no fares of its own, the answer is Code 0 and Sucess
            ' False.
            Assert.Equal({"0", "False"}, {CStr(outside("Code")), CStr(outside("Sucess"))})

            ' Outside the server's areas a coop with its own fares gets them as code 2, area XX.
            TestDb.Exec("INSERT INTO Cooperativa_Tarifa (CodGarnevio, Bandeirada, Bandeira1, ValorMin) VALUES (@p0, 5.5, 2.75, 12)", code)
            Dim fares = JObject.Parse(GetText($"/Service.svc/getAreaInfo?vToken=t&vCodGarnevio={code}&vLat=-10.5&vLng=-40.5&vArea="))
            Assert.Equal({"2", "XX", "5.5", "12"}, {CStr(fares("Code")), CStr(fares("PA")), CStr(fares("Config")("Bandeirada")), CStr(fares("Config")("ValorMin"))})
        Finally
            TestDb.Exec("DELETE FROM Cooperativa_Tarifa WHERE CodGarnevio = @p0", code)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C5 estimated time

    <Fact>
    Public Sub C5_EstimatedTime_ComesFromTheChosenRouteService()
        Dim userId As Long
        Dim token = NewSession("Teste", userId)
        Try
            ' This is the shared tail of each request body, closing brace included. The
            ' straight-line gap from origin to destination is about 7.5 km, so a road distance in
            ' metres between 7000 and 15000 is expected.
            Dim trip = """latitude"":-23.55,""longitude"":-46.63,""latitudeDestino"":-23.60,""longitudeDestino"":-46.68}"
            Dim google = PostObject("/Service.svc/getEstimatedTime", "{""token"":""" & token & """,""source"":1," & trip)
            Assert.Equal("1", CStr(google("code")))
            Assert.InRange(CInt(google("result")("Distancia")), 7000, 15000)
            Assert.EndsWith("km", CStr(google("result")("Distancia_Text")))
            Dim here = PostObject("/Service.svc/getEstimatedTimeTask", "{""token"":""" & token & """,""source"":2," & trip)
            Assert.Equal("1", CStr(here("code")))
            Assert.True(CInt(here("result")("Tempo")) > 0)

            ' Source 0 is refused with code -1, while sources 1 and 2 each answer code 1.
            Dim noSource = PostObject("/Service.svc/getEstimatedTime", "{""token"":""" & token & """,""source"":0," & trip)
            Assert.Equal({"-1", "Parametros de entrada inválidos."}, {CStr(noSource("code")), CStr(noSource("message"))})
            Dim badToken = PostObject("/Service.svc/getEstimatedTime", "{""token"":""" & token & "X"",""source"":1," & trip)
            Assert.Equal("Invalid access token", CStr(badToken("d1")))
        Finally
            RemoveAccount(userId)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C6 radio-taxi companies

    <Fact>
    Public Sub C6_Radios_AreListedPerAreaAndOneTakesTheRide()
        Dim code = UniqueCode("R")
        Dim userId As Long
        Dim token = NewSession("Teste", userId)
        ' There are two radios: PaID 0 is listed in every area and PaID 9002 only in SUL; the ride
        ' row gives setRadio something to send.
        Dim everywhere = TestDb.Exec("INSERT INTO Radio (CodGarnevio, PaID, Numero, Nome) VALUES (@p0, 0, 1, 'Rádio Geral')", code)
        Dim south = TestDb.Exec("INSERT INTO Radio (CodGarnevio, PaID, Numero, Nome) VALUES (@p0, 9002, 2, 'Rádio Sul')", code)
        Dim ride = TestDb.Exec("INSERT INTO Corrida (CodigoSS, Passageiro) VALUES (@p0, 'Teste')", code)
        Try
            Dim sulRadios = PostObject("/Service.svc/getRadioList", "{""token"":""" & token & """,""codGarnevio"":""" & code & """,""latitude"":" & InSul & ",""longitude"":" & InSulLng & "}")
            ' At SUL both radios come back, with the PaID 0 one first.
            Assert.Equal({"Rádio Geral", "Rádio Sul"}, sulRadios("result").Select(Function(r) CStr(r("Nome"))).ToArray())
            Dim centroRadios = PostObject("/Service.svc/getRadioListTask", "{""token"":""" & token & """,""codGarnevio"":""" & code & """,""latitude"":" & InCentro & ",""longitude"":" & InCentroLng & "}")
            ' At CENTRO only the PaID 0 radio comes back, matched by the id its insert returned.
            Assert.Equal({everywhere.ToString()}, centroRadios("result").Select(Function(r) CStr(r("Id"))).ToArray())
            ' An unknown coop with no coordinates answers code 0 and EMPTY.
            Dim none = PostObject("/Service.svc/getRadioList", "{""token"":""" & token & """,""codGarnevio"":""" & code & "X""}")
            Assert.Equal({"0", "EMPTY"}, {CStr(none("code")), CStr(none("message"))})

            ' radioId is sent as a JSON string, while corridaId is a number.
            Dim taken = PostObject("/Service.svc/setRadio", "{""token"":""" & token & """,""corridaId"":" & ride & ",""radioId"":""" & south & """}")
            Assert.Equal({"1", "Ride sent to radio Rádio Sul"}, {CStr(taken("code")), CStr(taken("d1"))})
            ' In VB, + binds tighter than &, so south + 1000 is computed as a number before it is
            ' joined into the body.
            Dim unknown = PostObject("/Service.svc/setRadioTask", "{""token"":""" & token & """,""corridaId"":" & ride & ",""radioId"":""" & south + 1000 & """}")
            Assert.Equal({"0", "Radio not found"}, {CStr(unknown("code")), CStr(unknown("d1"))})
            Dim badToken = PostObject("/Service.svc/setRadio", "{""token"":""" & token & "X"",""corridaId"":" & ride & ",""radioId"":""" & south & """}")
            Assert.Equal({"-1", "Invalid access token"}, {CStr(badToken("code")), CStr(badToken("d1"))})
        Finally
            TestDb.Exec("DELETE FROM Corrida WHERE CorridaID = @p0", ride)
            ' Radios are removed by coop code, covering both inserted rows.
            TestDb.Exec("DELETE FROM Radio WHERE CodGarnevio = @p0", code)
            RemoveAccount(userId)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C7 favourite addresses

    <Fact>
    Public Sub C7_Favourites_AreAddedListedSinceTheLastSyncAndDeleted()
        Dim userId As Long
        Dim token = NewSession("Teste", userId)
        Try
            ' sFavoritoTypeId 0 is sent, yet the listing below reports favoritoTypeId 3 for this
            ' favourite.
            Dim added = JObject.Parse(GetText($"/Service.svc/setInsertFavorits?sTitle=Casa&sAddress=Rua%20A&sAddress_Number=10&sNeighborhood=Centro&sCity=SP&sState=SP&sLat=-23.55&sLng=-46.63&sToken={token}&sFavoritoTypeId=0"))
            Assert.Equal("1", CStr(added("C")))
            Dim listAdded = JObject.Parse(PostJson("/Service.svc/setInsertListFavorits?sToken=" & token, "{""cFavoritosList"":[{""favoritoID"":-5,""titulo"":""Escola"",""rua"":""Rua B"",""referencia"":""portão azul"",""latitude"":-23.6,""longitude"":-46.7,""favoritoTypeId"":2}]}"))
            ' V pairs the client's own id -5 with the new server id as "-5|<id>".
            Assert.Matches("^-5\|\d+$", CStr(listAdded("V")))

            ' An empty sLastUpdateDate returns every favourite with statusNumber 1.
            Dim all = JObject.Parse(GetText($"/Service.svc/getFavorits?sToken={token}&sLastUpdateDate="))
            Assert.Equal("1", CStr(all("statusNumber")))
            Dim byTitle = all("cFavoritosList").ToDictionary(Function(f) CStr(f("titulo")))
            Assert.Equal({"Rua A", "-23.55", "3"}, {CStr(byTitle("Casa")("rua")), CStr(byTitle("Casa")("latitude")), CStr(byTitle("Casa")("favoritoTypeId"))})
            Assert.Equal("portão azul", CStr(byTitle("Escola")("referencia")))
            ' cFavoritosIDList is a comma-separated list of ids, two after the two inserts.
            Dim ids = CStr(all("cFavoritosIDList"))
            Assert.Equal(2, ids.Split(","c).Length)

            ' The app sends back the dataSync it was given: nothing is newer.
            Dim again = JObject.Parse(GetText($"/Service.svc/getFavoritsTask?sToken={token}&sLastUpdateDate={Uri.EscapeDataString(CStr(all("dataSync")))}"))
            ' The answer is statusNumber 2 with an empty list, yet the full id list still comes
            ' back.
            Assert.Equal({"2", "0", ids}, {CStr(again("statusNumber")), again("cFavoritosList").Count.ToString(), CStr(again("cFavoritosIDList"))})

            Assert.Equal("1", CStr(JObject.Parse(GetText($"/Service.svc/setDeleteFavorits?sFavoritList={ids}&sToken={token}"))("C")))
            ' Once the comma list is deleted, the id list is empty; deleting one of those ids
            ' again answers C 0.
            Assert.Equal("", CStr(JObject.Parse(GetText($"/Service.svc/getFavorits?sToken={token}&sLastUpdateDate="))("cFavoritosIDList")))
            Assert.Equal("0", CStr(JObject.Parse(GetText($"/Service.svc/setDeleteFavoritsTask?sFavoritList={ids.Split(","c)(0)}&sToken={token}"))("C")))

            Dim expired = JObject.Parse(GetText($"/Service.svc/setInsertFavoritsTask?sTitle=X&sAddress=Y&sAddress_Number=1&sNeighborhood=&sCity=&sState=&sLat=1&sLng=1&sToken={token}X&sFavoritoTypeId=1"))
            ' A bad token on insert answers C 2 with the reason in D1.
            Assert.Equal({"2", "Session expired"}, {CStr(expired("C")), CStr(expired("D1"))})
        Finally
            ' The user's Favorito rows are removed before the account itself.
            TestDb.Exec("DELETE FROM Favorito WHERE UserID = @p0", userId)
            RemoveAccount(userId)
        End Try
    End Sub

    ' ---------------------------------------------------------------- C8 saved addresses

    <Fact>
    Public Sub C8_SavedAddresses_AnswerCodeZero()
        ' The first commit keeps no saved addresses: both operations answer C 0.
        Assert.Equal("0", CStr(JObject.Parse(GetText("/Service.svc/addAddressPost?userID=1&address=Rua%20A&number=1&lat=-23.5&lng=-46.6&sToken=t"))("C")))
        Assert.Equal("0", CStr(JObject.Parse(GetText("/Service.svc/addAddressPostTask?userID=1&address=Rua%20A&number=1&lat=-23.5&lng=-46.6&sToken=t"))("C")))
        Assert.Equal("0", CStr(JObject.Parse(GetText("/Service.svc/deleteAddressPost?userID=1&addressID=5&sToken=t"))("C")))
        Assert.Equal("0", CStr(JObject.Parse(GetText("/Service.svc/deleteAddressPostTask?userID=1&addressID=5&sToken=t"))("C")))
    End Sub
End Class
