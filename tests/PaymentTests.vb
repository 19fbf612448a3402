Imports Newtonsoft.Json.Linq

''' <summary>
''' The payment jobs (Y1-Y9) through the started service. Each test makes its own cooperative (with its card gateway),
''' accounts with open sessions, cards and rides, and removes them in Finally. The card gateways are the stand-ins:
''' they refuse every charge unless the test armed an approval (Stone and TuCompra: POST /_test/approve); the
''' Pagar.me stand-in runs inside the service, where nothing can arm it, so only its refusal is seen here.
''' </summary>
Public Class PaymentTests

    ''' <summary>
    ''' Sent as sAuthentication to GetCalculoCorrida; it is escaped with Uri.EscapeDataString
    ''' because it goes into a query string.
    ''' </summary>
    Private Const CalculoKey As String = "<CALCULO_CORRIDA_AUTH_KEY>"
    ''' <summary>
    ''' These are the gateway ids as the service stores them in PaymentAPIId. The card tests read
    ''' the same numbers back from User_Card to see which gateway a card was registered with.
    ''' </summary>
    Private Const Stone As Integer = 1, TuCompra As Integer = 2, PagarMe As Integer = 3

    ' ---------------------------------------------------------------- helpers

    ''' <summary>A cooperative charging cards through gateway (Stone, TuCompra or PagarMe); returns its code.</summary>
    Private Shared Function NewCoop(gateway As Integer) As String
        ' A fresh merchant key is written to both Cooperativa_App and the PaID 0 row of
        ' Cooperativa_PaymentAPI, so the two tables agree for this coop. The API keys are built
        ' from the code, so they differ between coops. The Y3 rules test adds an area row (PaID
        ' 9001) beside the PaID 0 row.
        Dim code = UniqueCode("PY"), merchantKey = Guid.NewGuid().ToString()
        TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia) VALUES (@p0, 'Coop Pagamentos')", code)
        TestDb.Exec("INSERT INTO Cooperativa_App (CodigoSS, EstoneMessage, EStoneMerchantKey) VALUES (@p0, 'COOP PGTO', @p1)", code, merchantKey)
        TestDb.Exec("INSERT INTO Cooperativa_PaymentAPI (CodGarnevio, PaID, PaymentAPIId, EStoneMessage, EStoneMerchantKey, PagarmePrivateApiKey, PagarmePublicApiKey) " &
                    "VALUES (@p0, 0, @p1, 'COOP PGTO', @p2, @p3, @p4)", code, gateway, merchantKey, "sk_" & code, "pk_" & code)
        Return code
    End Function

    ''' <summary>An account of coop with an open session; returns the session token.</summary>
    Private Shared Function NewSession(coop As String, cpf As String, ByRef userId As Long) As String
        ' The e-mail and login are built from the session token, which UniqueCode makes unique, so
        ' several accounts of one coop do not collide. userId comes back through ByRef because the
        ' function already returns the token. An empty cpf gives an account without a CPF, which
        ' the authorization rules below rely on.
        Dim token = UniqueCode("TK")
        userId = TestDb.Exec("INSERT INTO `User` (Name, Email, Login, Cellphone, CodigoSS, CPF, Address, Number, City, UF, PostalCode, Country) " &
                             "VALUES ('Pagador Teste', @p0, @p0, '5511987650000', @p1, @p2, 'Rua Um', '10', 'Sao Paulo', 'SP', '01000000', 'BR')",
                             token & "@teste.local", coop, cpf)
        ' The service looks tokens up in this row; the tests' unknown-token has no such row, which
        ' is what the refusal paths depend on.
        TestDb.Exec("INSERT INTO User_Session (Token, UserID) VALUES (@p0, @p1)", token, userId)
        Return token
    End Function

    ''' <summary>A finished ride of the account, paid with formaPgto, of price valor; returns its CorridaID.</summary>
    Private Shared Function NewRide(coop As String, userId As Long, formaPgto As String, valor As Decimal, Optional card As String = Nothing) As Integer
        ' Each ride gets a fresh CorridaIDentifier and FlgStatus Z. card stays Nothing for the
        ' rides paid with E, PP or D, and the card tests pass the identifier that NewCard
        ' returned.
        Return CInt(TestDb.Exec("INSERT INTO Corrida (UsuarioID, CodigoSS, Celular, CorridaIDentifier, FormaPgto, Valor, UserCardIDentifier, FlgStatus) " &
                                "VALUES (@p0, @p1, '5511987650000', @p2, @p3, @p4, @p5, 'Z')", userId, coop, Guid.NewGuid().ToString(), formaPgto, valor, card))
    End Function

    Private Shared Sub RemoveCoop(coop As String)
        ' History rows carry only CorridaID, so they are found through Corrida and must be deleted
        ' before the rides they join on.
        TestDb.Exec("DELETE h FROM Corrida_EstoneHistory h JOIN Corrida c ON c.CorridaID = h.CorridaID WHERE c.CodigoSS = @p0", coop)
        TestDb.Exec("DELETE h FROM Corrida_PagarmeHistory h JOIN Corrida c ON c.CorridaID = h.CorridaID WHERE c.CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM User_Card WHERE CodGarnevio = @p0", coop)
        ' Sessions, in the same way, are found through their account and must go before the User
        ' rows.
        TestDb.Exec("DELETE s FROM User_Session s JOIN `User` u ON u.UserID = s.UserID WHERE u.CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM `User` WHERE CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM FormaPgto_Coop WHERE CodGarnevio = @p0", coop)
        TestDb.Exec("DELETE FROM Cooperativa_Tarifa WHERE CodGarnevio = @p0", coop)
        TestDb.Exec("DELETE FROM Cooperativa_PaymentAPI WHERE CodGarnevio = @p0", coop)
        TestDb.Exec("DELETE FROM Cooperativa_App WHERE CodigoSS = @p0", coop)
        ' The Cooperativa row goes last, after every table that carries the coop's code.
        TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", coop)
    End Sub

    ''' <summary>The next count charges of gateway ("stone" or "tucompra") are approved; 0 disarms.</summary>
    Private Shared Sub Approve(gateway As String, count As Integer)
        ' The JSON body is built by string concatenation, so gateway must be a plain word with no
        ' quotes.
        TellStandIn("/_test/approve", "{""gateway"":""" & gateway & """,""count"":" & count & "}")
    End Sub

    ''' <summary>Registers a card for the session through the service (the gateway stores it); returns its identifier.</summary>
    Private Shared Function NewCard(token As String, number As String, Optional brand As Integer = 1) As String
        ' Registers through the service instead of inserting into User_Card, so the card gets
        ' whatever key and masking the coop's gateway gives it. Code 1 means a new card; the card
        ' tests show 2 for a repeat and 4 for a reactivation. The assertion stops the test here if
        ' registration failed.
        Dim r = PostOperation("setCredicardTask", New With {token, .creditCardBrand = brand, .creditCardNumber = number, .expMonth = 12, .expYear = Date.Today.Year + 3,
                                                   .holderName = "PAGADOR TESTE", .securityCode = 123, .cpf = "12345678901"})
        Assert.Equal(1, CInt(r("code")))
        Return CStr(r("eStoneCard")("UserCardIDentifier"))
    End Function

    ''' <summary>
    ''' The field names token, value and cpf come from the parameters. value "0" means the ride's
    ''' own price, which the cents test shows as 2000 cents for a 20.00 ride. force 1 together with
    ''' cpf is the forced payment path.
    ''' </summary>
    Private Shared Function PayRequest(token As String, corridaId As Integer, Optional card As String = "", Optional value As String = "0", Optional force As Integer = 0, Optional cpf As String = "") As Object
        Return New With {token, .corridaID = corridaId.ToString(), .userCardIDentifier = card, value, .forcePayment = force, cpf}
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub Y1_SetPayment_ConfirmsTheRidePaymentOnlyForTheRidesOwnSession()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            ' The ride costs 1234.50 and is paid with form E; the second ride uses PP and stays
            ' unpaid because its call carries an unknown token.
            Dim ride = NewRide(coop, userId, "E", 1234.5D)
            Dim other = NewRide(coop, userId, "PP", 18D)

            ' The ride's price ("1.234,50") is paid whole.
            Dim r = GetOperation("setPayment?sCorridaID=" & ride & "&sType=E&sValue=0&sAuthentication=AUT-1&sToken=" & token & "&sCPF=")
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("Pagamento confirmado.", CStr(r("D")))
            ' PaidStatus 1 means paid. PaymentValue is the ride's 1234.5 rather than the 0 that
            ' was sent, and the authentication code is kept exactly as given.
            Assert.Equal("1|E|1234.5|AUT-1", ScalarText("SELECT CONCAT(PaidStatus, '|', PaymentType, '|', PaymentValue, '|', Authentication) FROM Corrida WHERE CorridaID = @p0", ride))

            r = GetOperation("setPaymentTask?sCorridaID=" & other & "&sType=PP&sValue=0&sAuthentication=AUT-2&sToken=unknown-token&sCPF=")
            Assert.Equal(-1, CInt(r("C")))
            ' PaidStatus stays 0, so the refused call changed nothing on that ride.
            Assert.Equal("0", ScalarText("SELECT PaidStatus FROM Corrida WHERE CorridaID = @p0", other))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y2_SetCredicardPayment_CarriesTheGatewaysAnswerToTheRide()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim card = NewCard(token, "4111111111111111")
            Dim ride = NewRide(coop, userId, "32", 20D, card)

            ' With no approval armed, the charge is refused: C is -1, PaidStatus is 0, and the
            ' gateway's transaction status 2 is copied onto the ride.
            Approve("stone", 0)
            Dim r = PostOperation("setCredicardPayment", PayRequest(token, ride))
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Pagamento não autorizado.", CStr(r("D")))
            Assert.Equal("0|2", ScalarText("SELECT CONCAT(PaidStatus, '|', EStoneCreditCardTransactionStatus) FROM Corrida WHERE CorridaID = @p0", ride))

            ' While another payment holds the ride (Locked), the call is refused and leaves that lock alone.
            TestDb.Exec("UPDATE Corrida SET Locked = 1 WHERE CorridaID = @p0", ride)
            ' The ride is paid with the same card and session as before; only the Locked flag
            ' differs.
            Assert.Equal(-1, CInt(PostOperation("setCredicardPayment", PayRequest(token, ride))("C")))
            ' Locked still reads True after the refused call, so the call neither took nor
            ' released the lock.
            Assert.Equal("True", ScalarText("SELECT Locked FROM Corrida WHERE CorridaID = @p0", ride))
            ' The lock is cleared by hand so that the approved attempt below can take the ride.
            TestDb.Exec("UPDATE Corrida SET Locked = 0 WHERE CorridaID = @p0", ride)

            ' One approval is armed, so only the next charge is approved; this call goes through
            ' the GET task variant with the same card and value 0.
            Approve("stone", 1)
            r = GetOperation("setCredicardPaymentTask?sToken=" & token & "&sCorridaID=" & ride & "&sUserCardIDentifier=" & card & "&sValue=0&sForcePayment=0&sLatitude=0&sLongitude=0&sCPF=")
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("Pagamento confirmado.", CStr(r("D")))
            ' An approved charge gives the ride status 6 alongside PaidStatus 1.
            Assert.Equal("1|6", ScalarText("SELECT CONCAT(PaidStatus, '|', EStoneCreditCardTransactionStatus) FROM Corrida WHERE CorridaID = @p0", ride))
            ' The history holds exactly the refused 2 and then the approved 6, so the call refused
            ' while Locked sent no charge.
            Assert.Equal("2,6", ScalarText("SELECT GROUP_CONCAT(CreditCardTransactionStatus ORDER BY EstoneHistoryID) FROM Corrida_EstoneHistory WHERE CorridaID = @p0", ride))
        Finally
            ' Disarming in Finally keeps an approval left unused by a failing test from approving
            ' a charge in a later test.
            Approve("stone", 0)
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y3_SetCredicard_RegistersTheCardAtTheGatewayOnce()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            ' Kept as an anonymous object so the same body can be posted again and its members
            ' copied into the unknown-token body below.
            Dim card = New With {token, .creditCardBrand = 2, .creditCardNumber = "5555555555554444", .expMonth = 11, .expYear = Date.Today.Year + 2, .holderName = "PAGADOR TESTE", .securityCode = 321}

            Dim r = PostOperation("setCredicard", card)
            Assert.Equal(1, CInt(r("code")))
            ' The answer masks all but the last four digits, while User_Card keeps the first six
            ' and the last four, as the next assertion reads.
            Assert.Equal("**** 4444", CStr(r("eStoneCard")("MaskedCreditCardNumber")))
            Dim id = CStr(r("eStoneCard")("UserCardIDentifier"))
            ' Stored with the gateway's instant-buy key, never the full number in the masked column.
            Assert.Equal("555555****4444|1", ScalarText("SELECT CONCAT(MaskedCreditCardNumber, '|', InstantBuyKey <> '00000000-0000-0000-0000-000000000000') FROM User_Card WHERE UserCardIDentifier = @p0", id))

            r = PostOperation("setCredicardTask", card)
            ' Registering the same number again answers code 2 with the existing identifier
            ' instead of creating a second row.
            Assert.Equal(2, CInt(r("code")))
            Assert.Equal(id, CStr(r("eStoneCard")("UserCardIDentifier")))

            r = PostOperation("setCredicardTask", New With {.token = "unknown-token", card.creditCardBrand, card.creditCardNumber, card.expMonth, card.expYear, card.holderName, card.securityCode})
            Assert.Equal(401, CInt(r("code")))
            ' The coop still has one card after both the repeat and the refused call.
            Assert.Equal("1", ScalarText("SELECT COUNT(*) FROM User_Card WHERE CodGarnevio = @p0", coop))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y4_SetRemoveCredicard_RemovesOnlyTheUsersOwnCard()
        Dim coop = NewCoop(TuCompra), userId As Long, otherId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim otherToken = NewSession(coop, "", otherId)
            Dim card = NewCard(token, "4111111111111111")

            ' A second account of the same coop gets -2 for a card it does not own, and an unknown
            ' token gets -1.
            Assert.Equal(-2, CInt(PostOperation("setRemoveCredicardTask", New With {.token = otherToken, .userCardIDentifier = card})("code")))
            Assert.Equal(-1, CInt(PostOperation("setRemoveCredicardTask", New With {.token = "unknown-token", .userCardIDentifier = card})("code")))
            ' Adding 0 turns the Active bit into a number, so the text reads 1 or 0.
            Assert.Equal("1", ScalarText("SELECT Active + 0 FROM User_Card WHERE UserCardIDentifier = @p0", card))

            Dim r = PostOperation("setRemoveCredicard", New With {token, .userCardIDentifier = card})
            Assert.Equal(1, CInt(r("code")))
            Assert.Equal("Cartão removido com sucesso.", CStr(r("d")))
            ' Removal only clears Active and keeps the row, which is what lets the Y3 rules test
            ' bring a removed card back.
            Assert.Equal("0", ScalarText("SELECT Active + 0 FROM User_Card WHERE UserCardIDentifier = @p0", card))
            ' Removing a card that is already inactive answers 2 instead of 1.
            Assert.Equal(2, CInt(PostOperation("setRemoveCredicardTask", New With {token, .userCardIDentifier = card})("code")))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y5_SetChangeCredicard_PutsAnotherOwnCardOnTheUsersRide()
        Dim coop = NewCoop(TuCompra), userId As Long, otherId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim otherToken = NewSession(coop, "", otherId)
            Dim first = NewCard(token, "4111111111111111")
            Dim second = NewCard(token, "5555555555554444", 2)
            Dim ride = NewRide(coop, userId, "32", 30D, first)

            ' The body names the card currently on the ride (first) and the card to put there
            ' instead (second).
            Dim r = PostOperation("setChangeCredicard", New With {token, .corridaId = ride, .userCardIDentifier = first, .newUserCardIDentifier = second})
            Assert.Equal(1, CInt(r("code")))
            Assert.Equal(second, ScalarText("SELECT UserCardIDentifier FROM Corrida WHERE CorridaID = @p0", ride))
            ' Repeating the same change answers 2, because the ride already carries second.
            Assert.Equal(2, CInt(PostOperation("setChangeCredicardTask", New With {token, .corridaId = ride, .userCardIDentifier = first, .newUserCardIDentifier = second})("code")))

            ' Another account can neither use these cards nor change this ride.
            Assert.Equal(-2, CInt(PostOperation("setChangeCredicardTask", New With {.token = otherToken, .corridaId = ride, .userCardIDentifier = second, .newUserCardIDentifier = first})("code")))
            ' A ride id of 0 gives -1 even with the owner's session. Neither refused call changed
            ' the ride, as the next line reads.
            Assert.Equal(-1, CInt(PostOperation("setChangeCredicardTask", New With {token, .corridaId = 0, .userCardIDentifier = second, .newUserCardIDentifier = first})("code")))
            Assert.Equal(second, ScalarText("SELECT UserCardIDentifier FROM Corrida WHERE CorridaID = @p0", ride))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y6_GetCredicardList_ListsTheUsersActiveCards()
        Dim coop = NewCoop(TuCompra), userId As Long, otherId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim otherToken = NewSession(coop, "", otherId)
            Dim first = NewCard(token, "4111111111111111")
            Dim second = NewCard(token, "5555555555554444", 2)

            Dim r = PostOperation("getCredicardList", New With {token})
            Assert.Equal(200, CInt(r("code")))
            ' The later-registered card is listed first, and the list holds only the session
            ' owner's active cards.
            Assert.Equal({second, first}, r("result").Select(Function(c) CStr(c("UserCardIDentifier"))).ToArray())
            Assert.Equal("555555****4444", CStr(r("result")(0)("MaskedCreditCardNumber")))

            ' The second account has no cards, so it gets an empty result rather than an error. An
            ' empty token gets 400 and an unknown one gets 401.
            Assert.Empty(PostOperation("getCredicardListTask", New With {.token = otherToken})("result"))
            Assert.Equal(400, CInt(PostOperation("getCredicardListTask", New With {.token = ""})("code")))
            Assert.Equal(401, CInt(PostOperation("getCredicardListTask", New With {.token = "unknown-token"})("code")))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y7_GetFormaPgtoList_GivesTheCoopsMethodsForTheCarTypeAndLanguage()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            ' The coop gets three forms: D and 32 with CarType 0 and E with CarType 2, at
            ' priorities 1 to 3.
            TestDb.Exec("INSERT INTO FormaPgto_Coop (CodGarnevio, PaID, CarType, Sigla, Descricao, Descricao_EN, Prioridade) VALUES " &
                        "(@p0, 0, 0, 'D', 'Dinheiro', 'Cash', 1), (@p0, 0, 0, '32', 'Cartão no app', 'Card in app', 2), (@p0, 0, 2, 'E', 'E-ticket', 'E-ticket', 3)", coop)

            Dim r = PostOperation("getFormaPgtoList", New With {token, .codGarnevio = coop, .lang = "en-us", .carType = 1})
            Assert.Equal(1, CInt(r("code")))
            ' For car type 1 in en-us the answer is D and 32 in priority order with their English
            ' texts, without E. So CarType 0 rows are offered to another car type, while the
            ' CarType 2 row is not.
            Assert.Equal({"D|Cash", "32|Card in app"}, r("result").Select(Function(f) CStr(f("sigla")) & "|" & CStr(f("descricao"))).ToArray())

            r = PostOperation("getFormaPgtoListTask", New With {token, .codGarnevio = coop, .lang = "pt-br", .carType = 2})
            ' For car type 2 in pt-br, E follows the CarType 0 rows in Prioridade order, and the
            ' texts are Portuguese.
            Assert.Equal({"D|Dinheiro", "32|Cartão no app", "E|E-ticket"}, r("result").Select(Function(f) CStr(f("sigla")) & "|" & CStr(f("descricao"))).ToArray())

            r = PostOperation("getFormaPgtoListTask", New With {.token = "unknown-token", .codGarnevio = coop})
            ' The refusal comes as code -1 with a Portuguese message in d; the list is not checked
            ' for this case.
            Assert.Equal(-1, CInt(r("code")))
            Assert.Equal("Token de acesso inválido", CStr(r("d")))

            ' The bot's list answers only the web app's key.
            Assert.Equal("403", CStr(PostOperation("GetSmartbotFormaPgtoList", New With {.codGarnevio = coop, .appToken = "wrong-key", .appUID = "wrong-app"})("returnCode")))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y8_GetSyroLorDiscountAllowed_AsksTheDispatchServerForBothEnds()
        Dim coop = UniqueCode("PY")
        ' The two areas' centres are 0.1 degree of latitude apart, about 11 km, which is more than
        ' either radius, so no point lies in both.
        TellDispatchCoop("{""CodGarnevio"":""" & coop & """,""Areas"":[{""PAId"":71,""PA"":""Centro"",""Lat"":-23.55,""Lng"":-46.63,""RadiusKm"":5,""DiscountAllowed"":true}," &
                         "{""PAId"":72,""PA"":""Norte"",""Lat"":-23.45,""Lng"":-46.63,""RadiusKm"":3,""DiscountAllowed"":false}]}")

        ' Both ends lie within about 1.5 km of area 71's centre, so both fall inside it and a
        ' discount is allowed.
        Dim r = PostOperation("GetSyroLorDiscountAllowed", New With {.codGarnevio = coop, .originLatitude = -23.55, .originLongitude = -46.63, .destinyLatitude = -23.56, .destinyLongitude = -46.64})
        Assert.True(CBool(r("discountAllowed")))
        Assert.Equal(71, CInt(r("destinyAreaInfoResult")("PAId")))

        ' The origin is in 71, which allows a discount, but the destination is area 72's centre,
        ' about 11 km from 71 and outside its 5 km. Because 72 refuses, the answer is false with
        ' returnCode 200 and destination area 72.
        r = PostOperation("GetSyroLorDiscountAllowedTask", New With {.codGarnevio = coop, .originLatitude = -23.55, .originLongitude = -46.63, .destinyLatitude = -23.45, .destinyLongitude = -46.63})
        Assert.False(CBool(r("discountAllowed")))
        Assert.Equal("200", CStr(r("returnCode")))
        Assert.Equal(72, CInt(r("destinyAreaInfoResult")("PAId")))

        ' A point outside every area of the coop.
        r = PostOperation("GetSyroLorDiscountAllowedTask", New With {.codGarnevio = coop, .originLatitude = 10.0, .originLongitude = 10.0, .destinyLatitude = -23.55, .destinyLongitude = -46.63})
        ' With the origin outside every area, the answer is 404 with no discount, even though the
        ' destination lies in area 71.
        Assert.False(CBool(r("discountAllowed")))
        Assert.Equal("404", CStr(r("returnCode")))
    End Sub

    <Fact>
    Public Sub Y9_GetCalculoCorrida_GivesTheCoopsFareSettingsToTheKeyHolder()
        Dim coop = NewCoop(Stone)
        Try
            ' The values are chosen so that each field can be told apart in the answer.
            TestDb.Exec("INSERT INTO Cooperativa_Tarifa (CodGarnevio, Bandeirada, KmRodado, FormulaKM, ValorMin, ValorMinDiscount, ValorMinOffType, DiscountRule, DiscountRuleType, MaxDiscountAllowed, PriceMinDiscountApp) " &
                        "VALUES (@p0, 5.5, 2.75, 1, 12, 10, 8, 2, 1, 15, 20)", coop)

            Dim r = GetOperation("GetCalculoCorrida?sAuthentication=" & Uri.EscapeDataString(CalculoKey) & "&sCodGarnevio=" & coop)
            Assert.Equal(1, CInt(r("c")))
            Dim v = r("v")
            ' The expected values follow the order of the reads below. KmRodado 2.75 comes back as
            ' valorKm and Bandeirada 5.5 as bandeirada, then the others in turn, ending with
            ' ValorMinDiscount 10, ValorMinOffType 8 and PriceMinDiscountApp 20.
            Assert.Equal({2.75, 5.5, 1, 12, 2, 1, 15, 10, 8, 20},
                         {CDbl(v("valorKm")), CDbl(v("bandeirada")), CDbl(v("formulaKM")), CDbl(v("valorMin")), CDbl(v("discountRule")), CDbl(v("discountRuleType")),
                          CDbl(v("maxDiscountAllowed")), CDbl(v("valorMinDiscount")), CDbl(v("valorMinOffType")), CDbl(v("priceMinDiscountApp"))})

            ' A wrong key with a coop code gives -2, while a wrong key with no code gives -3.
            Assert.Equal(-2, CInt(GetOperation("GetCalculoCorrida?sAuthentication=wrong-key&sCodGarnevio=" & coop)("c")))
            Assert.Equal(-3, CInt(GetOperation("GetCalculoCorrida?sAuthentication=wrong-key&sCodGarnevio=")("c")))
            r = GetOperation("GetCalculoCorridaTask?sAuthentication=&sCodGarnevio=" & UniqueCode("PY"))
            Assert.Equal(-1, CInt(r("c")))
            ' An empty key with an unknown code gives -1, and v is still present with valorKm 0.0.
            Assert.Equal(0.0, CDbl(r("v")("valorKm")))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub Y1_SetPayment_ValueAndAuthorizationRules()
        Dim coop = NewCoop(Stone), userId As Long, noCpfId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            ' This account has no CPF; its token is thrown away because only its ride is used,
            ' paid without a session.
            NewSession(coop, "", noCpfId)

            ' A value other than the ride's price is recorded for review.
            Dim ride = NewRide(coop, userId, "E", 25D)
            ' The value 31.40 differs from the ride's 25.00, so the ride is marked for review
            ' instead of paid.
            Dim r = GetOperation("setPaymentTask?sCorridaID=" & ride & "&sType=E&sValue=31.40&sAuthentication=AUT&sToken=" & token & "&sCPF=")
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("Revisão de valor solicitada.", CStr(r("D")))
            ' PaidStatus 2 with the value that was sent, 31.4, stored.
            Assert.Equal("2|31.4", ScalarText("SELECT CONCAT(PaidStatus, '|', PaymentValue) FROM Corrida WHERE CorridaID = @p0", ride))

            ' Without a token the first four digits of the passenger's CPF confirm it, at the ride's price.
            ride = NewRide(coop, userId, "PP", 18D)
            ' The account's CPF is 12345678901; 9999 does not match its first four digits, and
            ' 1234 in the next call does.
            Assert.Equal(-1, CInt(GetOperation("setPaymentTask?sCorridaID=" & ride & "&sType=PP&sValue=50&sAuthentication=&sToken=&sCPF=9999")("C")))
            Assert.Equal(1, CInt(GetOperation("setPaymentTask?sCorridaID=" & ride & "&sType=PP&sValue=50&sAuthentication=&sToken=&sCPF=1234")("C")))
            ' The stored value is the ride's 18 although 50 was sent, so a CPF-confirmed payment
            ' ignores the value in the request.
            Assert.Equal("1|18", ScalarText("SELECT CONCAT(PaidStatus, '|', PaymentValue) FROM Corrida WHERE CorridaID = @p0", ride))

            ' A passenger without a CPF can only be confirmed with a session: an empty CPF is no authorization.
            ride = NewRide(coop, noCpfId, "PP", 18D)
            Assert.Equal(-1, CInt(GetOperation("setPaymentTask?sCorridaID=" & ride & "&sType=PP&sValue=0&sAuthentication=&sToken=&sCPF=")("C")))
            Assert.Equal("0", ScalarText("SELECT PaidStatus FROM Corrida WHERE CorridaID = @p0", ride))

            ' Payment forms settled outside the app are confirmed without a record.
            ride = NewRide(coop, userId, "D", 15D)
            ' This is the same setPaymentTask call as above with form D and a valid session.
            r = GetOperation("setPaymentTask?sCorridaID=" & ride & "&sType=D&sValue=15&sAuthentication=&sToken=" & token & "&sCPF=")
            Assert.Equal("Pagamento confirmado.", CStr(r("D")))
            ' The answer says confirmed, yet PaidStatus stays 0.
            Assert.Equal("0", ScalarText("SELECT PaidStatus FROM Corrida WHERE CorridaID = @p0", ride))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y2_SetCredicardPayment_ChargesTheRidesPriceInCents()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim ride = NewRide(coop, userId, "32", 20D, NewCard(token, "4111111111111111"))
            ' The charge is refused, but it still reaches the gateway's journal, and the journal
            ' is all this test reads.
            Approve("stone", 0)
            PostOperation("setCredicardPayment", PayRequest(token, ride))
            Dim orderKey = ScalarText("SELECT EStoneOrderKey FROM Corrida WHERE CorridaID = @p0", ride)
            ' The ride's EStoneOrderKey picks out this ride's charges in the journal, and Last
            ' takes the most recent one.
            Dim charge = Journal("stone").Where(Function(j) CStr(j("orderKey")) = orderKey).Last()
            ' 20.00 times 100 gives 2000 cents, and the ride row keeps 20.
            Assert.Equal(2000, CLng(charge("amountInCents")))
            Assert.Equal("20", ScalarText("SELECT PaymentValue FROM Corrida WHERE CorridaID = @p0", ride))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y2_SetCredicardPayment_CardAndAuthorizationChecks()
        Dim coop = NewCoop(Stone), userId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim card = NewCard(token, "4111111111111111")
            Dim ride = NewRide(coop, userId, "32", 20D, card)
            Approve("stone", 0)

            ' A card the passenger does not have.
            Dim r = PostOperation("setCredicardPayment", PayRequest(token, ride, Guid.NewGuid().ToString()))
            ' A fresh GUID names no card of the account, so the call is refused before any charge.
            Assert.Equal("Cartão não cadastrado.", CStr(r("D")))

            ' Forced by the driver: the CPF prefix must be the passenger's; then the gateway decides.
            r = PostOperation("setCredicardPayment", PayRequest("unknown-token", ride, force:=1, cpf:="9999"))
            ' With force 1 the unknown token is passed over, but the CPF prefix 9999 does not
            ' match 12345678901, so authentication fails.
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Ocorreu um erro de autenticação ao confirmar o pagamento", CStr(r("D")))
            ' Forced with no CPF: refused as a bad token unless it is the dispatch's.
            r = PostOperation("setCredicardPayment", PayRequest("unknown-token", ride, force:=1))
            ' With no CPF and an unknown token the answer is -1 with an empty message.
            Assert.Equal({"-1", ""}, {CStr(r("C")), CStr(r("D"))})
            r = PostOperation("setCredicardPayment", PayRequest("unknown-token", ride, force:=1, cpf:="1234"))
            ' The prefix 1234 matches, so authorization passes, and the refusal comes from the
            ' gateway because no approval is armed.
            Assert.Equal("Pagamento não autorizado.", CStr(r("D")))

            ' A charge the gateway captured before, not yet marked on the ride: confirmed without a new charge.
            Dim captured = NewRide(coop, userId, "32", 20D, card)
            ' Status 6 and an order key set by hand make the ride look as if an earlier charge was
            ' captured.
            TestDb.Exec("UPDATE Corrida SET EStoneCreditCardTransactionStatus = 6, EStoneOrderKey = @p1 WHERE CorridaID = @p0", captured, Guid.NewGuid().ToString())
            Dim charges = Journal("stone").Count
            r = PostOperation("setCredicardPayment", PayRequest(token, captured))
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("1", ScalarText("SELECT PaidStatus FROM Corrida WHERE CorridaID = @p0", captured))
            ' The journal count is the same before and after the call, so the confirmation sent no
            ' charge.
            Assert.Equal(charges, Journal("stone").Count)
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Y2_SetCredicardPayment_TuCompraAndPagarMeAnswersAreRecorded()
        Dim tuCompraCoop = NewCoop(TuCompra), pagarMeCoop = NewCoop(PagarMe), userId As Long, otherId As Long
        Try
            Dim token = NewSession(tuCompraCoop, "12345678901", userId)
            Dim ride = NewRide(tuCompraCoop, userId, "CS", 30D, NewCard(token, "4111111111111111"))
            Approve("tucompra", 0)
            ' Refused with no approval armed, then approved once an approval is armed, on the same
            ' ride.
            Assert.Equal(-1, CInt(PostOperation("setCredicardPayment", PayRequest(token, ride))("C")))
            Approve("tucompra", 1)
            Assert.Equal(1, CInt(PostOperation("setCredicardPayment", PayRequest(token, ride))("C")))
            ' Status 6, paid, and an authorization number above 0 from this gateway.
            Assert.Equal("1|6|1", ScalarText("SELECT CONCAT(PaidStatus, '|', EStoneCreditCardTransactionStatus, '|', TuCompraNumeroAutorizacion > 0) FROM Corrida WHERE CorridaID = @p0", ride))
            ' This gateway's attempts go into Corrida_EstoneHistory too, with the same 2 then 6.
            Assert.Equal("2,6", ScalarText("SELECT GROUP_CONCAT(CreditCardTransactionStatus ORDER BY EstoneHistoryID) FROM Corrida_EstoneHistory WHERE CorridaID = @p0", ride))

            ' Nothing can make the in-service Pagar.me stand-in approve: its refusal is carried through.
            Dim otherToken = NewSession(pagarMeCoop, "98765432100", otherId)
            ' The card is registered through NewCard, whose assertion shows that registration at
            ' this gateway succeeds even though its charges are refused.
            ride = NewRide(pagarMeCoop, otherId, "32", 42.5D, NewCard(otherToken, "4000000000000010"))
            Dim r = PostOperation("setCredicardPayment", PayRequest(otherToken, ride))
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Pagamento não autorizado.", CStr(r("D")))
            Assert.Equal("0|2", ScalarText("SELECT CONCAT(PaidStatus, '|', EStoneCreditCardTransactionStatus) FROM Corrida WHERE CorridaID = @p0", ride))
            ' This gateway's attempt is kept in its own history table with the status failed.
            Assert.Equal("failed", ScalarText("SELECT Status FROM Corrida_PagarmeHistory WHERE CorridaID = @p0", ride))
        Finally
            Approve("tucompra", 0)
            RemoveCoop(tuCompraCoop)
            RemoveCoop(pagarMeCoop)
        End Try
    End Sub

    <Fact>
    Public Sub Y3_SetCredicard_BrandGatewayAndReactivationRules()
        Dim coop = NewCoop(TuCompra), pagarMeCoop = NewCoop(PagarMe), userId As Long, otherId As Long
        Try
            Dim token = NewSession(coop, "12345678901", userId)
            Dim card = New With {token, .creditCardBrand = 1, .creditCardNumber = "4111111111111111", .expMonth = 12, .expYear = Date.Today.Year + 3, .holderName = "PAGADOR TESTE", .securityCode = 123}

            ' Brand 4 is refused with 403 before any card is stored; brands 1 and 2 pass in these
            ' tests.
            Assert.Equal(403, CInt(PostOperation("setCredicardTask", New With {token, .creditCardBrand = 4, card.creditCardNumber, card.expMonth, card.expYear, card.holderName, card.securityCode})("code")))

            ' TuCompra charges the card data itself: stored without a gateway key.
            Dim id = CStr(PostOperation("setCredicardTask", card)("eStoneCard")("UserCardIDentifier"))
            ' PaymentAPIId 2 is the coop's gateway; the second field is the comparison's 1 or 0.
            Assert.Equal("2|1", ScalarText("SELECT CONCAT(PaymentAPIId, '|', InstantBuyKey = '00000000-0000-0000-0000-000000000000') FROM User_Card WHERE UserCardIDentifier = @p0", id))

            ' A removed card registered again comes back as the same card.
            PostOperation("setRemoveCredicardTask", New With {token, .userCardIDentifier = id})
            Dim r = PostOperation("setCredicardTask", card)
            ' Code 4 with the same identifier, and Active is back to 1.
            Assert.Equal(4, CInt(r("code")))
            Assert.Equal(id, CStr(r("eStoneCard")("UserCardIDentifier")))
            Assert.Equal("1", ScalarText("SELECT Active + 0 FROM User_Card WHERE UserCardIDentifier = @p0", id))

            ' Registered inside an area with a gateway of its own (Stone in the sample area CENTRO), the card keeps it.
            TestDb.Exec("INSERT INTO Cooperativa_PaymentAPI (CodGarnevio, PaID, PaymentAPIId, EStoneMessage, EStoneMerchantKey) " &
                        "SELECT CodGarnevio, 9001, 1, EStoneMessage, EStoneMerchantKey FROM Cooperativa_PaymentAPI WHERE CodGarnevio = @p0", coop)
            ' The area row copies the coop's message and merchant key with gateway 1. The new
            ' number makes this a fresh registration (code 1), sent with coordinates, and the card
            ' gets PaymentAPIId 1 from the area row instead of 2 from the coop row.
            r = PostOperation("setCredicard", New With {token, card.creditCardBrand, .creditCardNumber = "4000000000000002", card.expMonth, card.expYear, card.holderName, card.securityCode, .latitude = -23.55, .longitude = -46.63})
            Assert.Equal(1, CInt(r("code")))
            Assert.Equal("1", ScalarText("SELECT PaymentAPIId FROM User_Card WHERE UserCardIDentifier = @p0", CStr(r("eStoneCard")("UserCardIDentifier"))))

            ' A Pagar.me coop tokenizes the card at its gateway first.
            Dim otherToken = NewSession(pagarMeCoop, "98765432100", otherId)
            ' The coop's only gateway row names gateway 3, and the stored card carries that id.
            r = PostOperation("setCredicard", New With {.token = otherToken, card.creditCardBrand, card.creditCardNumber, card.expMonth, card.expYear, card.holderName, card.securityCode})
            Assert.Equal(1, CInt(r("code")))
            Assert.Equal("3", ScalarText("SELECT PaymentAPIId FROM User_Card WHERE UserCardIDentifier = @p0", CStr(r("eStoneCard")("UserCardIDentifier"))))
        Finally
            RemoveCoop(coop)
            RemoveCoop(pagarMeCoop)
        End Try
    End Sub

    <Fact>
    Public Sub Y7_GetSmartbotFormaPgtoList_GivesTheDispatchServersListToTheWebApp()
        ' Both values come from the test project's config, and the assertion stops the test with a
        ' message if either is missing.
        Dim key = Configuration.ConfigurationManager.AppSettings("AUTH_WEB")
        Dim app = Configuration.ConfigurationManager.AppSettings("APP_UID_Web")
        Assert.False(String.IsNullOrEmpty(key) OrElse String.IsNullOrEmpty(app), "tests/App.config needs the service's AUTH_WEB and one APP_UID_Web")
        Dim coop = UniqueCode("PY")
        ' The list gives D Order 2 and 32 Order 1, so any order in the answer other than insertion
        ' order is visible.
        TellDispatchCoop("{""CodGarnevio"":""" & coop & """,""PaymentTypes"":[{""Abrev"":""D"",""Description"":""Dinheiro"",""Order"":2},{""Abrev"":""32"",""Description"":""Cartão"",""Order"":1,""OffType"":1}]}")

        ' APP_UID_Web may hold several ids separated by ';', and the first one is sent.
        Dim r = PostOperation("GetSmartbotFormaPgtoListTask", New With {.codGarnevio = coop, .appToken = key, .appUID = app.Split(";"c)(0)})
        Assert.Equal("200", CStr(r("returnCode")))
        ' The list is sorted by Order, so 32 (Order 1) comes before D (Order 2).
        Assert.Equal({"32|Cartão", "D|Dinheiro"}, r("value").Select(Function(p) CStr(p("Abrev")) & "|" & CStr(p("Description"))).ToArray())
        ' With the web app's key, an unknown coop code gets 404 and an empty code gets 403.
        Assert.Equal("404", CStr(PostOperation("GetSmartbotFormaPgtoList", New With {.codGarnevio = UniqueCode("PY"), .appToken = key, .appUID = app.Split(";"c)(0)})("returnCode")))
        Assert.Equal("403", CStr(PostOperation("GetSmartbotFormaPgtoList", New With {.codGarnevio = "", .appToken = key, .appUID = app.Split(";"c)(0)})("returnCode")))
    End Sub

End Class
