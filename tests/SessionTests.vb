Imports Newtonsoft.Json.Linq

''' <summary>
''' The session and password jobs (L1-L7) through the started service. Each test makes its own
''' cooperative app settings, account or pre-registration and removes them in Finally.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' Operations whose answer is plain text rather than JSON go through GetText with this prefix.
    ''' GetOperation already adds "/Service.svc/" itself, so it is not used there.
    ''' </summary>
    Private Const Svc As String = "/Service.svc/"

    ''' <summary>An account with this password (stored as the service hashes it): (UserID, login, cellphone).</summary>
    Private Shared Function NewAccount(password As String) As (Id As Long, Login As String, Cellphone As String)
        ' UniqueCode gives the prefix plus 10 hex characters, so a login here is 13 + 7
        ' ("@x.test") = 20 characters. It is written to both Email and Login, so it serves
        ' wherever the service asks for an e-mail.
        Dim login = UniqueCode("ses").ToLower & "@x.test"
        Dim cellphone = NewCellphone()
        ' TestDb.Exec returns LastInsertedId, so id is the new UserID. The password is hashed
        ' inside MariaDB as SHA-256 of 'salt1' followed by the password. CodigoSS is left empty.
        Dim id = TestDb.Exec("INSERT INTO `User` (Name, Email, Login, Cellphone, CodigoSS, Password_Salt, Password) VALUES ('Ana Sessao', @p0, @p0, @p1, '', 'salt1', SHA2(CONCAT('salt1', @p2), 256))",
                             login, cellphone, password)
        Return (id, login, cellphone)
    End Function

    ''' <summary>App settings of a new cooperative (versions 4.0.0); its code.</summary>
    Private Shared Function NewCoop(Optional obrigaAtualizacao As Integer = 0, Optional versao As String = "4.0.0") As String
        Dim code = UniqueCode("S")
        ' The login tests expect these values back in the answer's E field. With ObrigaAtualizacao
        ' 0 it reads "0|AB|CD|7", and with 1 and a forced update it reads "1|AB|CD".
        TestDb.Exec("INSERT INTO Cooperativa_App (CodigoSS, VersaoAndroid, VersaoIOS, ObrigaAtualizacao, Parametros, TempoViatura) VALUES (@p0, @p1, @p1, @p2, 'AB|CD', '7')",
                    code, versao, obrigaAtualizacao)
        Return code
    End Function

    ''' <summary>
    ''' The coop is Nothing for tests that made no app settings, and then only the account rows are
    ''' removed.
    ''' </summary>
    Private Shared Sub RemoveAccount(id As Long, coop As String)
        TestData.RemoveAccount(id)
        If coop IsNot Nothing Then TestDb.Exec("DELETE FROM Cooperativa_App WHERE CodigoSS = @p0", coop)
    End Sub

    ''' <summary>A new session token from getToken.</summary>
    Private Shared Function NewToken() As String
        ' getToken answers JSON with the token in V.
        Return CStr(GetOperation("getToken")("V"))
    End Function

    Private Shared Function LoginAndroid(login As String, token As String, password As String, coop As String, Optional versao As String = "5.0.0") As JObject
        ' The Android login packs login, token and password into one backslash-separated strLogin,
        ' escaped as a whole. The default version 5.0.0 is newer than the 4.0.0 that NewCoop
        ' stores.
        Return GetOperation($"loginWithName?strLogin={Q(login & "\" & token & "\" & password)}&sCodigoSS={coop}&sVersao={versao}&sDeviceToken=")
    End Function

    Private Shared Function ChangePassword(email As String, password As String, token As String) As JObject
        Return GetOperation($"updatePasswordPost?sEmail={Q(email)}&sNewPws={Q(password)}&sToken={Q(token)}")
    End Function

    Private Shared Sub AssertSessionClosed(token As String)
        ' updatePasswordPost answers 3 when Modulo.ValidToken refuses the token.
        Assert.Equal(3, CInt(ChangePassword("x@x.test", "x", token)("C")))
    End Sub

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub L1_Login_TiesTheSessionToTheAccount_OnAndroidAndIos()
        ' The iOS login is the Base64 of "login|token|password"; the password is sized so that the
        ' Base64 has no "=" padding (the host cuts query values at a "=").
        Dim password = "pw"
        Dim acc = NewAccount("x")
        ' The Base64 text is login + "|" + token (36 characters) + "|" + password, i.e. login
        ' length + 38 + password length bytes, all ASCII. It has no padding only when that count
        ' is a multiple of 3. With a 20-character login and "pw", 20 + 38 + 2 = 60, so no "z" is
        ' added.
        While (acc.Login.Length + 38 + password.Length) Mod 3 <> 0
            password &= "z"
        End While
        ' The account was made with "x" because the final password is only known after the padding
        ' loop.
        TestDb.Exec("UPDATE `User` SET Password = SHA2(CONCAT('salt1', @p0), 256) WHERE UserID = @p1", password, acc.Id)
        Dim coop = NewCoop()
        Try
            Dim token = NewToken()
            Dim r = LoginAndroid(acc.Login, token, password, coop)
            Assert.Equal("1", CStr(r("C")))
            Assert.Equal("Sucesso", CStr(r("D")))
            Assert.Equal("Ana Sessao", CStr(r("Name")))
            Assert.Equal(acc.Cellphone, CStr(r("Cellphone")))
            Assert.Equal("0|AB|CD|7", CStr(r("E")))
            ' A successful login ties the token's session row to the account's UserID.
            Assert.Equal(acc.Id, CLng(Scalar("SELECT UserID FROM User_Session WHERE Token = @p0", token)))

            Dim iosToken = NewToken()
            Dim ios = GetOperation($"loginWithNameIOS?strLogin={Q(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(acc.Login & "|" & iosToken & "|" & password)))}&sCodigoSS={coop}&sVersao=5.0.0")
            ' The iOS operation answers C "0" on success, where the Android one answers "1".
            Assert.Equal("0", CStr(ios("C")))
            Assert.Equal("Sucesso", CStr(ios("D")))
            Assert.Equal(acc.Id, CLng(Scalar("SELECT UserID FROM User_Session WHERE Token = @p0", iosToken)))

            ' Wrong password: refused, the session stays without an account.
            Dim other = NewToken()
            Dim wrong = LoginAndroid(acc.Login, other, password & "!", coop)
            Assert.Equal("2", CStr(wrong("C")))
            Assert.Equal("Atenção! Senha inválida.", CStr(wrong("D")))
            ' Scalar returns DBNull because the refused login left the session's UserID NULL.
            Assert.IsType(Of DBNull)(Scalar("SELECT UserID FROM User_Session WHERE Token = @p0", other))
            Assert.Equal("0", GetText(Svc & "newLogin?nDataLogin=" & Q(acc.Login)))
        Finally
            ' The sessions opened here carry the account's UserID, so RemoveAccount deletes them
            ' with it.
            RemoveAccount(acc.Id, coop)
        End Try
    End Sub

    <Fact>
    Public Sub L2_GetToken_GivesANewOpenSessionNotYetLoggedIn()
        Dim first = NewToken()
        Dim second = NewToken()
        Try
            ' A token is 36 upper-case hex digits and dashes.
            Assert.Matches("^[0-9A-F-]{36}$", first)
            Assert.NotEqual(first, second)
            ' An open session is Active with no UserID until a login sets it.
            Assert.True(CBool(Scalar("SELECT Active FROM User_Session WHERE Token = @p0 AND UserID IS NULL", first)))
            ' Not logged in yet, so ValidToken refuses it.
            AssertSessionClosed(first)
        Finally
            ' These sessions never got a UserID, so RemoveAccount would not find them; they are
            ' deleted by token.
            TestDb.Exec("DELETE FROM User_Session WHERE Token IN (@p0, @p1)", first, second)
        End Try
    End Sub

    <Fact>
    Public Sub L3_Logout_ClosesTheSessionOnce()
        Dim acc = NewAccount("pw1")
        Dim coop = NewCoop()
        Try
            Dim token = NewToken()
            Assert.Equal("1", CStr(LoginAndroid(acc.Login, token, "pw1", coop)("C")))
            ' Changing to the same password proves the session is valid. The later refusal is
            ' therefore due to the logout.
            Assert.Equal(1, CInt(ChangePassword(acc.Login, "pw1", token)("C")))

            ' The first logout answers 1. Closing the same token again, here through the Task
            ' operation, answers 0, as does an empty token.
            Assert.Equal(1, CInt(GetOperation("logoutSessionPost?sToken=" & token)("C")))
            AssertSessionClosed(token)
            Assert.Equal(0, CInt(GetOperation("logoutSessionPostTask?sToken=" & token)("C")))
            Assert.Equal(0, CInt(GetOperation("logoutSessionPostTask?sToken=")("C")))
        Finally
            RemoveAccount(acc.Id, coop)
        End Try
    End Sub

    <Fact>
    Public Sub L4_GetNewAccessCode_GivesThePreRegistrationANewCode()
        Dim cellphone = NewCellphone()
        Dim email = UniqueCode("pre").ToLower & "@x.test"
        ' Exec returns the new User_TempID. One row is found by cellphone (no Email) and one by
        ' e-mail. Each starts with the code 'old', so a four-digit match shows it was replaced.
        Dim phoneId = TestDb.Exec("INSERT INTO User_Temp (Name, Login, Cellphone, Verification_Code) VALUES ('Bia', @p0, @p0, 'old')", cellphone)
        Dim mailId = TestDb.Exec("INSERT INTO User_Temp (Name, Login, Email, Verification_Code) VALUES ('Caio', @p0, @p0, 'old')", email)
        Try
            ' A phone login may carry +55.
            Assert.Equal(1, CInt(GetOperation("getNewAccessCode?sEmail=" & Q("+55" & cellphone))("C")))
            Assert.Matches("^[0-9]{4}$", CStr(Scalar("SELECT Verification_Code FROM User_Temp WHERE User_TempID = @p0", phoneId)))
            Assert.Equal(1, CInt(GetOperation("getNewAcessCodeTask?sEmail=" & Q(email))("C")))
            Assert.Matches("^[0-9]{4}$", CStr(Scalar("SELECT Verification_Code FROM User_Temp WHERE User_TempID = @p0", mailId)))

            ' An e-mail with no pre-registration is refused with -1 and a fixed message.
            Dim unknown = GetOperation("getNewAcessCodeTask?sEmail=" & Q(UniqueCode("no") & "@x.test"))
            Assert.Equal(-1, CInt(unknown("C")))
            Assert.Equal("Erro ao buscar no código de liberação", CStr(unknown("D")))
        Finally
            ' These rows are only in User_Temp, so RemoveAccount does not apply.
            TestDb.Exec("DELETE FROM User_Temp WHERE User_TempID IN (@p0, @p1)", phoneId, mailId)
        End Try
    End Sub

    <Fact>
    Public Sub L5_RecoveryUserPassword_StoresResetCodesForTheLogin()
        Dim acc = NewAccount("pw1")
        Try
            Assert.Equal("1", GetText(Svc & "RecoveryUserPassword?email=" & Q(acc.Login)))
            ' The plain-text operation stores a 32-character lower-case hex RecoverCode on the
            ' account.
            Dim linkCode = CStr(Scalar("SELECT RecoverCode FROM `User` WHERE UserID = @p0", acc.Id))
            Assert.Matches("^[0-9a-f]{32}$", linkCode)

            ' The POST form also finds the account by "+55" plus its cellphone and stores a
            ' different RecoverCode.
            Dim post = GetOperation("recoveryUserPasswordPost?email=" & Q("+55" & acc.Cellphone))
            Assert.Equal(1, CInt(post("C")))
            Assert.NotEqual(linkCode, CStr(Scalar("SELECT RecoverCode FROM `User` WHERE UserID = @p0", acc.Id)))

            ' The body is built by hand as JSON. A known login answers 1, an unknown one 2, and an
            ' empty login -1.
            Assert.Equal(1, CInt(JObject.Parse(PostJson(Svc & "RecoveryUserPasswordWithParams", "{""login"":""" & acc.Login & """,""codGarnevio"":""TXO""}"))("C")))
            Dim unknown = JObject.Parse(PostJson(Svc & "RecoveryUserPasswordWithParams", "{""login"":""" & UniqueCode("no") & "@x.test"",""codGarnevio"":""TXO""}"))
            Assert.Equal(2, CInt(unknown("C")))
            Assert.Equal(-1, CInt(JObject.Parse(PostJson(Svc & "RecoveryUserPasswordWithParams", "{""login"":""""}"))("C")))
            ' The Task form answers "-1" as text for an unknown e-mail.
            Assert.Equal("-1", GetText(Svc & "RecoveryUserPasswordTask?email=" & Q(UniqueCode("no") & "@x.test")))
        Finally
            RemoveAccount(acc.Id, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub L6_ResetUserPassword_SetsTheNewPasswordWithTheCodeOnce()
        Dim acc = NewAccount("old")
        Dim coop = NewCoop()
        Try
            Assert.Equal("1", GetText(Svc & "RecoveryUserPassword?email=" & Q(acc.Login)))
            ' The code sent for the phone is kept in its own column, RecoverPhoneCode.
            Dim phoneCode = CStr(Scalar("SELECT RecoverPhoneCode FROM `User` WHERE UserID = @p0", acc.Id))
            ' An empty password is refused with "2" without using up the code, since the next call
            ' with the same code succeeds.
            Assert.Equal("2", GetText(Svc & "ResetUserPassword?Code=" & phoneCode & "&Password="))
            Assert.Equal("1", GetText(Svc & "ResetUserPassword?Code=" & phoneCode & "&Password=nova1"))
            ' After one successful reset the code no longer works, here through the Task form.
            Assert.Equal("2", GetText(Svc & "ResetUserPasswordTask?Code=" & phoneCode & "&Password=nova2"))

            ' Each login takes a fresh token, so only the password decides the answer.
            Assert.Equal("2", CStr(LoginAndroid(acc.Login, NewToken(), "old", coop)("C")))
            Assert.Equal("1", CStr(LoginAndroid(acc.Login, NewToken(), "nova1", coop)("C")))
        Finally
            RemoveAccount(acc.Id, coop)
        End Try
    End Sub

    <Fact>
    Public Sub L7_UpdatePasswordPost_ChangesThePasswordOfTheSessionsAccount()
        Dim acc = NewAccount("old")
        Dim coop = NewCoop()
        Try
            Dim token = NewToken()
            Assert.Equal("1", CStr(LoginAndroid(acc.Login, token, "old", coop)("C")))

            ' The session came from logging in with this account, so the change applies to it.
            ' Afterwards the new password logs in and the old one gets "2".
            Dim r = ChangePassword(acc.Login, "nova", token)
            Assert.Equal(1, CInt(r("C")))
            Assert.Equal("Sucesso", CStr(r("D")))
            Assert.Equal("1", CStr(LoginAndroid(acc.Login, NewToken(), "nova", coop)("C")))
            Assert.Equal("2", CStr(LoginAndroid(acc.Login, NewToken(), "old", coop)("C")))

            ' Another account's e-mail is not found on this session.
            Dim other = GetOperation($"updatePasswordPostTask?sEmail={Q(UniqueCode("no") & "@x.test")}&sNewPws=x&sToken={token}")
            Assert.Equal(2, CInt(other("C")))
            Assert.Equal("Email não encontrado", CStr(other("D")))
            ' A token that getToken never gave out is refused just like a closed one.
            AssertSessionClosed(UniqueCode("unknown"))
        Finally
            RemoveAccount(acc.Id, coop)
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub Login_UnknownLoginPreRegistrationAndForcedUpdate()
        Dim coop = NewCoop()
        ' This coop asks for a forced update and stores version 9.0.0.
        Dim forced = NewCoop(1, "9.0.0")
        Dim email = UniqueCode("pre").ToLower & "@x.test"
        ' This e-mail exists only as a pre-registration, with no User row.
        Dim tempId = TestDb.Exec("INSERT INTO User_Temp (Name, Login, Email, Verification_Code) VALUES ('Caio', @p0, @p0, 'old')", email)
        Try
            Dim unknown = LoginAndroid(UniqueCode("no") & "@x.test", NewToken(), "x", coop)
            ' On Android, C "0" means an unknown login, unlike the iOS success code.
            Assert.Equal("0", CStr(unknown("C")))
            Assert.Equal("Atenção! Usuário Inválido.", CStr(unknown("D")))

            ' A login still waiting for its code gets 7 and a new access code.
            Dim pending = LoginAndroid(email, NewToken(), "x", coop)
            Assert.Equal("7", CStr(pending("C")))
            Assert.Matches("^[0-9]{4}$", CStr(Scalar("SELECT Verification_Code FROM User_Temp WHERE User_TempID = @p0", tempId)))

            ' An app older than the coop's version with a forced update gets 10 and the parameters.
            Dim old = LoginAndroid(email, NewToken(), "x", forced, "5.0.0")
            Assert.Equal("10", CStr(old("C")))
            ' E here carries the update flag and the parameters but not TempoViatura.
            Assert.Equal("1|AB|CD", CStr(old("E")))
            ' Versions are compared as numbers: 10.0.0 is newer than 9.0.0, so no update is asked for.
            Assert.Equal("7", CStr(LoginAndroid(email, NewToken(), "x", forced, "10.0.0")("C")))

            ' No settings for the coop: authentication error.
            Assert.Equal("-3", CStr(LoginAndroid(email, NewToken(), "x", UniqueCode("none"))("C")))
        Finally
            TestDb.Exec("DELETE FROM User_Temp WHERE User_TempID = @p0", tempId)
            ' Both app-settings rows are removed in one statement.
            TestDb.Exec("DELETE FROM Cooperativa_App WHERE CodigoSS IN (@p0, @p1)", coop, forced)
        End Try
    End Sub

    <Fact>
    Public Sub AccessCode_IsResentOnlyAfterTheMinimumInterval()
        Dim acc = NewAccount("pw1")
        Try
            ' The first call answers 1 and stores an ActivateCode on the account.
            Assert.Equal(1, CInt(GetOperation("getNewAcessCode_LastSendIntevalTask?sEmail=" & Q(acc.Login))("C")))
            Dim code = CStr(Scalar("SELECT ActivateCode FROM `User` WHERE UserID = @p0", acc.Id))
            ' An immediate second call is refused with -1 and a "wait" message. It leaves the
            ' stored code unchanged.
            Dim again = GetOperation("getNewAcessCode_LastSendIntevalTask?sEmail=" & Q(acc.Login))
            Assert.Equal(-1, CInt(again("C")))
            Assert.StartsWith("Favor aguardar ", CStr(again("D")))
            Assert.Equal(code, CStr(Scalar("SELECT ActivateCode FROM `User` WHERE UserID = @p0", acc.Id)))
        Finally
            ' No coop settings were made here, so only the account is removed.
            RemoveAccount(acc.Id, Nothing)
        End Try
    End Sub

End Class
