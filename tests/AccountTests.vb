''' <summary>
''' The accounts jobs (A1-A6) through the started service. Each test makes its own cooperative (the
''' company a registration needs) and removes it, with the registrations and accounts made for it, in
''' Finally. A code sent to a user is read where the user would get it: the SMS relay stand-in's journal.
''' </summary>
Public Class AccountTests

    ''' <summary>
    ''' A5 expects the started service to accept this value as sAuthentication for
    ''' sendManualActiveUser, while "wrong" is refused, so it has to match the key that service is
    ''' configured with.
    ''' </summary>
    Private Const ManualActivationKey As String = "YOUR_MANUAL_ACTIVATION_KEY"

    ''' <summary>
    ''' Deletes the cooperative's pre-registrations and accounts, matched on its CodigoSS, and then
    ''' the cooperative row itself, so nothing a test made under that code is left behind; each test
    ''' that calls NewCoop calls this from Finally.
    ''' </summary>
    Private Shared Sub RemoveCoop(code As String)
        TestDb.Exec("DELETE FROM User_Temp WHERE CodigoSS = @p0", code)
        TestDb.Exec("DELETE FROM `User` WHERE CodigoSS = @p0", code)
        TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", code)
    End Sub

    ''' <summary>C of a cResponse answer, or the bare Integer answer.</summary>
    Private Shared Function Code(answer As String) As Integer
        ' A cResponse answer carries its code as "C":n; for {"C":-1,"V":"..."} the group holds
        ' "-1" and the result is -1.
        Dim m = Text.RegularExpressions.Regex.Match(answer, """C"":(-?\d+)")
        If m.Success Then Return CInt(m.Groups(1).Value)
        ' A bare answer such as " 3 " gives 3 once trimmed; an answer that is neither form makes
        ' CInt throw, which fails the test with a cast error rather than an assertion.
        Return CInt(answer.Trim)
    End Function

    ''' <summary>The four-digit code of the last SMS sent to this cellphone.</summary>
    Private Shared Function SmsCode(cellphone As String) As String
        ' Fails the test at once when no message has reached this phone, instead of later parsing
        ' a missing text.
        Dim texts = SmsTo(cellphone)
        Assert.NotEmpty(texts)
        ' Only the newest message counts, and \b keeps a four-digit run inside a longer number
        ' from matching: in "use 4821 para ativar" the result is "4821".
        Return Text.RegularExpressions.Regex.Match(texts.Last, "\b\d{4}\b").Value
    End Function

    ''' <summary>A phone registration through newUserPost2 (password given): the code goes by SMS.</summary>
    Private Shared Function RegisterByPhone(coop As String, cellphone As String) As String
        ' Sends no e-mail and SMSLogin=false; callers pass the raw answer to Code when they need
        ' its result.
        Return GetText("/Service.svc/newUserPost2?Name=Teste&Email=&Cellphone=" & cellphone & "&Password=pw1&FacebookID=&Login=&CodigoSS=" & coop & "&SystemOP=1&SMSLogin=false")
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub A1_Register_EveryVariantSavesAPreRegistrationAndSendsItsCodeBySms()
        ' The returned code is used both as CompanyID and as CodigoSS, and RemoveCoop later
        ' removes everything made under it.
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            ' Each variant gets a fresh phone, so SmsCode reads only the message this variant
            ' caused.
            For Each op In {"newUserPost", "newUserPostTask", "newUserPost2", "newUserPost2Task", "newUserPost3", "newUserPost3Task", "newUserPost4", "newUserPost4Task"}
                Dim phone = NewCellphone()
                ' %2B55 is "+55" URL-encoded, so every variant is sent the phone with its country
                ' prefix, while SmsCode and the cleanup below look it up without one.
                Dim answer = GetText("/Service.svc/" & op & "?Name=Ana&Email=&Cellphone=%2B55" & phone & "&Password=pw1&FacebookID=&Login=&CompanyID=" & coop & "&CodigoSS=" & coop & "&SystemOP=1&SMSLogin=false")
                Assert.True(Code(answer) = 1, op & ": " & answer)
                Dim stored = SmsCode(phone)
                ' Clears this variant's pre-registration, matched on phone, the code from the SMS
                ' and the cooperative, before the next variant runs.
                TestDb.Exec("DELETE FROM User_Temp WHERE Cellphone = @p0 AND Verification_Code = @p1 AND CodigoSS = @p2", phone, stored, coop)
            Next
            ' newUser takes the account as a JSON body and sends the code by e-mail.
            Dim email = UniqueCode("ana") & "@example.com"
            Assert.Equal("1", PostJson("/Service.svc/newUser?type=&sCodigoSS=" & coop & "&sSO=1", "{""Name"":""Ana"",""Email"":""" & email & """,""Password"":""pw1""}"))
            ' The mistake it checks for: a company the service does not know.
            Dim refused = GetText("/Service.svc/newUserPost4?Name=Ana&Email=&Cellphone=" & NewCellphone() & "&Password=pw1&CodigoSS=" & UniqueCode("NONE"))
            ' UniqueCode gives a code that no cooperative carries, so the company lookup fails and
            ' the service answers -1.
            Assert.Equal(-1, Code(refused))
            Assert.Contains("Empresa não informada", refused)
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    ''' <summary>
    ''' The login given as "email" may be the bare phone or the phone with +55; both forms are tried
    ''' below.
    ''' </summary>
    <Fact>
    Public Sub A2_Activate_WithTheCodeFromTheSmsCreatesTheAccount()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            Dim phone = NewCellphone()
            Assert.Equal(1, Code(RegisterByPhone(coop, phone)))
            Dim sms = SmsCode(phone)
            ' Picks a four-digit code that surely differs from the real one: "1000", unless the
            ' SMS code is itself "1000", in which case "1001".
            Dim wrong = If(sms = "1000", "1001", "1000")
            ' A wrong code answers 4 and must not create the account, since the right code is
            ' accepted on the next line.
            Assert.Equal(4, Code(GetText("/Service.svc/accountValidatePost?code=" & wrong & "&email=" & phone)))
            Assert.Equal(1, Code(GetText("/Service.svc/accountValidatePost?code=" & sms & "&email=%2B55" & phone)))
            Assert.Equal(coop, ScalarText("SELECT CodigoSS FROM `User` WHERE Cellphone = @p0", phone))
            ' The Integer variant on a second registration; an unknown login answers 3.
            Dim phone2 = NewCellphone()
            RegisterByPhone(coop, phone2)
            ' accountValidate answers the bare Integer, so it is compared as text, not through
            ' Code.
            Assert.Equal("1", GetText("/Service.svc/accountValidate?code=" & SmsCode(phone2) & "&email=" & phone2))
            ' A fresh phone was never registered, so the Task variant answers 3 for an unknown
            ' login.
            Assert.Equal("3", GetText("/Service.svc/accountValidateTask?code=1234&email=" & NewCellphone()))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub A3_CompletePreRegistration_SetsNameAndPasswordAndAnswersTheAccountId()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            ' Registered without a password: a pre-registration (Save gives 4) with its code by SMS.
            Dim phone = NewCellphone()
            Assert.Equal(1, Code(GetText("/Service.svc/newUserPost3?Name=&Email=&Cellphone=" & phone & "&Password=&CodigoSS=" & coop)))
            Dim sms = SmsCode(phone)
            Dim email = UniqueCode("cid") & "@example.com"
            ' The SMS code goes in as a JSON number, not a string; "active":false is sent here but
            ' left out of the later noCode body.
            Dim body = "{""code"":" & sms & ",""cellphone"":""" & phone & """,""email"":""" & email & """,""name"":""Cid"",""password"":""pw2"",""active"":false}"
            Dim answer = PostJson("/Service.svc/AccountValidateAndEdit", body)
            Assert.Equal(1, Code(answer))
            ' V of the answer is the new account's LoginTokenSID, checked against the row that has
            ' this phone, e-mail and the name Cid.
            Dim sid = Newtonsoft.Json.Linq.JObject.Parse(answer)("V").ToString
            Assert.Equal(sid, ScalarText("SELECT LoginTokenSID FROM `User` WHERE Cellphone = @p0 AND Email = @p1 AND Name = 'Cid'", phone, email))
            ' Again: the account exists now.
            Assert.Equal(3, Code(PostJson("/Service.svc/AccountValidateAndEditTask", body)))
            ' The mistake it checks for: no code.
            Dim noCode = PostJson("/Service.svc/AccountValidateAndEdit", "{""code"":0,""cellphone"":""" & phone & """,""email"":""" & email & """,""name"":""Cid"",""password"":""pw2""}")
            ' A code of 0 counts as no code at all and answers 4 with its message.
            Assert.Equal(4, Code(noCode))
            Assert.Contains("Código deve ser informado", noCode)
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub A4_ResendActivationCode_SendsANewCodeThatActivatesTheAccount()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            Dim phone = NewCellphone()
            RegisterByPhone(coop, phone)
            Dim first = SmsCode(phone)
            ' Within a minute of the last code a resend is refused (RESETACTIVATECODE_LASTSENDINTEVAL_ACTIVE).
            Assert.Equal("-1", GetText("/Service.svc/ReSendActivateCode?Email=" & phone))
            ' Backdates the last send by two minutes, past the one-minute interval, so the next
            ' resend is allowed; NOW() - INTERVAL is MySQL syntax.
            TestDb.Exec("UPDATE User_Temp SET LastSend = NOW() - INTERVAL 2 MINUTE WHERE Cellphone = @p0", phone)
            ' The count before the resend, so exactly one new SMS can be asserted.
            Dim sent = SmsTo(phone).Count
            Assert.Equal("1", GetText("/Service.svc/ReSendActivateCode?Email=%2B55" & phone))
            Assert.Equal(sent + 1, SmsTo(phone).Count)
            Dim second = SmsCode(phone)
            ' The resend stores its new code in place of the old one, so the stored value must
            ' equal the newest SMS.
            Assert.Equal(second, ScalarText("SELECT Verification_Code FROM User_Temp WHERE Cellphone = @p0", phone))
            ' The variant without the interval sends at once.
            Assert.Equal("1", GetText("/Service.svc/ReSendActivateCodeTask?Email=" & phone))
            ' The Task variant sent even though the previous code went out moments before.
            Assert.Equal(sent + 2, SmsTo(phone).Count)
            ' The newest code activates the account, which shows the resend replaced the
            ' registration's code.
            Assert.Equal(1, Code(GetText("/Service.svc/accountValidatePost?code=" & SmsCode(phone) & "&email=" & phone)))
            ' An unknown login.
            Assert.Equal("-1", GetText("/Service.svc/ReSendActivateCodeTask?Email=" & NewCellphone()))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub A5_ManualActivation_SendsTheActivationLinkOfThePreRegistration()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            Dim phone = NewCellphone()
            RegisterByPhone(coop, phone)
            Dim sms = SmsCode(phone)
            ' Baseline count, so the wrong key can be shown to send nothing.
            Dim sent = SmsTo(phone).Count
            ' A wrong key: nothing is done.
            Assert.Equal("null", GetText("/Service.svc/sendManualActiveUser?sAuthentication=wrong&sUsername=" & phone))
            Assert.Equal(sent, SmsTo(phone).Count)
            Assert.Equal(1, Code(GetText("/Service.svc/sendManualActiveUser?sAuthentication=" & ManualActivationKey & "&sUsername=" & phone)))
            Dim link = SmsTo(phone).Last
            ' Takes everything after "activeuser?code=" up to the first white space as the Base64
            ' payload of the link.
            Dim b64 = Text.RegularExpressions.Regex.Match(link, "activeuser\?code=(\S+)").Groups(1).Value
            ' The payload decodes to login and code joined by "|"; for phone 11987654321 and code
            ' 4821 it is "11987654321|4821".
            Assert.Equal(phone & "|" & sms, Text.Encoding.UTF8.GetString(Convert.FromBase64String(b64)))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub A6_PreRegistrationLookups_FindTheWaitingRegistration()
        Dim login = UniqueCode("temp") & "@example.com"
        ' Inserted straight into the table, bypassing registration, so that only the lookups are
        ' tested; the id returned by Exec is compared below with what the service answers, and
        ' Login and Email both take @p0.
        Dim id = TestDb.Exec("INSERT INTO User_Temp (Name, Login, Email, Cellphone, Verification_Code, ClientName) VALUES ('Tina', @p0, @p0, '', '4321', 'Tina')", login)
        Try
            ' The login is sent padded with spaces, so the lookup is expected to trim before
            ' matching.
            Assert.Equal(id.ToString, GetText("/Service.svc/GetExistUserInTemp?Login=" & Q(" " & login & " ")))
            Assert.Equal(id.ToString, GetText("/Service.svc/GetExistUserInTempTask?Login=" & Q(login)))
            ' A login that only contains the real one, and an empty login, both answer -1.
            Assert.Equal("-1", GetText("/Service.svc/GetExistUserInTemp?Login=" & Q("x" & login)))
            Assert.Equal("-1", GetText("/Service.svc/GetExistUserInTemp?Login="))

            ' The window of the last 0 to 10 minutes covers a row inserted moments before; Single
            ' then fails the test unless exactly one entry has this id.
            Dim recent = Newtonsoft.Json.Linq.JArray.Parse(GetText("/Service.svc/GetUserTempInfo?StartMinuteInterval=0&EndMinuteInterval=10"))
            Dim row = recent.Single(Function(r) CInt(r("_User_TempID")) = id)
            Assert.Equal(login, CStr(row("_Login")))
            Assert.Equal("4321", CStr(row("_Verification_Code")))
            ' Made now: not among those made an hour to two hours ago.
            Dim older = Newtonsoft.Json.Linq.JArray.Parse(GetText("/Service.svc/GetUserTempInfoTask?StartMinuteInterval=60&EndMinuteInterval=120"))
            ' The same row must be absent from the window of 60 to 120 minutes ago.
            Assert.DoesNotContain(older, Function(r) CInt(r("_User_TempID")) = id)
        Finally
            TestDb.Exec("DELETE FROM User_Temp WHERE User_TempID = @p0", id)
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub Register_RefusesWhatItsChecksRefuseAndSavesNothing()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            ' A phone that is not a mobile number (newUserPost used to save it anyway).
            Dim badPhone = GetText("/Service.svc/newUserPost?Name=Ivo&Email=&Cellphone=1198765&Password=pw1&FacebookID=&Login=&CompanyID=" & coop & "&SystemOP=1")
            Assert.Equal(-1, Code(badPhone))
            Assert.Contains("Favor digitar DDD + Telefone", badPhone)
            ' The count checks that the refusal left no pre-registration behind.
            Assert.Equal("0", ScalarText("SELECT COUNT(*) FROM User_Temp WHERE CodigoSS = @p0", coop))
            ' No cellphone: the e-mail must be well formed.
            Dim badEmail = GetText("/Service.svc/newUserPost3?Name=Ivo&Email=ivo%40&Password=pw1&CodigoSS=" & coop)
            Assert.Equal(-1, Code(badEmail))
            Assert.Contains("Email incorreto", badEmail)
            ' newUser: no e-mail, or one shorter than six characters.
            Assert.Equal("-1", PostJson("/Service.svc/newUser?type=&sCodigoSS=" & coop & "&sSO=1", "{""Name"":""Ivo"",""Password"":""pw1""}"))
            Assert.Equal("-3", PostJson("/Service.svc/newUser?type=&sCodigoSS=" & coop & "&sSO=1", "{""Name"":""Ivo"",""Email"":""a@b.c""}"))
            ' A body of JSON null answers -1, like a missing e-mail.
            Assert.Equal("-1", PostJson("/Service.svc/newUser?type=&sCodigoSS=" & coop & "&sSO=1", "null"))
            ' No company at all (the parameter left out).
            Assert.Contains("Empresa não informada", GetText("/Service.svc/newUserPost2?Name=Ivo&Cellphone=" & NewCellphone() & "&Password=pw1"))
            ' None of the refused calls above may have saved a pre-registration for this
            ' cooperative.
            Assert.Equal("0", ScalarText("SELECT COUNT(*) FROM User_Temp WHERE CodigoSS = @p0", coop))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub Register_AnExistingLoginAnswersItsAccountAndSendsALoginCode()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            Dim phone = NewCellphone()
            RegisterByPhone(coop, phone)
            ' Activates the account first, so the next registration of the same phone meets an
            ' existing login.
            Assert.Equal(1, Code(GetText("/Service.svc/accountValidatePost?code=" & SmsCode(phone) & "&email=" & phone)))
            Dim sent = SmsTo(phone).Count
            ' SMSLogin=true on a login that already exists.
            Dim again = GetText("/Service.svc/newUserPost2?Name=Teste&Email=&Cellphone=" & phone & "&Password=pw1&CodigoSS=" & coop & "&SMSLogin=true")
            ' Answers 3, with V holding the existing account's LoginTokenSID and no new
            ' registration made.
            Assert.Equal(3, Code(again))
            Assert.Equal(ScalarText("SELECT LoginTokenSID FROM `User` WHERE Cellphone = @p0", phone), Newtonsoft.Json.Linq.JObject.Parse(again)("V").ToString)
            ' One more SMS has gone out, and it is the login message containing "para acessar".
            Assert.Equal(sent + 1, SmsTo(phone).Count)
            Assert.Contains("para acessar", SmsTo(phone).Last)
            ' The code in that SMS is the one stored as the account's ActivateCode.
            Assert.Equal(SmsCode(phone), ScalarText("SELECT ActivateCode FROM `User` WHERE Cellphone = @p0", phone))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

    <Fact>
    Public Sub FacebookSignUpWithoutPhone_IsActivatedAtOnce()
        Dim coop = NewCoop("A", "Coop Contas")
        Try
            Dim email = UniqueCode("fb") & "@example.com"
            ' With a FacebookID and no cellphone the answer is 8 and the account row is written at
            ' once.
            Assert.Equal(8, Code(GetText("/Service.svc/newUserPost4?Name=Gil&Email=" & Q(email) & "&Password=pw1&FacebookID=fb123&CodigoSS=" & coop)))
            Assert.Equal("fb123", ScalarText("SELECT FacebookID FROM `User` WHERE Email = @p0 AND CodigoSS = @p1", email, coop))
            Dim email2 = UniqueCode("fb") & "@example.com"
            ' newUser with type=FBK answers "1" and also writes the account directly.
            Assert.Equal("1", PostJson("/Service.svc/newUser?type=FBK&sCodigoSS=" & coop & "&sSO=2", "{""Name"":""Gil"",""Email"":""" & email2 & """,""Password"":""pw1"",""FacebookID"":""fb456""}"))
            Assert.Equal("fb456", ScalarText("SELECT FacebookID FROM `User` WHERE Email = @p0 AND CodigoSS = @p1", email2, coop))
            ' Neither Facebook sign-up went through User_Temp, so the cooperative has no
            ' pre-registrations.
            Assert.Equal("0", ScalarText("SELECT COUNT(*) FROM User_Temp WHERE CodigoSS = @p0", coop))
        Finally
            RemoveCoop(coop)
        End Try
    End Sub

End Class
