Imports System.Net.Http
Imports Newtonsoft.Json.Linq

''' <summary>
''' The profile jobs (P1-P6) through the started service. Each test makes its own account with an
''' open session and removes it in Finally.
''' </summary>
Public Class ProfileTests

    ''' <summary>An account logged in on a new session token: (UserID, token).</summary>
    Private Shared Function NewAccount(name As String) As (Id As Long, Token As String)
        ' The session token doubles as the source of the e-mail address, so each account gets its
        ' own address and login. Later tests rebuild values from it, such as the expected e-mail
        ' and the delete token.
        Dim token = UniqueCode("PTOKEN")
        ' TestDb.Exec's result is used as the new UserID. Email and Login both take @p1. City is
        ' 'Santos' because P1 and UpdateUser check it to show that a value was left unchanged.
        Dim id = TestDb.Exec("INSERT INTO `User` (Name, Email, Login, Cellphone, CodigoSS, LoginTokenSID, City) VALUES (@p0, @p1, @p1, @p2, 'TXO', UUID(), 'Santos')",
                             name, token.ToLower & "@x.test", NewCellphone())
        ' Active = 1 is what lets the service resolve this token; Rate_ in RideEndTests shows that
        ' setting it to 0 makes the session count as expired.
        TestDb.Exec("INSERT INTO User_Session (Token, UserID, Active) VALUES (@p0, @p1, 1)", token, id)
        Return (id, token)
    End Function

    ''' <summary>
    ''' Reads the whole profile of the session's account; the tests call it after each service call
    ''' to see what was actually stored.
    ''' </summary>
    Private Shared Function Complete(token As String) As JObject
        Return GetOperation("getUserInfoComplete?sToken=" & token)
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub P1_GetUserInfo_AnswersTheAccountOfTheSession()
        ' UniqueCode keeps the name apart from names left by other runs, so the Name check can
        ' only match this account.
        Dim name = UniqueCode("Ana ")
        Dim acc = NewAccount(name)
        Try
            Dim full = Complete(acc.Token)
            Assert.Equal(name, CStr(full("Name")))
            Assert.Equal(acc.Id, CLng(full("id")))
            Assert.Equal("Santos", CStr(full("City")))

            ' The Task-suffixed route is called here and the plain one below, so both forms of the
            ' job are exercised; the tests follow this pattern throughout.
            Dim simple = JObject.Parse(GetText("/Service.svc/getUserInfoSimpleTask?sToken=" & acc.Token))
            Assert.Equal(name, CStr(simple("Name")))
            Assert.True(CBool(simple("Loaded")))

            ' An unknown session gets no profile.
            Assert.Equal("null", GetText("/Service.svc/getUserInfoSimple?sToken=" & acc.Token & "X"))
        Finally
            ' Runs whether or not an assert failed, so a failed run leaves no account behind.
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub P2_UpdateUserPost_WritesTheFormOnTheAccountOfTheSession()
        Dim acc = NewAccount("Bia")
        Try
            ' Only some fields are filled; Email, Cellphone and the other empty ones test the rule
            ' checked below that blanks keep the stored values. C = 1 means the form was written.
            Dim r = JObject.Parse(GetText("/Service.svc/updateUserPost?Name=Bia%20Nova&Email=&Cellphone=&Login=&Address=Rua%20B&AddressNumber=12&Province=Centro&City=Recife&State=PE&ZipCode=50000&Phone1=&Phone2=&DataBirth=&CPF=12345678900&RG=&CNH=&MaritalStatus=&Gender=F&CompanyID=0&sToken=" & acc.Token))
            Assert.Equal(1, CInt(r("C")))
            Dim full = Complete(acc.Token)
            Assert.Equal("Bia Nova", CStr(full("Name")))
            Assert.Equal("Recife", CStr(full("City")))
            ' The form's State is read back under the key UF.
            Assert.Equal("PE", CStr(full("UF")))
            Assert.Equal("12345678900", CStr(full("CPF")))
            ' Blank e-mail and cellphone keep the stored ones; a given e-mail replaces it.
            Assert.Equal(acc.Token.ToLower & "@x.test", CStr(full("Email")))
            ' The stored cellphone is still the 11-character one from NewAccount, not the empty
            ' one the form sent.
            Assert.Equal(11, CStr(full("Cellphone")).Length)
            ' The Name is blank here, so the check that follows looks only at the e-mail, which a
            ' given value replaces.
            GetText("/Service.svc/updateUserPost?Name=&Email=bia.nova%40x.test&Cellphone=&CompanyID=0&sToken=" & acc.Token)
            Assert.Equal("bia.nova@x.test", CStr(Complete(acc.Token)("Email")))

            ' An expired session is told so and changes nothing.
            r = JObject.Parse(GetText("/Service.svc/updateUserPostTask?Name=Outra&City=Natal&CompanyID=0&sToken=" & acc.Token & "X"))
            ' An unknown session answers C = 2 here, while setUserUpdate answers -1 for the same
            ' case.
            Assert.Equal(2, CInt(r("C")))
            ' City is still the value written earlier in this test, not Natal.
            Assert.Equal("Recife", CStr(Complete(acc.Token)("City")))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub P3_SetValidateUserUpdate_ConfirmsTheNewCellphoneWithItsCode()
        Dim acc = NewAccount("Caio")
        Dim phone = NewCellphone()
        Try
            ' V carries the confirmation code, which the test then uses as if it were the user
            ' typing it.
            Dim asked = JObject.Parse(GetText($"/Service.svc/setUserUpdate?sToken={acc.Token}&sName=Caio%20Novo&sCellphone={phone}"))
            Assert.Equal(1, CInt(asked("C")))
            Dim code = CStr(asked("V"))
            Assert.Equal(4, code.Length)
            ' The name is written at once, the cellphone only after the code.
            Assert.Equal("Caio Novo", CStr(Complete(acc.Token)("Name")))
            ' Until the code is confirmed, the new number is held apart from the profile.
            Assert.NotEqual(phone, CStr(Complete(acc.Token)("Cellphone")))

            ' Picks a code certain to differ from the real one. If the real code is "1000" it
            ' sends "1001"; for any other code it sends "1000".
            Dim wrong = JObject.Parse(GetText($"/Service.svc/setValidateUserUpdate?sToken={acc.Token}&sCode={If(code = "1000", "1001", "1000")}"))
            Assert.Equal(-1, CInt(wrong("C")))
            Assert.Equal("Código inválido!", CStr(wrong("D")))

            ' The right code, sent on the Task route, moves the held cellphone into the profile.
            Dim ok = JObject.Parse(GetText($"/Service.svc/setValidateUserUpdateTask?sToken={acc.Token}&sCode={code}"))
            Assert.Equal(1, CInt(ok("C")))
            Assert.Equal(phone, CStr(Complete(acc.Token)("Cellphone")))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub P4_SetUpdateDeviceToken_RegistersTheDeviceOnTheAccount()
        Dim acc = NewAccount("Dora")
        Dim device = UniqueCode("dev")
        Try
            ' The answer is "true" even for an unknown session, as the call below shows, so only
            ' the User_Device row proves the registration.
            Assert.Equal("true", GetText($"/Service.svc/setUpdateDeviceToken?sToken={acc.Token}&sDeviceToken={device}&sSO=1"))
            ' sSO=1 is stored as SistemaOP = 1, and the row's UserID must be this account's.
            Assert.Equal(acc.Id, CLng(Scalar("SELECT UserID FROM User_Device WHERE DeviceToken = @p0 AND SistemaOP = 1", device)))

            ' An unknown session registers nothing.
            Assert.Equal("true", GetText($"/Service.svc/setUpdateDeviceToken?sToken={acc.Token}X&sDeviceToken={device}X&sSO=0"))
            ' The X-suffixed token matches no session, so no row was written for the X-suffixed
            ' device.
            Assert.Null(Scalar("SELECT UserID FROM User_Device WHERE DeviceToken = @p0", device & "X"))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub P5_RemoveUserData_ErasesTheAccountOnlyWithItsDeleteToken()
        Dim acc = NewAccount("Eva")
        Try
            ' Doubled braces are literal braces for String.Format, and {0} is the slot for the
            ' delete token tried.
            Dim body = "{{""token"":""" & acc.Token & """,""deleteToken"":""{0}""}}"
            Dim refused = JObject.Parse(PostJson("/Service.svc/RemoveUserData", String.Format(body, "wrong")))
            ' A wrong delete token answers code 500, and the name read back shows that the account
            ' is untouched.
            Assert.Equal(500, CInt(refused("code")))
            Assert.Equal("Eva", CStr(Complete(acc.Token)("Name")))

            TestDb.Exec("INSERT INTO User_Card (UserCardIDentifier, UserID, ExpirationDate, Name, CPF, CardNumber, SecureCode) VALUES (UUID(), @p0, '2030-01-01', 'Eva', '12345678900', '4111111111111111', '123')", acc.Id)
            TestDb.Exec("INSERT INTO User_Device (DeviceToken, UserID) VALUES (@p0, @p1)", acc.Token & "-dev", acc.Id)
            ' Built from fixed text around a 10-character slice of the session token taken from
            ' index 5, so the token must be at least 15 characters long.
            Dim deleteToken = "88FCB447-498B-4F6E-" & acc.Token.Substring(5, 10) & "-9276-7CFBA6C09C32"
            Dim done = JObject.Parse(PostJson("/Service.svc/RemoveUserData", String.Format(body, deleteToken)))
            Assert.Equal(200, CInt(done("code")))
            Assert.True(CBool(done("success")))
            ' The User row is kept with an empty name rather than deleted, which is why
            ' RemoveAccount in Finally still has a row to work on.
            Assert.Equal("", CStr(Scalar("SELECT Name FROM `User` WHERE UserID = @p0", acc.Id)))
            ' Both counts are summed, so a single 0 means no cards and no devices are left.
            Assert.Equal(0L, CLng(Scalar("SELECT (SELECT COUNT(*) FROM User_Card WHERE UserID = @p0) + (SELECT COUNT(*) FROM User_Device WHERE UserID = @p0)", acc.Id)))
            ' The session is closed with the account.
            Assert.Equal(0, CInt(Complete(acc.Token)("id")))
        Finally
            ' Also clears an account that a failed test left unerased.
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub P6_UploadBririrelProfile_StoresThePhotoInTheBlobStorage()
        Dim coop = UniqueCode("C")
        ' The template has slots for the key {0}, the image {1} and the clear flag {2}. The coop
        ' and the title 101 are fixed per run, and both appear in the stored path.
        Dim body = "{{""sAuthentication"":""{0}"",""codGarnevio"":""" & coop & """,""titulo"":""101"",""image64"":""{1}"",""clear"":{2},""type"":0}}"
        ' The photo is plain text encoded as Base64, so the download below can be compared as a
        ' string.
        Dim photo = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("photo " & coop))
        Try
            Dim r = JObject.Parse(PostJson("/Service.svc/uploadBririrelProfile", String.Format(body, "<UPLOAD_PROFILE_AUTH_KEY>", photo, "false")))
            Assert.Equal(1, CInt(r("C")))
            Dim url = CStr(r("V"))
            ' The coop code shows up lower-cased in the path, which is built as
            ' profile/co-op/<coop>/<title>.jpg.
            Assert.EndsWith("/profile/co-op/" & coop.ToLower & "/101.jpg", url)
            Using http As New HttpClient()
                ' Reading the returned URL back gives the original text, which shows that the
                ' image was decoded before it was stored.
                Assert.Equal("photo " & coop, http.GetStringAsync(url).Result)
            End Using

            ' A wrong key is refused before anything is stored.
            r = JObject.Parse(PostJson("/Service.svc/uploadBririrelProfile", String.Format(body, "wrong", photo, "false")))
            ' A wrong key answers -2.
            Assert.Equal(-2, CInt(r("C")))
        Finally
            ' Posts the same coop and title with clear set to true and an empty key and image; the
            ' answer is not checked.
            PostJson("/Service.svc/uploadBririrelProfileTask", String.Format(body, "", "", "true"))
        End Try
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub SetUserUpdate_UnknownSessionIsAnError_AndANameAloneNeedsNoCode()
        Dim acc = NewAccount("Fabi")
        Try
            ' The X suffix turns the token into an unknown session, which this route answers with
            ' C = -1.
            Dim r = JObject.Parse(GetText($"/Service.svc/setUserUpdateTask?sToken={acc.Token}X&sName=Outra&sCellphone="))
            Assert.Equal(-1, CInt(r("C")))

            r = JObject.Parse(GetText($"/Service.svc/setUserUpdateTask?sToken={acc.Token}&sName=Fabi%20Nova&sCellphone="))
            Assert.Equal(1, CInt(r("C")))
            ' With no cellphone given, no code is issued: V is empty while C is still 1.
            Assert.Equal("", CStr(r("V")))
            Assert.Equal("Fabi Nova", CStr(Complete(acc.Token)("Name")))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub SetUserProfileUpdate_ANewEmailWaitsForItsCode_WhichServesOnce()
        Dim acc = NewAccount("Gil")
        Dim email = UniqueCode("gil") & "@x.test"
        Try
            ' An unknown token on the JSON route is refused with -1 before any field is applied.
            Dim bad = JObject.Parse(PostJson("/Service.svc/setUserProfileUpdateTask", "{""token"":""" & acc.Token & "X"",""name"":""Outro""}"))
            Assert.Equal(-1, CInt(bad("C")))

            ' The app sends the account's own cellphone with the new e-mail: the code goes to the e-mail (C 2), not by SMS.
            Dim cellphone = CStr(Scalar("SELECT Cellphone FROM `User` WHERE UserID = @p0", acc.Id))
            Dim asked = JObject.Parse(PostJson("/Service.svc/setUserProfileUpdate", "{""token"":""" & acc.Token & """,""city"":""Natal"",""cellphone"":""" & cellphone & """,""email"":""" & email & """}"))
            ' C = 2 marks that the code went to the e-mail, and the empty SMS list for the phone
            ' confirms that no text message was sent.
            Assert.Equal(2, CInt(asked("C")))
            Assert.Empty(SmsTo(cellphone))
            Dim full = Complete(acc.Token)
            Assert.Equal("Natal", CStr(full("City")))
            ' City was written at once, but the e-mail waits for its code.
            Assert.NotEqual(email, CStr(full("Email")))

            Dim ok = JObject.Parse(GetText($"/Service.svc/setValidateUserUpdate?sToken={acc.Token}&sCode={CStr(asked("V"))}"))
            Assert.Equal(1, CInt(ok("C")))
            Assert.Equal(email, CStr(Complete(acc.Token)("Email")))

            ' Nothing is pending any more.
            Dim again = JObject.Parse(GetText($"/Service.svc/setValidateUserUpdate?sToken={acc.Token}&sCode={CStr(asked("V"))}"))
            ' The code served once and is then gone, so the same code is refused with the message
            ' in D1.
            Assert.Equal(-1, CInt(again("C")))
            Assert.Equal("Code cancelled. Please perform the process again", CStr(again("D1")))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub SetValidateUserUpdate_ACellphoneOfAnotherAccountIsNotTaken()
        Dim acc = NewAccount("Hugo")
        Dim other = NewAccount("Iris")
        Try
            ' Another account's current cellphone is requested as this account's new one.
            Dim otherPhone = CStr(Complete(other.Token)("Cellphone"))
            Dim asked = JObject.Parse(GetText($"/Service.svc/setUserUpdate?sToken={acc.Token}&sName=&sCellphone={otherPhone}"))
            ' The code is issued, but its validation checks whether the number is taken and
            ' refuses it.
            Dim r = JObject.Parse(GetText($"/Service.svc/setValidateUserUpdate?sToken={acc.Token}&sCode={CStr(asked("V"))}"))
            Assert.Equal(-1, CInt(r("C")))
            Assert.Equal("Phone already registered", CStr(r("D1")))
            ' The refused number is not written to this account.
            Assert.NotEqual(otherPhone, CStr(Complete(acc.Token)("Cellphone")))
        Finally
            RemoveAccount(acc.Id)
            ' Both accounts are removed, because each test owns whatever it creates.
            RemoveAccount(other.Id)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateUser_NeedsTheAccountIdWithItsLoginTokenSID()
        Dim acc = NewAccount("Joao")
        Try
            ' The account's LoginTokenSID, which NewAccount set with UUID(), is read through the
            ' profile so that updateUser can be given the matching pair.
            Dim sid = CStr(Complete(acc.Token)("LoginTokenSID"))
            ' A random GUID does not match the account's LoginTokenSID, so "-1" is returned and
            ' nothing changes.
            Assert.Equal("-1", PostJson("/Service.svc/updateUser", "{""id"":" & acc.Id & ",""LoginTokenSID"":""" & Guid.NewGuid.ToString & """,""Name"":""Outro""}"))
            ' The id together with its own LoginTokenSID answers "0" and applies the Name.
            Assert.Equal("0", PostJson("/Service.svc/updateUserTask", "{""id"":" & acc.Id & ",""LoginTokenSID"":""" & sid & """,""Name"":""Joao Novo""}"))
            Dim full = Complete(acc.Token)
            Assert.Equal("Joao Novo", CStr(full("Name")))
            ' Fields the body leaves out keep their value.
            Assert.Equal("Santos", CStr(full("City")))
        Finally
            RemoveAccount(acc.Id)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteUser_ClosesTheAccountAndItsSessionsOnce()
        Dim acc = NewAccount("Kim")
        Try
            ' Only the account's own session deletes it.
            Assert.Equal("-1", GetText("/Service.svc/deleteUserTask?nID=" & acc.Id & "&sToken="))
            Assert.Equal(acc.Id, CInt(Complete(acc.Token)("id")))
            ' Its own session deletes the account and answers "1".
            Assert.Equal("1", GetText("/Service.svc/deleteUser?nID=" & acc.Id & "&sToken=" & acc.Token))
            ' A second delete with the same token answers "-1" because the session was closed with
            ' the account.
            Assert.Equal("-1", GetText("/Service.svc/deleteUserTask?nID=" & acc.Id & "&sToken=" & acc.Token))
            ' A closed session reads back a profile with id 0.
            Assert.Equal(0, CInt(Complete(acc.Token)("id")))
        Finally
            ' Removes whatever rows the deletion kept.
            RemoveAccount(acc.Id)
        End Try
    End Sub
End Class
