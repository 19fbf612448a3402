''' <summary>
''' The message jobs (M1-M4) through the started service: push notifications, ride SMS to the passenger, SMS of
''' the ops and "send my location by e-mail". A message is read where it arrives: the journals of the stand-in
''' servers (fcm, sms) and, for the location mail, the database's mail queue (DBMail_Queue). Each test makes its
''' own coop, rides, accounts and sessions with unique codes and removes them in Finally.
''' </summary>
Public Class MessageTests

    Private Const SendSmsToken As String = "YOUR-SEND-SMS-TOKEN"

    ' ---------------------------------------------------------------- helpers

    ''' <summary>The pushes the FCM stand-in took for this receiver, oldest first.</summary>
    Private Shared Function PushesTo(sendTo As String) As List(Of Newtonsoft.Json.Linq.JToken)
        Return Journal("fcm").Where(Function(i) CStr(i("message")("to")) = sendTo).ToList
    End Function

    ''' <summary>A ride of the coop (made "Coop Msg" if new), driver 42, plate ABC1234, arriving in 7 minutes.</summary>
    Private Shared Function NewRide(coop As String, cellphone As String, Optional status As String = "T", Optional userId As Long = 0) As Integer
        TestDb.Exec("INSERT IGNORE INTO Cooperativa (CodigoSS, NomeFantasia) VALUES (@p0, 'Coop Msg')", coop)
        Return CInt(TestDb.Exec("INSERT INTO Corrida (CodigoSS, Passageiro, Celular, Titulo, Placa, FlgStatus, DataSolic, UsuarioID) " &
                                "VALUES (@p0, 'Passageiro', @p1, '42', 'ABC1234', @p2, NOW() + INTERVAL 7 MINUTE + INTERVAL 30 SECOND, @p3)",
                                coop, cellphone, status, userId))
    End Function

    Private Shared Sub DropRides(coop As String)
        TestDb.Exec("DELETE FROM Corrida WHERE CodigoSS = @p0", coop)
        TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", coop)
    End Sub

    Private Shared Function FcmBody(fields As String) As String
        Return "{" & fields & ",""title"":""Oi"",""text"":""Seu carro"",""action"":""RIDE"",""dataValues"":""" &
               Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("{""corrida"":""77""}")) & """}"
    End Function

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub M1_Push_ReachesFcm()
        Dim userId As Long
        Dim session = NewSession("Msg", userId)
        Dim coop = UniqueCode("M")
        Try
            ' To a registration token given by the caller, with the data values decoded into the message.
            Dim device = UniqueCode("dev")
            Dim answer = Json(PostJson("/Service.svc/sendFCMGoogle", FcmBody("""sendTo"":""" & device & """,""notification"":true")))
            Assert.Equal(1, CInt(answer("code")))
            Dim push = PushesTo(device).Single
            Assert.Equal("77", CStr(push("message")("data")("corrida")))
            Assert.Equal("Seu carro", CStr(push("message")("notification")("body")))
            ' To a topic, which FCM answers with its message_id.
            Assert.Equal(1, CInt(Json(PostJson("/Service.svc/sendFCMGoogle", FcmBody("""sendTo"":""/topics/" & device & """")))("code")))

            ' To the devices of a ride's passenger.
            Dim device2 = UniqueCode("dev")
            TestDb.Exec("INSERT INTO User_Device (DeviceToken, UserID) VALUES (@p0, @p1)", device2, userId)
            Dim ride = NewRide(coop, "55" & NewCellphone(), "T", userId)
            Assert.Equal(1, CInt(Json(PostJson("/Service.svc/sendFCMGoogleTask", FcmBody("""corridaId"":" & ride)))("code")))
            Assert.Equal("RIDE", CStr(PushesTo(device2).Single()("message")("data")("action")))

            ' Nobody to send to.
            Dim refused = Json(PostJson("/Service.svc/sendFCMGoogle", "{""title"":""Oi""}"))
            Assert.Equal(-1, CInt(refused("code")))
            Assert.Equal("Invalid input parameters.", CStr(refused("d1")))
        Finally
            DropRides(coop)
            RemoveAccount(userId)
        End Try
    End Sub

    <Fact>
    Public Sub M2_RideSms_ReachesPassenger()
        Dim coop = UniqueCode("M")
        Dim phone = "55" & NewCellphone()
        Try
            Dim ride = NewRide(coop, phone)
            Assert.Equal(1, CInt(Json(GetText("/Service.svc/setSendSMSDispatch?sCorridaID=" & ride))("C")))
            Assert.Equal("Seu táxi será o 42 da Cooperativa Coop Msg de placa ABC1234. Previsao de chegada: 7 min. A RodaCerta agradece a preferência.", SmsTo(phone).Last)

            Assert.Equal("1", GetText("/Service.svc/sendSMSClient?sCorridaID=" & ride & "&sMsg=Chegando%20em%20breve&sTipoMsg=0"))
            Assert.Equal("Chegando em breve", SmsTo(phone).Last)
            Assert.Equal("1", GetText("/Service.svc/sendSMSClientPost?sCorridaID=" & ride & "&sMsg=&sTipoMsg=2"))
            Assert.Equal("Seu táxi 42 da Cooperativa Coop Msg encontra-se no local. IxneVio agradece a preferência.", SmsTo(phone).Last)

            ' An unknown ride: no phone to send to.
            Dim count = SmsTo(phone).Count
            Assert.Equal(-1, CInt(Json(GetText("/Service.svc/setSendSMSDispatchTask?sCorridaID=" & (ride + 100000)))("C")))
            Assert.Equal("0", GetText("/Service.svc/sendSMSClientTask?sCorridaID=" & (ride + 100000) & "&sMsg=x&sTipoMsg=0"))
            Assert.Equal(count, SmsTo(phone).Count)
        Finally
            DropRides(coop)
        End Try
    End Sub

    <Fact>
    Public Sub M3_SendSms_ReachesRelay()
        Dim phone = "55" & NewCellphone()
        Dim answer = Json(GetText("/Service.svc/SendSMS?Token=" & SendSmsToken & "&cellphone=" & phone & "&message=Teste%201&provider=2"))
        Assert.Equal("OK", CStr(answer("v")))
        Assert.Equal("OK", CStr(Json(GetText("/Service.svc/SendSMStask?Token=" & SendSmsToken & "&cellphone=" & phone & "&message=Teste%202&provider=1"))("v")))
        Assert.Equal({"Teste 1", "Teste 2"}, SmsTo(phone))
        Dim sent = Journal("sms").Last(Function(i) CStr(i("cellPhone")) = phone)
        Assert.Equal(1, CInt(sent("providerCode")))

        ' A wrong token sends nothing.
        Assert.Equal("null", GetText("/Service.svc/SendSMS?Token=wrong&cellphone=" & phone & "&message=Teste%203&provider=1"))
        Assert.Equal(2, SmsTo(phone).Count)
    End Sub

    <Fact>
    Public Sub M4_LocationByEmail_IsMailed()
        Dim userId As Long
        Dim session = NewSession("Msg", userId)
        Dim email = UniqueCode("loc") & "@example.com"
        Try
            Dim answer = Json(PostJson("/Service.svc/SendLocationToEmail", "{""token"":""" & session & """,""email"":""" & email & """,""lang"":""en-us"",""latitude"":-23.55052,""longitude"":-46.633308}"))
            Assert.Equal(200, CInt(answer("code")))
            Assert.Equal("Location sent", CStr(answer("d")))
            Assert.Equal("My location", CStr(Scalar("SELECT Subject FROM DBMail_Queue WHERE Recipients = @p0", email)))
            Assert.Contains("q=-23.550520,-46.633308", CStr(Scalar("SELECT Body FROM DBMail_Queue WHERE Recipients = @p0", email)))

            Dim answer2 = Json(PostJson("/Service.svc/SendLocationToEmailTask", "{""token"":""" & session & """,""email"":""" & email & """,""latitude"":-22.9,""longitude"":-43.2}"))
            Assert.Equal("Localização enviada", CStr(answer2("d")))
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM SSGPS_SendLocation WHERE Email = @p0 AND UserID = @p1", email, userId)))

            ' A session that does not exist.
            Assert.Equal(401, CInt(Json(PostJson("/Service.svc/SendLocationToEmail", "{""token"":""" & UniqueCode("NO") & """,""email"":""" & email & """,""latitude"":-22.9,""longitude"":-43.2}"))("code")))
        Finally
            TestDb.Exec("DELETE FROM DBMail_Queue WHERE Recipients = @p0", email)
            TestDb.Exec("DELETE FROM SSGPS_SendLocation WHERE Email = @p0", email)
            RemoveAccount(userId)
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules

    ''' <summary>The arrival text of the ride SMS: "N min", or "menos de um minuto" when the ride has no estimate
    ''' (status P), in each of the three builders.</summary>
    <Fact>
    Public Sub RideSms_ArrivalText()
        Dim coop = UniqueCode("M")
        Dim phone = "55" & NewCellphone()
        Dim phone2 = "55" & NewCellphone()
        Try
            Dim ride = NewRide(coop, phone)
            Assert.Equal("1", GetText("/Service.svc/sendSMSClient?sCorridaID=" & ride & "&sMsg=&sTipoMsg=1"))
            Assert.Contains("Previsao de chegada: 7 min. A TáxiON", SmsTo(phone).Last)
            Assert.Equal("1", GetText("/Service.svc/sendSMSClientPost?sCorridaID=" & ride & "&sMsg=&sTipoMsg=4"))
            Assert.Contains("de placa ABC1234. Previsao de chegada: 7 min. A IxneVio", SmsTo(phone).Last)

            Dim waiting = NewRide(coop, phone2, "P")
            Assert.Equal("1", GetText("/Service.svc/sendSMSClientTask?sCorridaID=" & waiting & "&sMsg=&sTipoMsg=4"))
            Assert.Contains("Previsao de chegada: menos de um minuto. A TáxiON", SmsTo(phone2).Last)
            Assert.Equal("1", GetText("/Service.svc/sendSMSClientPost?sCorridaID=" & waiting & "&sMsg=&sTipoMsg=3"))
            Assert.Contains("está no trânsito e pode atrasar um pouco", SmsTo(phone2).Last)
        Finally
            DropRides(coop)
        End Try
    End Sub

    ''' <summary>A push for a sender with its own Firebase project goes with that sender's server key; an unknown
    ''' sender sends nothing. A session token reaches the devices of its account.</summary>
    <Fact>
    Public Sub Push_SenderKeyAndSession()
        Dim userId As Long
        Dim session = NewSession("Msg", userId)
        Dim sender = Guid.NewGuid.ToString
        Dim key = UniqueCode("key")
        Try
            TestDb.Exec("INSERT INTO FCM_ServerKey (FCMServerKeySS, ServerKey) VALUES (@p0, @p1)", sender, key)
            Dim device = UniqueCode("dev")
            Assert.Equal(1, CInt(Json(PostJson("/Service.svc/sendFCMGoogle", FcmBody("""sendTo"":""" & device & """,""fcmServerKeySS"":""" & sender & """")))("code")))
            Assert.Equal(key, CStr(PushesTo(device).Single()("serverKey")))

            Dim device2 = UniqueCode("dev")
            Assert.Equal(-1, CInt(Json(PostJson("/Service.svc/sendFCMGoogleTask", FcmBody("""sendTo"":""" & device2 & """,""fcmServerKeySS"":""" & Guid.NewGuid.ToString & """")))("code")))
            Assert.Empty(PushesTo(device2))

            TestDb.Exec("INSERT INTO User_Device (DeviceToken, UserID) VALUES (@p0, @p1)", device2, userId)
            Assert.Equal(1, CInt(Json(PostJson("/Service.svc/sendFCMGoogleTask", FcmBody("""token"":""" & session & """")))("code")))
            Assert.Equal("local-fcm-key", CStr(PushesTo(device2).Single()("serverKey")))
        Finally
            TestDb.Exec("DELETE FROM FCM_ServerKey WHERE FCMServerKeySS = @p0", sender)
            RemoveAccount(userId)
        End Try
    End Sub

    ''' <summary>The location mail is refused, with the reason in the asked language, for a bad e-mail or position,
    ''' and the request without a token is refused before the session is looked at.</summary>
    <Fact>
    Public Sub LocationByEmail_Refusals()
        Dim userId As Long
        Dim session = NewSession("Msg", userId)
        Try
            Dim badMail = Json(PostJson("/Service.svc/SendLocationToEmail", "{""token"":""" & session & """,""email"":""ana.example.com"",""lang"":""es"",""latitude"":-22.9,""longitude"":-43.2}"))
            Assert.Equal(400, CInt(badMail("code")))
            Assert.Equal("Correo electrónico no válido", CStr(badMail("d")))
            Dim badPlace = Json(PostJson("/Service.svc/SendLocationToEmail", "{""token"":""" & session & """,""email"":""ana@example.com"",""latitude"":0,""longitude"":0}"))
            Assert.Equal("Localização inválida", CStr(badPlace("d")))
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM SSGPS_SendLocation WHERE UserID = @p0", userId)))
            Dim noToken = Json(PostJson("/Service.svc/SendLocationToEmail", "{""token"":"""",""email"":""ana@example.com"",""latitude"":-22.9,""longitude"":-43.2}"))
            Assert.Equal(400, CInt(noToken("code")))
            Assert.Equal("Invalid input parameters", CStr(noToken("d")))
        Finally
            RemoveAccount(userId)
        End Try
    End Sub

End Class
