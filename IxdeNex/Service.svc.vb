Imports IxdeNex.Business
Imports IxdeNex.Business.Common.FixErrors

Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxdeNex.Business.Modulo
Imports System.Web
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions
Imports PagarmeApiSDKStandard
Imports GatewayApiClient
Partial Public Class Service
    Implements IService_API


    ''' <summary>
    ''' Registers a user keyed by cellphone. It strips "+55", checks the number with ValidationUser,
    ''' resolves the company from CodigoSS, saves through cUser.Save and maps Save's integer result
    ''' to a cResponse. In that response, C is the status and D, D1 and D2 carry Portuguese, English
    ''' and Spanish texts. The address, document and CompanyID parameters are accepted but never
    ''' read here, and any exception ends in C = -2.
    ''' </summary>
    Public Function newUserPost2Task(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional ByVal Address As String = "", Optional ByVal AddressNumber As String = "", Optional ByVal Province As String = "", Optional ByVal City As String = "", Optional ByVal State As String = "", Optional ByVal ZipCode As String = "", Optional ByVal Phone1 As String = "", Optional ByVal Phone2 As String = "", Optional ByVal DataBirth As String = "", Optional ByVal CPF As String = "", Optional ByVal RG As String = "", Optional ByVal CNH As String = "", Optional ByVal MaritalStatus As String = "", Optional ByVal Gender As String = "", Optional ByVal CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As cResponse Implements IService_API.newUserPost2Task
        Dim response As New cResponse
        Dim i As Integer
        ' ocUser only carries the request fields; the object actually saved is the new cUser built
        ' from it below. The later steps read that saved object, except the activation email,
        ' which takes the password from ocUser.
        Dim ocUser As New cUser
        ' Stays Nothing unless a company is found and the user is built and saved.
        Dim user As cUser = Nothing

        ' Default caption for email subjects and SMS texts; only a CodigoSS equal to "T1" in any
        ' letter case, such as "t1", switches to the alternative caption, and a missing CodigoSS
        ' keeps the default.
        Dim _ncaption As String = "LandaVio"

        If UCase(CodigoSS) = "T1" Then
            _ncaption = "Rota Um"
        End If

        ' Starts as three empty strings, and an empty Item1 is what the rest of the method treats
        ' as "valid".
        Dim validacao As Tuple(Of String, String, String) = New Tuple(Of String, String, String)("", "", "")
        Try

            ' Only the "+55" prefix is removed here: "+5511987654321" becomes "11987654321" but
            ' "5511987654321" is kept as is, while the two later variants also drop a bare leading
            ' "55". A null or empty cellphone skips the replace and goes straight to
            ' ValidationUser.
            If (Not String.IsNullOrEmpty(Cellphone)) Then
                Cellphone = Cellphone.Replace("+55", "")

            End If

            ' ValidationUser reports a problem as Portuguese, English and Spanish texts in Item1
            ' to Item3, which are copied into D, D1 and D2 with C = -1.
            validacao = ValidationUser(Cellphone)
            If (Not String.IsNullOrEmpty(validacao.Item1)) Then
                response.C = -1
                response.D = validacao.Item1
                response.D1 = validacao.Item2
                response.D2 = validacao.Item3
            End If

            ' Item1 is tested again instead of using Else, so after a failed validation the
            ' response built above is left untouched and control falls through to Return.
            If (String.IsNullOrEmpty(validacao.Item1)) Then

                ' A null or empty Name is stored as an empty string; the other fields are copied
                ' exactly as received.
                ocUser.Name = IIf(String.IsNullOrEmpty(Name), "", Name)
                ocUser.Email = Email
                ocUser.Password = Password
                ocUser.Cellphone = Cellphone
                ocUser.Login = Login
                ocUser.FacebookID = FacebookID

                ' findCoopID turns CodigoSS into a company code, and 0 is taken to mean no
                ' company, which is checked next.
                ocUser.Company_code = findCoopID(CodigoSS)
                ocUser.SistemaOP = SystemOP

                ' With no company the user is neither built nor saved and i is forced to 6. Case 6
                ' reads nothing from user, so the Nothing left in it is never dereferenced on this
                ' path.
                If ocUser.Company_code = 0 Then
                    i = 6
                Else

                    user = New cUser(ocUser)
                    ' Save's result picks the branch below: 1 and 4 are handled as success, 2 as
                    ' already registered, 3 as an existing login, 5 as an email owned by another
                    ' user, and -1 or any other value as an error.
                    i = user.Save()

                End If

                ' C values returned: 1 success, 2 registered, 3 login or email conflict, -1 error,
                ' and -2 when an exception is caught.
                Select Case i
                    Case -1
                        response.C = -1    'Erro
                        response.D = String.Empty
                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    Case 1, 4
                        response.C = 1    'Sucesso
                        response.D = "Cadastro realizado com sucesso!"
                        response.D1 = "Successful registration!"
                        response.D2 = "¡Registro realizado con éxito!"
                        'Envio de email de ativação

                        If Not String.IsNullOrEmpty(user.Email) Then

                            ' The guard above skips this send when the saved user has no email.
                            ' The message is built from user plus the password exactly as it
                            ' arrived in the request.
                            EnviarEmail("Ativação " & _ncaption, GetMessage_ActiveEmail(user, ocUser.Password), user.Email, True, SendEmailsTo, Nothing, Nothing)

                        End If

                        'Envio de msgm de ativação por SMS e WhatsApp
                        Try
                            ' The default text carries user.ActivateCode and the caption chosen
                            ' from CodigoSS.
                            Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para liberar seu acesso ao {_ncaption}."
                            ' Length > 2 guards the Substring(0, 2) call. A number containing
                            ' "+57" or starting with "57", such as "573001234567", gets the
                            ' Spanish text instead.
                            If user.Cellphone.Length > 2 Then
                                If user.Cellphone.Contains("+57") OrElse user.Cellphone.Substring(0, 2) = "57" Then
                                    bodySMS = $"Utilice el código {user.ActivateCode} al libre acceso a Viaje Ya."
                                End If
                            End If
                            ' Both sends sit in a Try with an empty Catch, so a failed SMS or
                            ' message still returns C = 1 with the success texts.
                            SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                            SendTwilioMessage(user.Cellphone, user.ActivateCode)
                        Catch ex1 As Exception

                        End Try

                    Case 2
                        response.C = 2    'Cadastrado
                        response.D = String.Empty

                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    Case 3
                        response.C = 3    'Ja existe
                        response.D = "Atenção! Este login já existe."
                        response.D1 = "Attention! This login already exists."
                        response.D2 = "¡Atención! Este login ya existe."
                        ' Only this case sets V, carrying the existing user's LoginTokenSID as a
                        ' string.
                        response.V = user.LoginTokenSID.ToString()


                        ' Unlike the activation branch, these sends have no inner Try. A failure
                        ' here reaches the outer Catch, and the C = 3 response is replaced by C =
                        ' -2.
                        If SMSLogin Then

                            Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para acessar o {_ncaption}."
                            SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                            SendTwilioMessage(user.Cellphone, user.ActivateCode)
                        End If

                    Case 5
                        ' An email owned by another user reuses C = 3. Callers can tell it apart
                        ' from an existing login only by the texts and by V, which stays unset
                        ' here.
                        response.C = 3   'Erro
                        response.D = "Atenção! Este email já foi cadastrado para outro usuário."
                        response.D1 = "Attention! This email has already been registered to another user"
                        response.D2 = "¡Atención! Este email ya ha sido registrado para otro usuario"
                    Case 6
                        response.C = -1    'Erro
                        response.D = "Erro ao realizar cadastro. Empresa não informada!"
                        response.D1 = "Error while registering. Company not informed!"
                        response.D2 = "Error al realizar registro. ¡Empresa no informada!"
                    ' Any Save result not listed above gets the same empty-text error as -1.
                    Case Else
                        response.C = -1    'Erro
                        response.D = String.Empty

                        response.D1 = String.Empty
                        response.D2 = String.Empty
                End Select
            End If
        Catch ex As Exception
            ' Logged under the label "newUserPost" with name and email as context. The two later
            ' variants use the same label, so the log alone does not show which variant failed.
            FixErrors.TrataErroAsync("Service", "newUserPost", ex, True, "Name: " & Name & " / Email: " & Email, False, "XX")
            response.C = -2    'Erro
            response.D = "Erro ao realizar cadastro!"

            response.D1 = "Error while registering!"
            response.D2 = "¡Error al realizar registro!"
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Registers by email when Cellphone is null or empty, and by cellphone otherwise. The email
    ''' path checks ValidationEmail and sends a code by email. The cellphone path follows
    ''' newUserPost2Task but also drops a bare leading "55". Both paths save through cUser.Save and
    ''' map the same result codes to C, D, D1 and D2.
    ''' </summary>
    Public Function newUserPost3Task(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional ByVal Address As String = "", Optional ByVal AddressNumber As String = "", Optional ByVal Province As String = "", Optional ByVal City As String = "", Optional ByVal State As String = "", Optional ByVal ZipCode As String = "", Optional ByVal Phone1 As String = "", Optional ByVal Phone2 As String = "", Optional ByVal DataBirth As String = "", Optional ByVal CPF As String = "", Optional ByVal RG As String = "", Optional ByVal CNH As String = "", Optional ByVal MaritalStatus As String = "", Optional ByVal Gender As String = "", Optional ByVal CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As cResponse Implements IService_API.newUserPost3Task
        Dim response As New cResponse
        Dim i As Integer
        Dim ocUser As New cUser
        Dim user As cUser = Nothing

        Dim _ncaption As String = "LandaVio"

        If UCase(CodigoSS) = "T1" Then
            _ncaption = "Rota Um"
        End If

        Dim validacao As Tuple(Of String, String, String) = New Tuple(Of String, String, String)("", "", "")
        Try
            ' The branch is chosen only by Cellphone, so a request with no cellphone goes the
            ' email way even when Email is empty too.
            If (String.IsNullOrEmpty(Cellphone)) Then
                validacao = ValidationEmail(Email)
                If (Not String.IsNullOrEmpty(validacao.Item1)) Then
                    response.C = -1
                    response.D = validacao.Item1
                    response.D1 = validacao.Item2
                    response.D2 = validacao.Item3
                    ' Exit Try jumps past the rest of the Try block straight to Return with the
                    ' validation texts in place, so no user is built or saved.
                    Exit Try
                End If

                ocUser.Name = IIf(String.IsNullOrEmpty(Name), "", Name)
                ocUser.Email = Email
                ocUser.Password = Password
                ocUser.Cellphone = Cellphone
                ocUser.Login = Login
                ocUser.FacebookID = FacebookID

                ocUser.Company_code = findCoopID(CodigoSS)
                ocUser.SistemaOP = SystemOP

                If ocUser.Company_code = 0 Then
                    i = 6
                Else

                    user = New cUser(ocUser)
                    i = user.Save()
                End If

                Select Case i
                    Case -1
                        response.C = -1    'Erro
                        response.D = String.Empty
                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    ' Unlike newUserPost2Task, 1 and 4 are split on this path. Result 1 sends a
                    ' verification code for the registration, while 4 returns C = 1 with a
                    ' Portuguese "registration not finished" text, generic success texts in D1 and
                    ' D2, and a pre-registration code email.
                    Case 1
                        response.C = 1    'Sucesso
                        response.D = "Cadastro realizado com sucesso!"
                        response.D1 = "Successful registration!"
                        response.D2 = "¡Registro realizado con éxito!"
                        'Envio de email de verificação

                        EnviarEmail("Código de Verificação " & _ncaption, GetMessage_CodeAccessEmail(user, "Infome o código no App para seguir com o cadastro.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)

                    Case 4
                        response.C = 1    'Cadastro Incompleto

                        response.D = "Seu cadastro ainda não foi finalizado, vamos prosseguir!"
                        response.D1 = "Successful registration!"
                        response.D2 = "¡Registro realizado con éxito!"

                        ' Email has already passed ValidationEmail on this branch, so no empty
                        ' check precedes the send. A send failure reaches the outer Catch and
                        ' turns the response into C = -2.
                        EnviarEmail("Código de Verificação " & _ncaption, GetMessage_CodeAccessEmail(user, "Infome o código no App para seguir com o Pré Cadastro.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)
                    Case 2
                        response.C = 2    'Cadastrado
                        response.D = String.Empty

                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    Case 3
                        response.C = 3    'Ja existe
                        response.D = "Atenção! Este login já existe."
                        response.D1 = "Attention! This login already exists."
                        response.D2 = "¡Atención! Este login ya existe."
                        response.V = user.LoginTokenSID.ToString()
                        ' On the email path an existing login always gets a login code by email,
                        ' while the cellphone path below sends a code only when SMSLogin is True.
                        EnviarEmail("Login Digital " & _ncaption, GetMessage_CodeAccessEmail(user, "Digite o código no App para efetuar o Login.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)
                    Case 5
                        response.C = 3   'Erro
                        response.D = "Atenção! Este email já foi cadastrado para outro usuário."
                        response.D1 = "Attention! This email has already been registered to another user"
                        response.D2 = "¡Atención! Este email ya ha sido registrado para otro usuario"
                    Case 6
                        response.C = -1    'Erro
                        response.D = "Erro ao realizar cadastro. Empresa não informada!"
                        response.D1 = "Error while registering. Company Not informed!"
                        response.D2 = "Error al realizar registro. ¡Empresa no informada!"
                    Case Else
                        response.C = -1    'Erro
                        response.D = String.Empty
                        response.D1 = String.Empty
                        response.D2 = String.Empty
                End Select
            Else

                ' Cellphone is non-empty here. "+55" is removed first and then a bare leading
                ' "55", so "+5511987654321" and "5511987654321" both become "11987654321".
                Cellphone = Cellphone.Replace("+55", "")
                If Cellphone.Substring(0, 2) = "55" Then
                    Cellphone = Cellphone.Substring(2)
                End If

                ' From here the cellphone path repeats newUserPost2Task step by step, including
                ' the separate re-test of Item1.
                validacao = ValidationUser(Cellphone)
                If (Not String.IsNullOrEmpty(validacao.Item1)) Then
                    response.C = -1
                    response.D = validacao.Item1
                    response.D1 = validacao.Item2
                    response.D2 = validacao.Item3
                End If

                If (String.IsNullOrEmpty(validacao.Item1)) Then

                    ocUser.Name = IIf(String.IsNullOrEmpty(Name), "", Name)
                    ocUser.Email = Email
                    ocUser.Password = Password
                    ocUser.Cellphone = Cellphone
                    ocUser.Login = Login
                    ocUser.FacebookID = FacebookID

                    ocUser.Company_code = findCoopID(CodigoSS)
                    ocUser.SistemaOP = SystemOP


                    If ocUser.Company_code = 0 Then
                        i = 6
                    Else

                        user = New cUser(ocUser)

                        i = user.Save()

                    End If

                    Select Case i
                        Case -1
                            response.C = -1    'Erro
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                        ' On the cellphone path 1 and 4 both count as success, and no email is
                        ' sent here even when Email is filled in.
                        Case 1, 4
                            response.C = 1    'Sucesso
                            response.D = "Cadastro realizado com sucesso!"
                            response.D1 = "Successful registration!"
                            response.D2 = "¡Registro realizado con éxito!"
                            'Envio de msgm de ativação por SMS e WhatsApp
                            Try
                                ' Failures in the SMS and message sends are swallowed by the empty
                                ' Catch, so the success response stands.
                                Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para liberar seu acesso ao {_ncaption}."
                                If user.Cellphone.Length > 2 Then
                                    If user.Cellphone.Contains("+57") OrElse user.Cellphone.Substring(0, 2) = "57" Then
                                        bodySMS = $"Utilice el código {user.ActivateCode} al libre acceso a Viaje Ya."
                                    End If
                                End If
                                SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                                SendTwilioMessage(user.Cellphone, user.ActivateCode)
                            Catch ex As Exception

                            End Try
                        Case 2
                            response.C = 2    'Cadastrado
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                        Case 3
                            response.C = 3    'Ja existe
                            response.D = "Atenção! Este login já existe."
                            response.D1 = "Attention! This login already exists."
                            response.D2 = "¡Atención! Este login ya existe."
                            response.V = user.LoginTokenSID.ToString()
                            'Envio de SMS de clone. 
                            If SMSLogin Then
                                ' This send has no inner Try, so a failure replaces the C = 3
                                ' response with the C = -2 error from the outer Catch.
                                Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para acessar o {_ncaption}."
                                SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                                SendTwilioMessage(user.Cellphone, user.ActivateCode)
                            End If
                        Case 5
                            response.C = 3   'Erro
                            response.D = "Atenção! Este email já foi cadastrado para outro usuário."
                            response.D1 = "Attention! This email has already been registered to another user"
                            response.D2 = "¡Atención! Este email ya ha sido registrado para otro usuario"
                        Case 6
                            response.C = -1    'Erro
                            response.D = "Erro ao realizar cadastro. Empresa não informada!"
                            response.D1 = "Error while registering. Company not informed!"
                            response.D2 = "Error al realizar registro. ¡Empresa no informada!"
                        Case Else
                            response.C = -1    'Erro
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Same log label as the other two variants.
            FixErrors.TrataErroAsync("Service", "newUserPost", ex, True, "Name: " & Name & " / Email: " & Email, False, "XX")
            response.C = -2    'Erro
            response.D = "Erro ao realizar cadastro!"
            response.D1 = "Error while registering!"
            response.D2 = "¡Error al realizar registro!"
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Follows newUserPost3Task, with one addition on the email path. When a FacebookID is given
    ''' and there is no cellphone, a save result of 1 or 4 is followed at once by account validation
    ''' and C = 8, instead of a verification email. The cellphone path is the same as in
    ''' newUserPost3Task.
    ''' </summary>
    Public Function newUserPost4Task(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional ByVal Address As String = "", Optional ByVal AddressNumber As String = "", Optional ByVal Province As String = "", Optional ByVal City As String = "", Optional ByVal State As String = "", Optional ByVal ZipCode As String = "", Optional ByVal Phone1 As String = "", Optional ByVal Phone2 As String = "", Optional ByVal DataBirth As String = "", Optional ByVal CPF As String = "", Optional ByVal RG As String = "", Optional ByVal CNH As String = "", Optional ByVal MaritalStatus As String = "", Optional ByVal Gender As String = "", Optional ByVal CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As cResponse Implements IService_API.newUserPost4Task
        Dim response As New cResponse
        Dim i As Integer
        Dim ocUser As New cUser
        Dim user As cUser = Nothing

        Dim _ncaption As String = "LandaVio"

        If UCase(CodigoSS) = "T1" Then
            _ncaption = "Rota Um"
        End If

        Dim validacao As Tuple(Of String, String, String) = New Tuple(Of String, String, String)("", "", "")
        Try
            If (String.IsNullOrEmpty(Cellphone)) Then
                validacao = ValidationEmail(Email)
                If (Not String.IsNullOrEmpty(validacao.Item1)) Then
                    response.C = -1
                    response.D = validacao.Item1
                    response.D1 = validacao.Item2
                    response.D2 = validacao.Item3
                    Exit Try
                End If

                ocUser.Name = IIf(String.IsNullOrEmpty(Name), "", Name)
                ocUser.Email = Email
                ocUser.Password = Password
                ocUser.Cellphone = Cellphone
                ocUser.Login = Login
                ocUser.FacebookID = FacebookID

                ocUser.Company_code = findCoopID(CodigoSS)
                ocUser.SistemaOP = SystemOP

                If ocUser.Company_code = 0 Then
                    i = 6
                Else

                    user = New cUser(ocUser)
                    i = user.Save()
                End If

                Select Case i
                    Case -1
                        response.C = -1    'Erro
                        response.D = String.Empty
                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    Case 1
                        response.C = 1    'Sucesso
                        response.D = "Cadastro realizado com sucesso!"
                        response.D1 = "Successful registration!"
                        response.D2 = "¡Registro realizado con éxito!"
                        ' On this branch Cellphone is null or empty, and VB's = treats Nothing as
                        ' "", so the test passes whenever FacebookID is non-empty. A Nothing
                        ' FacebookID compares equal to "" and fails. And evaluates both operands,
                        ' with no side effect here.
                        If ocUser.FacebookID <> "" And ocUser.Cellphone = "" Then
                            ' The code fetched by email is passed straight to
                            ' accountValidatePostTask, whose result is discarded, so the account
                            ' is validated without any code typed by the user.
                            Dim ret As String = ocUser.GetVerificationCode(ocUser.Email)
                            Me.accountValidatePostTask(ret, ocUser.Email)
                            ' C = 8 overrides the 1 set above while D, D1 and D2 keep the success
                            ' texts. Exit Try skips the verification email and the rest of the
                            ' method up to Return.
                            response.C = 8  'Forcando para serAuthentication
                            Exit Try
                        End If
                        'Envio de email de verificação

                        EnviarEmail("Código de Verificação " & _ncaption, GetMessage_CodeAccessEmail(user, "Infome o código no App para seguir com o cadastro.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)

                    Case 4
                        response.C = 1    'Cadastro Incompleto

                        response.D = "Seu cadastro ainda não foi finalizado, vamos prosseguir!"
                        response.D1 = "Successful registration!"
                        response.D2 = "¡Registro realizado con éxito!"
                        ' Same shortcut for a save result of 4; without it the pre-registration
                        ' email below would go out.
                        If ocUser.FacebookID <> "" And ocUser.Cellphone = "" Then
                            Dim ret As String = ocUser.GetVerificationCode(ocUser.Email)
                            Me.accountValidatePostTask(ret, ocUser.Email)
                            response.C = 8  'Forcando para serAuthentication
                            Exit Try
                        End If
                        EnviarEmail("Código de Verificação " & _ncaption, GetMessage_CodeAccessEmail(user, "Infome o código no App para seguir com o Pré Cadastro.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)
                    Case 2
                        response.C = 2    'Cadastrado
                        response.D = String.Empty

                        response.D1 = String.Empty
                        response.D2 = String.Empty
                    Case 3
                        response.C = 3    'Ja existe
                        response.D = "Atenção! Este login já existe."
                        response.D1 = "Attention! This login already exists."
                        response.D2 = "¡Atención! Este login ya existe."
                        response.V = user.LoginTokenSID.ToString()
                        EnviarEmail("Login Digital " & _ncaption, GetMessage_CodeAccessEmail(user, "Digite o código no App para efetuar o Login.", Nothing), user.Email, True, SendEmailsTo, Nothing, Nothing)
                    Case 5
                        response.C = 3   'Erro
                        response.D = "Atenção! Este email já foi cadastrado para outro usuário."
                        response.D1 = "Attention! This email has already been registered to another user"
                        response.D2 = "¡Atención! Este email ya ha sido registrado para otro usuario"
                    Case 6
                        response.C = -1    'Erro
                        response.D = "Erro ao realizar cadastro. Empresa não informada!"
                        response.D1 = "Error while registering. Company Not informed!"
                        response.D2 = "Error al realizar registro. ¡Empresa no informada!"
                    Case Else
                        response.C = -1    'Erro
                        response.D = String.Empty
                        response.D1 = String.Empty
                        response.D2 = String.Empty
                End Select
            Else

                Cellphone = Cellphone.Replace("+55", "")
                ' Same prefix handling as newUserPost3Task: "+55" is removed and then a bare
                ' leading "55".
                If Cellphone.Substring(0, 2) = "55" Then
                    Cellphone = Cellphone.Substring(2)
                End If

                validacao = ValidationUser(Cellphone)
                If (Not String.IsNullOrEmpty(validacao.Item1)) Then
                    response.C = -1
                    response.D = validacao.Item1
                    response.D1 = validacao.Item2
                    response.D2 = validacao.Item3
                End If

                If (String.IsNullOrEmpty(validacao.Item1)) Then

                    ocUser.Name = IIf(String.IsNullOrEmpty(Name), "", Name)
                    ocUser.Email = Email
                    ocUser.Password = Password
                    ocUser.Cellphone = Cellphone
                    ocUser.Login = Login
                    ocUser.FacebookID = FacebookID

                    ocUser.Company_code = findCoopID(CodigoSS)
                    ocUser.SistemaOP = SystemOP


                    If ocUser.Company_code = 0 Then
                        i = 6
                    Else

                        user = New cUser(ocUser)

                        i = user.Save()

                    End If

                    Select Case i
                        Case -1
                            response.C = -1    'Erro
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                        Case 1, 4
                            response.C = 1    'Sucesso
                            response.D = "Cadastro realizado com sucesso!"
                            response.D1 = "Successful registration!"
                            response.D2 = "¡Registro realizado con éxito!"
                            'Envio de msgm de ativação por SMS e WhatsApp

                            Try

                                ' As in the other variants, a number with "+57" or a leading "57"
                                ' gets the Spanish text, and send failures are swallowed.
                                Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para liberar seu acesso ao {_ncaption}."
                                If user.Cellphone.Length > 2 Then
                                    If user.Cellphone.Contains("+57") OrElse user.Cellphone.Substring(0, 2) = "57" Then
                                        bodySMS = $"Utilice el código {user.ActivateCode} al libre acceso a Viaje Ya."
                                    End If
                                End If

                                SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                                SendTwilioMessage(user.Cellphone, user.ActivateCode)

                            Catch ex As Exception

                            End Try
                        Case 2
                            response.C = 2    'Cadastrado
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                        Case 3
                            response.C = 3    'Ja existe
                            response.D = "Atenção! Este login já existe."
                            response.D1 = "Attention! This login already exists."
                            response.D2 = "¡Atención! Este login ya existe."
                            response.V = user.LoginTokenSID.ToString()
                            'Envio de SMS de clone. 
                            If SMSLogin Then
                                ' No inner Try here either, so a send failure turns C = 3 into C =
                                ' -2.
                                Dim bodySMS As String = $"Utilize o código {user.ActivateCode} para acessar o {_ncaption}."
                                SVCSS_Garnevio_SendSMS("SMS-SERVICE-KEY-PLACEHOLDER", TipoEnvioSMS_Prioritario, user.Cellphone, bodySMS, "", Nothing, CodigoSS)
                                SendTwilioMessage(user.Cellphone, user.ActivateCode)
                            End If
                        Case 5
                            response.C = 3   'Erro
                            response.D = "Atenção! Este email já foi cadastrado para outro usuário."
                            response.D1 = "Attention! This email has already been registered to another user"
                            response.D2 = "¡Atención! Este email ya ha sido registrado para otro usuario"
                        Case 6
                            response.C = -1    'Erro
                            response.D = "Erro ao realizar cadastro. Empresa não informada!"
                            response.D1 = "Error while registering. Company not informed!"
                            response.D2 = "Error al realizar registro. ¡Empresa no informada!"
                        Case Else
                            response.C = -1    'Erro
                            response.D = String.Empty
                            response.D1 = String.Empty
                            response.D2 = String.Empty
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Same log label as the other two variants.
            FixErrors.TrataErroAsync("Service", "newUserPost", ex, True, "Name: " & Name & " / Email: " & Email, False, "XX")
            response.C = -2    'Erro
            response.D = "Erro ao realizar cadastro!"
            response.D1 = "Error while registering!"
            response.D2 = "¡Error al realizar registro!"
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Returns an empty triple when the email matches the pattern. Otherwise it returns Portuguese,
    ''' English and Spanish "incorrect email" texts, in the same shape as ValidationUser's result,
    ''' so callers read Item1 to Item3 the same way.
    ''' </summary>
    Public Function ValidationEmail(ByVal email As String) As Tuple(Of String, String, String)
        Dim ret = New Tuple(Of String, String, String)("", "", "")
        Try
            Dim pattern = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
            ' A null email makes Regex.Match throw ArgumentNullException; the Catch logs it and
            ' the initial empty triple is returned.
            Dim match = Regex.Match(email, pattern)

            If Not match.Success Then
                ret = New Tuple(Of String, String, String)("Email incorreto.", "Incorrect email.", "Email incorrecto.")
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "ValidationEmail", ex, True, "Email: " & email, False, "XX")
        End Try

        Return ret
    End Function
End Class
