Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web
Imports IxdeNex.Business
Imports System.Web.Hosting

Partial Public Class Service
    Implements IService_API

    Public Function ValidationUser(vCellphone As String) As Tuple(Of String, String, String)
        ' vResult starts as three empty strings, and an empty Item1 means the number passed. The
        ' checks below each run only while Item1 is still empty, so the first rule that fails
        ' decides the message. Each tuple holds Portuguese, then English, then Spanish text.
        Dim vResult As New Tuple(Of String, String, String)("", "", "")
        If String.IsNullOrEmpty(vCellphone) Then
            ' A null or empty number returns the "cell phone required" message at once, without
            ' entering the Try block.
            ValidationUser = New Tuple(Of String, String, String)("É necessário informar o número de um telefone celular.", "You must enter a cell phone number.", "Es necesario indicar el número de un teléfono móvil.")
        ElseIf vCellphone.Contains("+") OrElse (vCellphone.Length > 2 AndAlso vCellphone.Substring(0, 2) = "57") Then
            ' A number that contains "+" anywhere, or that is longer than two characters and
            ' starts with "57", skips every check below and is returned as valid with the empty
            ' tuple. For example, "5731..." passes unchecked. "57" by itself is only two
            ' characters long, so it falls through to the length checks.
            ValidationUser = vResult
        Else

            Try
                ' The number is expected as a two-digit area code followed by the subscriber
                ' number, so 10 or 11 characters are accepted. For example, "219876543" has 9
                ' characters and gets the "DDD + Phone" message.
                If String.IsNullOrEmpty(vResult.Item1) AndAlso Len(vCellphone) < 10 Then
                    vResult = New Tuple(Of String, String, String)("Telefone incorreto. Favor digitar DDD + Telefone.", "Incorrect phone number. Please enter DDD + Phone.", "Teléfono incorrecto. Por favor introduzca DDD + Teléfono.")
                End If
                ' Anything longer than 11 characters, such as a number with spaces or dashes, is
                ' rejected here.
                If String.IsNullOrEmpty(vResult.Item1) AndAlso Len(vCellphone) > 11 Then
                    vResult = New Tuple(Of String, String, String)("Telefone incorreto.", "Incorrect phone number.", "Teléfono incorrecto.")
                End If
                If String.IsNullOrEmpty(vResult.Item1) Then
                    ' The third character is the first digit after the two-digit area code. Only 5
                    ' to 9 are accepted here, so "2131234567" fails with the cell-phone message
                    ' because its third character is "3".
                    Select Case Mid(vCellphone, 3, 1)
                        Case "9", "8", "7", "6", "5"
                        Case Else
                            vResult = New Tuple(Of String, String, String)("É necessário informar o número de um telefone celular.", "You must enter a cell phone number.", "Es necesario indicar el número de un teléfono móvil.")
                    End Select
                End If
                ' For 10-character numbers with area code "21", the digit after the area code must
                ' be "7". For example, "2181234567" gets the "9 digits" message, while
                ' "2171234567" passes this rule.
                If String.IsNullOrEmpty(vResult.Item1) AndAlso Len(vCellphone) = 10 Then
                    If Mid(vCellphone, 1, 2) = "21" Then
                        If Mid(vCellphone, 3, 1) <> "7" Then
                            vResult = New Tuple(Of String, String, String)("Celulares com esse DDD tem 9 dígitos.", "Cell phones with this DDD have 9 digits.", "Los teléfonos con este DDD tienen 9 dígitos.")
                        End If
                    End If
                End If
                ' Every 11-character number must have "9" right after the area code. For example,
                ' "21912345678" passes and "21812345678" is rejected.
                If String.IsNullOrEmpty(vResult.Item1) AndAlso Len(vCellphone) = 11 Then
                    If Mid(vCellphone, 3, 1) <> "9" Then
                        vResult = New Tuple(Of String, String, String)("Telefone incorreto.", "Incorrect phone number.", "Teléfono incorrecto.")
                    End If
                End If
                ' Runs last, so a leading "0" is only reported when every earlier rule passed. For
                ' example, "0191234567" reaches this point and is rejected.
                If String.IsNullOrEmpty(vResult.Item1) AndAlso Mid(vCellphone, 1, 1) = "0" Then
                    vResult = New Tuple(Of String, String, String)("Telefone incorreto.", "Incorrect phone number.", "Teléfono incorrecto.")
                End If
            Catch ex As Exception
                ' The error is logged, and whatever vResult held when the exception happened is
                ' still returned below.
                Common.FixErrors.TrataErroAsync("Service", "ValidationUser", ex, True, "Cellphone: " & vCellphone, False, "XX")
            End Try
            ValidationUser = vResult
        End If
    End Function

    ''' <summary>
    ''' Maps the numeric result of cUser.Validate onto a cResponse that carries the same code and a
    ''' message in three languages.
    ''' </summary>
    Public Function accountValidatePostTask(code As String, email As String) As cResponse Implements IService_API.accountValidatePostTask
        Dim objCliente As New cUser
        Dim ResultData As New cResponse

        Try
            ' A value without "@" is handled as a phone number, and any "+55" in it is removed
            ' before the lookup. For example, "+5521912345678" becomes "21912345678", while an
            ' email address is passed on unchanged.
            If Not email.Contains("@") Then
                email = email.Replace("+55", "")
            End If

            ' Codes 1, 3 and 4 are passed through with their messages. Any other return value
            ' becomes C = -1 with empty message texts.
            Select Case objCliente.Validate(code, email)
                Case 1
                    ResultData.C = 1
                    ResultData.D = "Sucesso!"
                    ResultData.D1 = "Success!"
                    ResultData.D2 = "¡Éxito!"
                Case 3
                    ResultData.C = 3
                    ResultData.D = "Atenção! Email não encontrado."
                    ResultData.D1 = "Attention! Email not found."
                    ResultData.D2 = "¡Atención! Correo electrónico no encontrado."
                Case 4
                    ResultData.C = 4
                    ResultData.D = "Atenção! Código inválido"
                    ResultData.D1 = "Attention! Invalid code"
                    ResultData.D2 = "¡Atención! Código no válido"
                Case Else
                    ResultData.C = -1
                    ResultData.D = ""
                    ResultData.D1 = ""
                    ResultData.D2 = ""
            End Select

            accountValidatePostTask = ResultData
        Catch ex As Exception
            ' On any exception the response falls back to the same C = -1 and empty texts as an
            ' unknown result code.
            Common.FixErrors.TrataErroAsync("Service", "accountValidatePost", ex, True, "Code: " & code & " / Email: " & email, False, "XX")
            ResultData.C = -1
            ResultData.D = ""
            ResultData.D1 = ""
            ResultData.D2 = ""
            accountValidatePostTask = ResultData
        End Try
    End Function

    ''' <summary>
    ''' Validates the pre-registration request and, only if every required field is present, asks
    ''' cUser.ValidateAndEdit to complete it. Validation failures and the final outcome all come
    ''' back through the one cResponse.
    ''' </summary>
    Public Function AccountValidateAndEditTask(accountValidateAndEditRequest As AccountValidateAndEditRequest) As cResponse Implements IService_API.AccountValidateAndEditTask
        ' Starts at C = -1 with empty texts, and this is what the caller gets if an exception is
        ' swallowed before any SetValue call.
        Dim ResultData As New cResponse With {.C = -1, .D = "", .D1 = "", .D2 = "", .V = Nothing, .M = Nothing}
        Dim OKValidate = True

        Try
            ' The field checks do not stop at the first failure. Each one that fails overwrites
            ' ResultData with C = 4, so the caller sees the message of the last failing check,
            ' while OKValidate records that at least one check failed.
            If accountValidateAndEditRequest.Code <= 0 Then
                OKValidate = False
                ResultData.SetValue(4, "O campo Código deve ser informado.", "The code field must be informed.", "El campo de código debe ser informado.", Nothing, Nothing)
            End If
            ' An inactive request must supply its own name and password. An active request skips
            ' these checks and gets an empty name and a generated password instead.
            If Not accountValidateAndEditRequest.Active Then
                If String.IsNullOrEmpty(accountValidateAndEditRequest.Name) Then
                    OKValidate = False
                    ResultData.SetValue(4, "O campo Nome não pode ser nulo.", "The Name field can not be null.", "El campo Nombre no puede ser nulo.", Nothing, Nothing)
                End If
                ' Email is required only when Modulo.MbsEmailRequired is set.
                If String.IsNullOrEmpty(accountValidateAndEditRequest.Email) AndAlso Modulo.MbsEmailRequired Then
                    OKValidate = False
                    ResultData.SetValue(4, "O campo Email não pode ser nulo.", "The Email field can not be null.", "El campo de correo no puede ser nulo.", Nothing, Nothing)
                End If
                ' The phone message is raised only when Email and Cellphone are both empty and
                ' Modulo.MbsCellphoneRequired is set, so an email alone satisfies this rule.
                If String.IsNullOrEmpty(accountValidateAndEditRequest.Email) AndAlso String.IsNullOrEmpty(accountValidateAndEditRequest.Cellphone) AndAlso Modulo.MbsCellphoneRequired Then
                    OKValidate = False
                    ResultData.SetValue(4, "O campo Telefone não pode ser nulo.", "Phone field can not be null.", "El campo de teléfono no puede ser nulo.", Nothing, Nothing)
                End If
                If String.IsNullOrEmpty(accountValidateAndEditRequest.Password) Then
                    OKValidate = False
                    ResultData.SetValue(4, "O campo Password não pode ser nulo.", "The Password field can not be null.", "El campo Contraseña no puede ser nulo.", Nothing, Nothing)
                End If
            Else

                accountValidateAndEditRequest.Name = ""
                ' rndBytes(3) declares four bytes, exactly the four that BitConverter.ToUInt32
                ' reads.
                Dim rndBytes(3) As Byte
                Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
                    rng.GetBytes(rndBytes)
                End Using
                ' The unsigned value modulo 9000 lies in 0 to 8999, and adding 1000 gives 1000 to
                ' 9999, so the password always has four digits. For example, a random value of
                ' 12345 gives 12345 Mod 9000 = 3345, and 3345 + 1000 = 4345.
                accountValidateAndEditRequest.Password = Format((1000 + CInt(BitConverter.ToUInt32(rndBytes, 0) Mod 9000UI)).ToString, "0000")

            End If
            ' The user is created and ValidateAndEdit is called only when no check above failed.
            ' Otherwise ResultData already holds the last C = 4 message.
            If OKValidate Then
                Try
                    Dim objCliente As New cUser With {
                        .Name = accountValidateAndEditRequest.Name,
                        .Email = accountValidateAndEditRequest.Email,
                        .Cellphone = accountValidateAndEditRequest.Cellphone,
                        .Password = accountValidateAndEditRequest.Password,
                        .CodigoSS = accountValidateAndEditRequest.CodigoSS
                    }

                    ' Runs after the object initializer has already assigned Password, passing the
                    ' same request value again.
                    objCliente.SetPassword(accountValidateAndEditRequest.Password)
                    ' Result 6 is reported to the caller as C = 1 with its own message, so both 1
                    ' and 6 look like success. Results 1 and 3 also return the user's
                    ' LoginTokenSID in V.
                    Select Case objCliente.ValidateAndEdit(accountValidateAndEditRequest.Code, accountValidateAndEditRequest.Active)
                        Case 1
                            ResultData.SetValue(1, "Sucesso!", "Success!", "¡Éxito!", Nothing, Nothing)
                            ResultData.V = objCliente.LoginTokenSID.ToString
                        Case 3 'Já existe um usuário com este login cadastrado.
                            ResultData.SetValue(3, "Usuário já cadastrado.", "User already registered.", "Usuario registrado.", Nothing, Nothing)
                            ResultData.V = objCliente.LoginTokenSID.ToString
                        Case 4 'Código de acesso não Localizado.
                            ResultData.SetValue(4, "Atenção! Pré-cadastro não localizado.", "Attention! Pre-registration not located.", "¡Atención! Pre-registro no localizado.", Nothing, Nothing)
                        Case 5 'Pré cadastro não validado.
                            ResultData.SetValue(5, "Atenção! Pré-cadastro não validado.", "Attention! Pre-registration not validated.", "¡Atención! Pre-registro no validado.", Nothing, Nothing)
                        Case 6 'Pré cadastro já validado.
                            ResultData.SetValue(1, "Pré-cadastro validado com sucesso.", "Pre-registration successfully validated.", "Pre-registro validado con éxito.", Nothing, Nothing)
                        Case Else
                            ResultData.SetValue(-1, "Ocorreu um erro ao realizar o cadastro.", "There was an error making the registration.", "Se ha producido un error al realizar el registro.", Nothing, Nothing)
                    End Select
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
        End Try

        AccountValidateAndEditTask = ResultData
    End Function

    ''' <summary>
    ''' V receives whatever Modulo.CreateSession returns. If it throws, the exception is swallowed
    ''' and a cResponse with no fields set is returned.
    ''' </summary>
    Public Function getTokenTask() As cResponse
        Dim ResultData As New cResponse
        Try
            ResultData.V = Modulo.CreateSession
        Catch ex As Exception
        End Try
        getTokenTask = ResultData
    End Function

    Public Function LoginPostGenericTask(strLogin As String, sCodigoSS As String, sVersao As String, DeviceType As DeviceType, Optional sDeviceToken As String = "") As JsonUserInfo
        ' The default tuple has result 0, the caller's sCodigoSS and an empty third item. If the
        ' device type is neither Android nor iOS, this default stays in place, the second
        ' cooperative lookup is skipped, and the result is handled as case 0.
        Dim objLoginT As Tuple(Of Integer, String, String) = New Tuple(Of Integer, String, String)(0, sCodigoSS, "")
        ' C starts at -3, which is kept if the cooperative does not load or an exception occurs.
        ' The three messages at the end are always derived from the final C.
        Dim objInfo As JsonUserInfo = New JsonUserInfo With {
            .C = -3
        }
        Dim objComum As New Common
        Dim C_LOGIN_TAXI_OK As Integer = 0
        Dim blnExit As Boolean = False

        Try

            objInfo.Setmessages()

            ' An empty sCodigoSS is replaced by "TXO" before the cooperative is loaded.
            If String.IsNullOrEmpty(sCodigoSS) Then sCodigoSS = "TXO"
            Dim objCoopP As New cCoopSimple(sCodigoSS, "")
            If objCoopP.Loaded Then
                ' For Android clients whose version compares below "4.0.6", parametros is cut to
                ' its first two characters. This value later goes into E.
                If DeviceType = DeviceType.Android AndAlso RSModule.CompareVersions(sVersao, "4.0.6") < 0 Then
                    objCoopP.parametros = objCoopP.parametros.Substring(0, 2)
                End If
                ' When the configured minimum version compares above the client's version and
                ' obrigaAtualizacao is nonzero, C becomes 10 and E becomes "1|" plus parametros.
                ' With obrigaAtualizacao at 0, it is set to 2 and E becomes "2". A client that is
                ' up to date gets E = "0".
                If (DeviceType = DeviceType.Android AndAlso RSModule.CompareVersions(objCoopP.versaoAndroid, sVersao) > 0) OrElse (DeviceType = DeviceType.IOS AndAlso RSModule.CompareVersions(objCoopP.versaoIOS, sVersao) > 0) Then
                    '9 - Atualização necessária para continuar a usar o apliativo 
                    If objCoopP.obrigaAtualizacao <> 0 Then
                        objInfo.C = 10
                        objInfo.E = CStr(1) & "|" & objCoopP.parametros
                    Else
                        objCoopP.obrigaAtualizacao = 2
                        objInfo.E = CStr(2)
                    End If
                Else
                    objCoopP.obrigaAtualizacao = 0
                    objInfo.E = CStr(0)
                End If

                ' Login stops only when obrigaAtualizacao is exactly 1. A nonzero value such as 2
                ' still sets C = 10 above, but login continues, and C is later overwritten by the
                ' authentication result.
                blnExit = (objCoopP.obrigaAtualizacao = 1)

                If Not blnExit Then

                    Dim strAux As String = ""
                    ' iOS logins use "|" as the separator and Android logins use "\". IIf returns
                    ' Object, which is converted to Char here.
                    Dim sepPwd As Char = IIf(DeviceType = DeviceType.IOS, "|", "\")
                    If DeviceType = DeviceType.Android Then
                        ' Android sends the login as plain text, and the second segment becomes
                        ' strAux. For example, "user\abc" gives "abc". A login without "\" throws
                        ' here, and the catch reports C = -3.
                        strAux = strLogin.Split(sepPwd)(1)
                        objLoginT = Modulo.Authentication(strLogin, sCodigoSS, DeviceType.Android, sVersao, strAux, sDeviceToken)

                    ElseIf DeviceType = DeviceType.IOS Then
                        ' iOS sends Base64 of UTF-8 text. It is decoded only to extract the second
                        ' segment after "|", while the still-encoded strLogin is what gets passed
                        ' to AuthenticationIOS.
                        strAux = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(strLogin)).Split(sepPwd)(1)
                        objLoginT = Modulo.AuthenticationIOS(strLogin, sCodigoSS, DeviceType.IOS, sVersao, strAux)

                    End If

                    ' When authentication returns both a code in Item2 and a value in Item3, the
                    ' cooperative is loaded again with them and the version check is repeated. E,
                    ' C and blnExit then reflect this second cooperative.
                    If Not String.IsNullOrEmpty(objLoginT.Item2) AndAlso Not String.IsNullOrEmpty(objLoginT.Item3) Then
                        sCodigoSS = objLoginT.Item2
                        objCoopP = New cCoopSimple(sCodigoSS, objLoginT.Item3)
                        If objCoopP.Loaded Then
                            If DeviceType = DeviceType.Android AndAlso RSModule.CompareVersions(sVersao, "4.0.6") < 0 Then
                                objCoopP.parametros = objCoopP.parametros.Substring(0, 2)
                            End If
                            If (DeviceType = DeviceType.Android AndAlso RSModule.CompareVersions(objCoopP.versaoAndroid, sVersao) > 0) OrElse (DeviceType = DeviceType.IOS AndAlso RSModule.CompareVersions(objCoopP.versaoIOS, sVersao) > 0) Then
                                '9 - Atualização necessária para continuar a usar o apliativo 
                                If objCoopP.obrigaAtualizacao <> 0 Then
                                    objInfo.C = 10
                                    objInfo.E = CStr(1) & "|" & objCoopP.parametros
                                Else
                                    objCoopP.obrigaAtualizacao = 2
                                    objInfo.E = CStr(2)
                                End If
                            Else
                                objCoopP.obrigaAtualizacao = 0
                                objInfo.E = CStr(0)
                            End If
                            blnExit = (objCoopP.obrigaAtualizacao = 1)
                        End If
                    End If

                    If Not blnExit Then

                        ' From here on, C comes from the authentication result, which replaces any
                        ' 10 set by a non-blocking update check. Codes other than 0, 1, 7 and -2
                        ' are returned unchanged.
                        objInfo.C = objLoginT.Item1
                        Select Case objLoginT.Item1
                            ' Result 0 is reported as C = 0 on Android and C = 1 on iOS.
                            ' C_LOGIN_TAXI_OK is set to the DeviceType enum value, which the
                            ' message lookup at the end receives.
                            Case 0
                                If DeviceType = DeviceType.Android Then
                                    objInfo.C = 0
                                ElseIf DeviceType = DeviceType.IOS Then
                                    objInfo.C = 1
                                End If
                                C_LOGIN_TAXI_OK = DeviceType
                            Case 1
                                ' On success, the user data is filled from strAux and the
                                ' cooperative. E keeps the update flag set above and then gains
                                ' parametros and tempoViatura, for example
                                ' "0|<parametros>|<tempoViatura>".
                                objInfo.LoadInfo(strAux, DeviceType, sCodigoSS, objCoopP)
                                objInfo.B = Modulo.Blob_Repository_Address
                                objInfo.E = objInfo.E & "|" & objCoopP.parametros & "|" & objCoopP.tempoViatura
                                C_LOGIN_TAXI_OK = DeviceType
                            Case 7
                                ' For result 7, C stays 7 and getNewAcessCodeTask is called with
                                ' the email that Common.GetEmailFromTemp returns for this login.
                                getNewAcessCodeTask(objComum.GetEmailFromTemp(strLogin))
                            Case -2
                                ' Result -2 gets the same Android 0 or iOS 1 mapping as result 0,
                                ' but marks C_LOGIN_TAXI_OK as -2 so the message lookup can tell
                                ' the two cases apart.
                                If DeviceType = DeviceType.Android Then
                                    objInfo.C = 0
                                ElseIf DeviceType = DeviceType.IOS Then
                                    objInfo.C = 1
                                End If
                                C_LOGIN_TAXI_OK = -2
                        End Select
                    End If
                End If
            End If

        Catch ex As Exception
            objInfo.C = -3
            Common.FixErrors.TrataErroAsync("Service", "loginPostGenericTask", ex, True, "CodigoSS: " & sCodigoSS, False, "XX")
        End Try

        ' Runs after the Try block on every path, including the catch path. The Portuguese,
        ' English and Spanish texts are all chosen from the same final C and C_LOGIN_TAXI_OK.
        objInfo.D = objInfo.GetMessageLanguage(objInfo.C, C_LOGIN_TAXI_OK, cMessageLanguage.MessageLanguageEnum.Message_Portugues)
        objInfo.D1 = objInfo.GetMessageLanguage(objInfo.C, C_LOGIN_TAXI_OK, cMessageLanguage.MessageLanguageEnum.Message_English)
        objInfo.D2 = objInfo.GetMessageLanguage(objInfo.C, C_LOGIN_TAXI_OK, cMessageLanguage.MessageLanguageEnum.Message_Spanish)
        LoginPostGenericTask = objInfo
    End Function

    Public Function logoutSessionPostTask(sToken As String) As cResponse Implements IService_API.logoutSessionPostTask
        Dim ResultData As New cResponse
        Try

            ' C is whatever Modulo.LogoutSession returns for the token. Only an exception forces
            ' -1.
            ResultData.C = Modulo.LogoutSession(sToken)

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "logoutSessionPostTask", ex, True, "sToken: " & sToken, False, "XX")
            ResultData.C = -1
            ResultData.D = ""
            ResultData.D1 = ""
            ResultData.D2 = ""
        End Try
        logoutSessionPostTask = ResultData
    End Function

    ''' <summary>
    ''' Copies the form fields onto a cUser and saves it under the session token. The result is 1
    ''' for a successful save, -1 when Save reports anything else, 2 for a token that is not valid,
    ''' and -2 when an exception occurs.
    ''' </summary>
    Public Function updateUserPostTask(Name As String, Email As String, Cellphone As String, Login As String, Address As String, AddressNumber As String, Province As String, City As String, State As String,
                                        ZipCode As String, Phone1 As String, Phone2 As String, DataBirth As String, CPF As String, RG As String,
                                         CNH As String, MaritalStatus As String, Gender As String, CompanyID As String, sToken As String) As cResponse Implements IService_API.updateUserPostTask

        Dim ResultData As New cResponse
        Dim objCliente As New cUser

        Try
            ' The token counts as valid only when ValidToken returns exactly 1. Every other value
            ' gets the "session expired" response with C = 2.
            If Modulo.ValidToken(sToken) = 1 Then

                objCliente.Name = Name
                objCliente.Email = Email
                objCliente.Cellphone = Cellphone
                ' Login is filled from Email, so a change of email also changes the login value
                ' passed to Save.
                objCliente.Login = Email

                objCliente.Address = Address
                objCliente.UF = State
                objCliente.PostalCode = ZipCode
                objCliente.Phone_1 = Phone1
                objCliente.Phone_2 = Phone2
                objCliente.Birthday = DataBirth
                objCliente.CPF = CPF
                objCliente.RG = RG
                objCliente.CNH = CNH
                objCliente.Married = MaritalStatus
                objCliente.Sex = Gender
                objCliente.Company_code = CompanyID
                objCliente.Province = Province
                objCliente.City = City
                objCliente.Number = AddressNumber

                ' Only a return value of 1 counts as success. Every other value, including 0,
                ' becomes C = -1 with the error text repeated in V.
                Dim ret As Integer = objCliente.Save(sToken)

                If ret = 1 Then
                    ResultData.C = 1
                    ResultData.D = "Sucesso"
                    ResultData.D1 = "Success"
                    ResultData.D2 = "Éxito"
                Else
                    ResultData.C = -1
                    ResultData.D = "Erro ao tentar atualizar o usuário"
                    ResultData.D1 = "Error trying to update user"
                    ResultData.D2 = "Error al intentar actualizar el usuario"
                    ResultData.V = "Erro ao tentar atualizar o usuário"
                End If
            Else
                ResultData.C = 2
                ResultData.D = "Sua Sessão expirou!"
                ResultData.D1 = "Your session has expired!"
                ResultData.D2 = "Su sesión ha expirado!"
            End If

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "updateUserPost", ex, True, "Name: " & Name & " / Email: " & Email, False, "XX")
            ResultData.C = -2
            ResultData.D = "Erro ao tentar atualizar o usuário"
            ResultData.D1 = "Error trying to update user"
            ResultData.D2 = "Error al intentar actualizar el usuario"
            ResultData.V = "Erro ao tentar atualizar o usuário"
        End Try

        updateUserPostTask = ResultData
    End Function

    Public Function setDispatchStatusRenewTask(sCorridaID As String, sToken As String) As cResponse Implements IService_API.setDispatchStatusRenewTask

        ' CInt runs before any Try block, so a non-numeric sCorridaID raises its exception to the
        ' caller instead of producing a cResponse.
        Dim objCorrida As New cCorrida(CInt(sCorridaID))
        Dim objCorridaTarget = GetCorridaTarget(objCorrida)
        Return setDispatchStatuRenewTaskRun(objCorrida, objCorridaTarget)

    End Function

    ''' <summary>
    ''' Renews the timer of a ride and, for rides with origin 3, also the timer of its target ride.
    ''' Only the main ride's outcome decides the response.
    ''' </summary>
    Public Function setDispatchStatuRenewTaskRun(objCorrida As cCorrida, objCorridaTarget As cCorrida) As cResponse

        Dim ResultData As New cResponse
        Try
            If objCorrida IsNot Nothing Then
                If objCorrida.origin = 3 Then ' é uma corrida roteirizada
                    ' The target is renewed only when it has a positive id, is a different ride
                    ' from the main one, and has status "N". Its TimerRenew result has no effect
                    ' on the response.
                    If (objCorridaTarget.corridaId > 0) AndAlso (objCorridaTarget.corridaId <> objCorrida.corridaId) AndAlso (objCorridaTarget.flgStatus = "N") Then
                        ' atualiza a corrida
                        objCorridaTarget.TimerRenew()
                    End If

                End If
                ' Only rides with status "N" call TimerRenew, and only a return value of 1 is
                ' reported as success. Rides in any other status are answered with C = 1 without
                ' calling TimerRenew.
                If objCorrida.flgStatus = "N" Then
                    Dim iret As Integer = objCorrida.TimerRenew()
                    If iret = 1 Then
                        ResultData.C = 1
                        ResultData.D = "Sucesso!"
                        ResultData.D1 = "Success!"
                        ResultData.D2 = "¡Éxito!"
                    Else 'N Libera Corrida N é expirado
                        ResultData.C = -1
                        ResultData.D = ""
                        ResultData.D1 = ""
                        ResultData.D2 = ""
                    End If
                Else
                    'Como a corrida já estava expirado renovou e voltou para o status anterior que é R
                    ResultData.C = 1
                    ResultData.D = "Sucesso!"
                    ResultData.D1 = "Success!"
                    ResultData.D2 = "¡Éxito!"
                End If
            Else
                ResultData.C = -1
                ResultData.D = ""
                ResultData.D1 = ""
                ResultData.D2 = ""
            End If
        Catch ex As Exception
            ' The log text reads both ride ids. The exception message is returned to the caller in
            ' V.
            Common.FixErrors.TrataErroAsync("Service", "setDispatchStatusRenewTask", ex, True, "CorridaID: " & objCorrida.corridaId & " / CorridaIDTarget: " & objCorridaTarget.corridaId, False, "XX")
            ResultData.C = -1
            ResultData.D = ""
            ResultData.D1 = ""
            ResultData.D2 = ""
            ResultData.V = ex.Message
        End Try

        setDispatchStatuRenewTaskRun = ResultData
    End Function

    Public Function deleteUserPostTask(sToken As String) As cResponse Implements IService_API.deleteUserPostTask

        Dim ResultData As New cResponse

        Try

            ResultData.C = 0

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "deleteUserPost", ex, True, "Token: " & sToken, False, "XX")
            ResultData.C = -1
        End Try

        deleteUserPostTask = ResultData
    End Function

End Class
