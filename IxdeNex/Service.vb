#Region "Imports"
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxdeNex.Business
Imports DVO.Core.DataAccess
Imports System.IO
Imports System.Security.Cryptography
Imports PagarmeApiSDKStandard
#End Region
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerCall)>
Partial Public Class Service
    Implements IService_API
    ''' <summary>
    ''' Returns True unconditionally, so any answer at all shows that a per-call service instance
    ''' could be created and reached.
    ''' </summary>
    Public Function OnlineTask() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Like OnlineTask, this returns True with no other work.
    ''' </summary>
    Public Function F2Task() As Boolean
        Return True
    End Function
    Public Function GetKeyStatusTask(key As String) As String Implements IService_API.GetKeyStatusTask
        ' Starts as "NotFound" so that an exception from the key lookup, which the empty Catch
        ' swallows, still yields "NotFound" rather than a fault.
        Dim Response As String = "NotFound"
        Try
            Response = RSKeysBalance.GetKeyStatus(key)
        Catch ex As Exception

        End Try
        Return Response
    End Function
    Public Function HomologTask(ResourceKey As String) As String
        Dim r As String = ""
        ' Only one fixed key runs cEStone.TestTLS and returns its text; any other key gets the
        ' literal string "404 RESOURCE NOT FOUND" as a normal return value, not an HTTP status.
        Select Case ResourceKey
            Case "YOUR-HOMOLOG-RESOURCE-KEY"
                r = cEStone.TestTLS()
            Case Else
                r = "404 RESOURCE NOT FOUND"
        End Select
        Return r
    End Function
    Public Function GetServicePathTask(token As String) As String
        Dim Response As String = ""
        ' The path is returned only on an exact, case-sensitive match with ServicePathCode; a
        ' wrong token and an empty path both give the caller "".
        If token = ServicePathCode Then Response = DataAccess.AppPath
        Return Response
    End Function
    Public Function AppPathTask() As String
        Return Common.App.Path
    End Function
    'Cadastro de novo usuário.
    Public Function newUserTask(nUser As cUser, type As String, sCodigoSS As String, sSO As Integer) As Integer
        ' Works on a copy of the incoming user, while nUser is still read later for the e-mail
        ' check and the plain password placed in the activation message.
        Dim User As New cUser(nUser)
        Dim Response As Integer
        Dim regName As String = "LandaVio"
        Try
            ' Because sSO is an Integer it can never be Nothing, so this always stores sSO; IIf
            ' also evaluates both branches before choosing.
            User.SistemaOP = IIf(Not IsNothing(sSO), sSO, 0)
            ' A Nothing code becomes "" so that the ToUpper call on the next line cannot throw.
            User.CodigoSS = IIf(Not IsNothing(sCodigoSS), sCodigoSS, "")
            ' The comparison ignores case, so "t1" also switches the registration name used in the
            ' e-mail subject and the SMS text.
            If User.CodigoSS.ToUpper = "T1" Then
                regName = "Rede Exemplo"
            End If
            ' "FBK" registrations go through SaveFBK and return its result with no activation
            ' message; every other type goes through Save and may be notified.
            If type = "FBK" Then
                Response = User.SaveFBK()
            Else
                Response = User.Save()
                ' A code is sent only when Save reports a user awaiting validation or an
                ' administrator; other statuses are returned to the caller as is.
                If Response = UserStatus.Aguardando_Validacao OrElse Response = UserStatus.Administrador Then
                    ' E-mail is chosen when the caller supplied an address; otherwise the
                    ' activation code goes to the cellphone by SMS and by SendTwilioMessage.
                    If Not String.IsNullOrEmpty(nUser.Email) Then
                        EnviarEmail("Ativação " & regName, GetMessage_ActiveEmail(User, nUser.Password), User.Email, True, SendEmailsDebug, Nothing, Nothing)
                    Else
                        Try
                            Dim CellSMS As String = "Utilize o código " & User.ActivateCode & " para liberar seu acesso ao " & regName & "."
                            ' Numbers containing "+57" or starting with "57" get a Spanish text:
                            ' "5731..." switches, "1198..." keeps Portuguese. The length check
                            ' keeps Substring(0, 2) from throwing on one-character numbers.
                            If User.Cellphone.Length > 2 AndAlso (User.Cellphone.Contains("+57") OrElse User.Cellphone.Substring(0, 2) = "57") Then
                                CellSMS = "Utilice el código " & User.ActivateCode & " al libre acceso a Movil Ejemplo."
                            End If
                            ' Both senders run in sequence inside the inner Try, so a failure of
                            ' either, or a Nothing Cellphone, is swallowed and the saved user's
                            ' status is still returned.
                            SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Prioritario, User.Cellphone, CellSMS, "", Nothing, User.CodigoSS)
                            SendTwilioMessage(User.Cellphone, User.ActivateCode)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            ' After logging, Response keeps whatever it held; if Save or SaveFBK threw before
            ' assigning it, the caller gets 0.
            FixErrors.TrataErroAsync("Service", "newUser", ex, True, "CodigoSS: " & sCodigoSS, False, "XX")
        End Try
        Return Response
    End Function
    Public Function updateUserTask(nUser As cUser) As Integer Implements IService_API.updateUserTask
        Dim User As New cUser
        ' Any nonzero result of Update is collapsed to -1 and zero stays 0. Exceptions are not
        ' caught here and reach the service layer.
        Dim Response As Integer = nUser.Update
        If Response <> 0 Then
            Response = -1
        Else
            Response = 0
        End If
        Return Response
    End Function

    Public Function deleteUserTask(nID As Integer, sToken As String) As Integer Implements IService_API.deleteUserTask
        Dim Response As Integer
        Dim User As New cUser
        Try
            ' Only the account's own session may delete it.
            If New cUser(sToken, False).id <> nID Then Return -1
            ' Reached only after the token's user id matched nID; any exception, including one
            ' from loading the token's user, is logged and turns into -1.
            Response = User.Delete(nID)
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "deleteUser", ex, True, "ID: " & nID, False, "XX")
            Response = -1
        End Try
        Return Response
    End Function
    Public Function accountValidateTask(code As String, email As String) As Integer Implements IService_API.accountValidateTask
        Dim Response As Integer
        Dim User As New cUser
        Try
            ' An identifier without "@" is treated as a phone number and "+55" is removed, so
            ' "+5511987654321" is looked up as "11987654321". A Nothing email throws and ends as
            ' -1.
            If Not email.Contains("@") Then email = email.Replace("+55", "")
            Response = User.Validate(code, email)
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "accountValidate", ex, True, "Email: " & email, False, "XX")
            Response = -1
        End Try
        Return Response
    End Function
    'Novo login.
    Public Function newLoginTask(nDataLogin As String) As Integer Implements IService_API.newLoginTask
        Dim Response As Integer
        Try
            ' The body cannot throw, so this always returns 0; nDataLogin is read only by the
            ' logging call.
            Response = 0
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "newLogin", ex, True, "DataLogin: " & nDataLogin, False, "XX")
            Response = -1
        End Try
        Return Response
    End Function
    Public Function RecoveryUserPasswordTask(email As String) As Integer Implements IService_API.RecoveryUserPasswordTask
        ' Stays -1 for every RecoveryPassword status except Success, and also when an exception is
        ' logged.
        Dim Response As Integer = -1
        Try
            Dim User As New cUser
            Dim mail As String = email
            If Not mail.Contains("@") Then mail = mail.Replace("+55", "")
            ' Both codes are generated before RecoveryPassword, which receives them and returns
            ' the Token used for e-mail and the TokenPhone used for SMS.
            Dim RecoveryCode As String = User.GenerateRecoverCode(mail)
            Dim RecoveryPhoneCode As String = User.GenerateRecoverPhoneCode(mail)
            Dim RecoveryAccount As cRecoveryPasswordReturn = User.RecoveryPassword(mail, RecoveryCode, RecoveryPhoneCode)
            Select Case RecoveryAccount.Status
                Case RecoveryPasswordReturnStatus.Success
                    ' For a phone identifier, mail holds the number itself, so the SMS and
                    ' SendTwilioMessage go to that number; their failures are swallowed and the
                    ' result is still 1.
                    If mail.Contains("@") Then
                        EnviarEmail("Redefina sua Senha LandaVio", GetMessage_RecoveryPassword("Recebemos sua solicitação para alterar sua senha.", mail, RecoveryAccount.Token), mail, True, SendEmailsDebug, Nothing, Nothing)
                    Else
                        Try
                            Dim CellMsg As String = "Utilize o código " & RecoveryAccount.TokenPhone & " para redefinir sua senha."
                            SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Prioritario, mail, CellMsg, "", Nothing, "XX")
                            SendTwilioMessage(mail, RecoveryAccount.TokenPhone)
                        Catch ex As Exception
                        End Try
                    End If
                    Response = 1 'Sucesso!
            End Select
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "RecoveryUserPassword", ex, True, "Email: " & email, False, "XX")
        End Try
        Return Response
    End Function
    Public Function ResetUserPasswordTask(Code As String, Password As String) As Integer Implements IService_API.ResetUserPasswordTask
        Dim Response As Integer
        Try
            Dim User As New cUser
            ' Any exception becomes -1 without being logged, unlike the other account methods.
            Response = User.ResetPassword(Code, Password)
        Catch ex As Exception
            Response = -1
        End Try
        Return Response
    End Function
    Public Function ReSendActivateCodeTask(Email As String) As Integer Implements IService_API.ReSendActivateCodeTask
        Dim Response As Integer
        Dim User As New cUser
        Try
            If Not Email.Contains("@") Then Email = Email.Replace("+55", "")
            ' SendActivateCode reads Cellphone, Email and ActivateCode from this same User
            ' instance, so it has to run after ResetActivateCode, using whatever that call left on
            ' the object.
            Dim Result As String = User.ResetActivateCode(Email)
            If Result <> "-1" Then
                Response = 1
                SendActivateCode(User)
            Else
                ' Assigning the String "-1" to an Integer relies on implicit conversion and yields
                ' -1.
                Response = Result
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "ReSendActivateCode", ex, True, "Email: " & Email, False, "XX")
            Response = -1
        End Try
        Return Response
    End Function

    Public Function ReSendActivateCode_LastSendIntevalTask(email As String) As Integer
        Dim User As New cUser
        Dim res As Integer = -1
        Try
            If Not email.Contains("@") Then email = email.Replace("+55", "")
            ' Both "-1" and "-2" map to -1 and send nothing; any other code counts as success and
            ' triggers the send. An exception leaves the initial -1.
            Dim Result As String = User.ResetActivateCode_LastSendInteval(email).Code
            If Result = "-1" OrElse Result = "-2" Then
                res = -1
            Else
                res = 1
                SendActivateCode(User)
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "ReSendActivateCode", ex, True, "Email: " & email, False, "XX")
        End Try
        Return res
    End Function

    'Envia o novo código de ativação (ResetActivateCode): SMS e Twilio ao celular do cadastro, ou e-mail quando não há celular.
    Private Sub SendActivateCode(User As cUser)
        Try
            If Not String.IsNullOrEmpty(User.Cellphone) Then
                SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Prioritario, User.Cellphone, "Utilize o código " & User.ActivateCode & " para liberar seu acesso ao LandaVio.", "", Nothing, "XX")
                SendTwilioMessage(User.Cellphone, User.ActivateCode)
            ElseIf Not String.IsNullOrEmpty(User.Email) Then
                EnviarEmail("Ativação LandaVio", GetMessage_ActiveEmail(User, ""), User.Email, True, SendEmailsTo, Nothing, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Function sendSMSClientTask(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Integer Implements IService_API.sendSMSClientTask
        ' The ride is loaded outside the Try, so an exception from the cCorrida constructor
        ' reaches the caller instead of returning 0.
        Dim cc As New cCorrida(sCorridaID)
        Try
            Dim mMsg As String
            ' 0 sends the caller's text unchanged; 1 to 4 build fixed templates from the ride's
            ' title, cooperative, plate and time; any other value sends an empty message.
            Select Case sTipoMsg
                Case 0
                    mMsg = sMsg
                Case 1
                    ' A time of "-" is shown as "menos de um minuto" instead of the dash.
                    mMsg = "Seu táxi será o " & cc.titulo & " da Cooperativa " & cc.coopName & " de placa " & cc.placa & ". Previsao de chegada: " & IIf(cc.time = "-", "menos de um minuto", cc.time) & ". A TáxiON agradece a preferência."
                Case 2
                    mMsg = "Seu táxi " & cc.titulo & " da Cooperativa " & cc.coopName & " encontra-se no local. TáxiON agradece a preferência."
                Case 3
                    mMsg = "Seu táxi " & cc.titulo & " da Cooperativa " & cc.coopName & " está no trânsito e pode atrasar um pouco. Pedimos desculpas pelo transtorno. A TáxiON agradece a preferência."
                Case 4
                    mMsg = "Encontramos um carro ainda mais próximo de você, o Carro " & cc.titulo & " da Cooperativa " & cc.coopName & " de placa " & cc.placa & ". Previsao de chegada: " & IIf(cc.time = "-", "menos de um minuto", cc.time) & ". A TáxiON agradece a preferência."
                Case Else
                    mMsg = ""
            End Select
            ' The SMS goes out at normal priority to the ride's cellphone, tagged with the ride's
            ' codigoSS.
            Dim temp As svcssGarnevio.JSONString = SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Normal, cc.cellphone, mMsg, "", Nothing, cc.codigoSS)
#If CONFIG <> "Debug" Then
            ' The second channel is compiled in only when CONFIG is not "Debug", and its result
            ' never affects the return value.
            SendZAPIMessage(0, cc.cellphone, mMsg)
#End If
            ' Returns 1 only when the SMS call returned an object whose v is "OK"; a Nothing
            ' result, any other v or an exception gives 0.
            If Not temp Is Nothing AndAlso temp.v = "OK" Then
                Return 1
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "ReSendActivateCode", ex, True, "CorridaID: " & sCorridaID, False, "XX")
        End Try
        Return 0
    End Function
    Public Function selectInfoSyrolorTask(sDataIni As String, sDataFim As String, sCoop As String, sVtr As String, sTipo As String) As DataSet Implements IService_API.selectInfoSyrolorTask
        Dim da As New DataAccess(TXONSQLConnection)
        Dim xStatus As New List(Of Object)
        Dim BasicResponse As New cResponse
        Dim row As DataRow
        Dim params As New List(Of IDbDataParameter)
        Dim queryType As String = ""
        Dim dt As New DataSet
        Dim table As New DataTable("PoolCoops")
        Try
            ' sTipo is a String compared with Integer cases, so "2" selects the not-covered
            ' procedure. A non-numeric value throws and is caught, and a number outside 0 to 3
            ' leaves queryType empty.
            Select Case sTipo
                Case 0
                    queryType = "usp_SyroLor_CorridasRecebidas"
                Case 1
                    queryType = "usp_SyroLor_CorridasCobertas"
                Case 2
                    queryType = "usp_SyroLor_CorridasNaoCobertas"
                Case 3
                    queryType = "usp_SyroLor_CorridasAll"
            End Select
            ' The eight columns are added in the same order as the positions read from each
            ' returned item, so the two must stay aligned.
            table.Columns.Add(New DataColumn("Ticket", GetType(String)))
            table.Columns.Add(New DataColumn("OS_Origem", GetType(String)))
            table.Columns.Add(New DataColumn("COOP_Origem", GetType(String)))
            table.Columns.Add(New DataColumn("OS_Destino", GetType(String)))
            table.Columns.Add(New DataColumn("Viatura", GetType(String)))
            table.Columns.Add(New DataColumn("COOP_Destino", GetType(String)))
            table.Columns.Add(New DataColumn("DataHora_Solicitacao", GetType(String)))
            table.Columns.Add(New DataColumn("Status_corrida", GetType(String)))
            ' CDate parses with the current culture and the value is re-sent as text such as
            ' "2024-01-31 08:00:00". An unparseable date throws before any table is added, so the
            ' caller gets a DataSet with no tables.
            params.Add(da.CreateInParam("@DataIni", SqlDbType.VarChar, Format(CDate(sDataIni), "yyyy-MM-dd HH:mm:ss")))
            params.Add(da.CreateInParam("@DataFim", SqlDbType.VarChar, Format(CDate(sDataFim), "yyyy-MM-dd HH:mm:ss")))
            params.Add(da.CreateInParam("@Coop", SqlDbType.VarChar, sCoop))
            params.Add(da.CreateInParam("@Vtr", SqlDbType.VarChar, sVtr))
            Dim DAS As DataAccess.DataAccessStatus
            ' On success xStatus holds one item per result row, and positions 0 to 7 of each item
            ' are copied into the matching columns.
            If da.ExecReaderProcedure(queryType, params, xStatus, False, DAS) Then
                For Each itm In xStatus 'Preenche tabela com os itens retornados do banco de dados.
                    row = table.NewRow
                    row(0) = itm(0)
                    row(1) = itm(1)
                    row(2) = itm(2)
                    row(3) = itm(3)
                    row(4) = itm(4)
                    row(5) = itm(5)
                    row(6) = itm(6)
                    row(7) = itm(7)
                    table.Rows.Add(row)
                Next
                ' Whether or not rows came back, and also when the procedure call fails, the
                ' "PoolCoops" table is added, so any run without an exception returns exactly one
                ' table.
                If xStatus.Count > 0 Then
                    dt.Tables.Add(table)
                Else
                    dt.Tables.Add(table)
                End If
            Else
                dt.Tables.Add(table)
                'Erro de comunicação com o banco
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "ReSendActivateCode", ex, True, "Coop: " & sCoop & " / VTR: " & sVtr, False, "XX")
        End Try
        Return dt
    End Function
    Public Function RecoveryUserPasswordPostTask(email As String, Optional codGarnevio As String = "") As cResponse
        Dim BasicResponse As New cResponse
        Try
            If Not String.IsNullOrEmpty(email) Then
                ' The user is built from the identifier as received, before "+55" is removed for
                ' the recovery calls.
                Dim User As New cUser(email)
                If Not email.Contains("@") Then email = email.Replace("+55", "")
                Dim RecoveryCode As String = User.GenerateRecoverCode(email)
                Dim RecoveryPhoneCode As String = User.GenerateRecoverPhoneCode(email)
                Dim RecoveryAccount As cRecoveryPasswordReturn = User.RecoveryPassword(email, RecoveryCode, RecoveryPhoneCode)
                Select Case RecoveryAccount.Status
                    Case RecoveryPasswordReturnStatus.Success
                        ' An extra recipient registered for the user's CodigoSS is looked up once
                        ' and then used by both the e-mail branch and the phone branch.
                        Dim ResendEmail As ReSendRecoveryEmail = ReSendRecoveryEmail_List.GetReSendRecoveryEmail(User.CodigoSS)
                        Dim DebugEmails As String = SendEmailsDebug
                        If email.Contains("@") Then
                            If Not ResendEmail Is Nothing Then
                                ' The e-mail goes to the user with SendEmailsDebug in copy, plus
                                ' the extra address when one was found.
                                DebugEmails &= ";" & ResendEmail.Email
                            End If
                            EnviarEmail("Redefina sua Senha LandaVio", GetMessage_RecoveryPassword("Recebemos sua solicitação para alterar sua senha.", email, RecoveryAccount.Token), email, True, DebugEmails, Nothing, Nothing)
                        Else
                            Try
                                If Not ResendEmail Is Nothing Then
                                    ' For phone logins with an extra recipient, the first debug
                                    ' address becomes the main recipient and is removed from the
                                    ' copy list: "a;b" plus "c" becomes "a;b;c", then ";b;c", with
                                    ' "a" as recipient.
                                    Dim t As String = DebugEmails.Split(";")(0)
                                    DebugEmails &= ";" & ResendEmail.Email
                                    DebugEmails = DebugEmails.Replace(t, "")
                                    EnviarEmail("Redefina sua Senha LandaVio", SiteLandaVio & "/manager/resetpassword?code=" & RecoveryAccount.Token, t, True, DebugEmails, Nothing, Nothing)
                                End If
                                ' The phone receives the reset link, built from SiteLandaVio and
                                ' the Token, by SMS tagged with the optional code argument and by
                                ' SendZAPIMessage; failures are swallowed and the result is still
                                ' success.
                                Dim CellMsg As String = "Redefina sua senha LandaVio: " & SiteLandaVio & "/manager/resetpassword?code=" & RecoveryAccount.Token
                                SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Prioritario, email, CellMsg, "", Nothing, codGarnevio)
                                SendZAPIMessage(0, email, CellMsg)
                            Catch ex As Exception
                            End Try
                        End If
                        ' D, D1 and D2 carry the same message in Portuguese, English and Spanish;
                        ' only Success and Error_LoginNotFound get texts, and every other status
                        ' becomes Erro_Interno with empty texts.
                        BasicResponse.C = cTipoStatus.Sucesso
                        BasicResponse.D = "Sucesso!"
                        BasicResponse.D1 = "Success!"
                        BasicResponse.D2 = "¡Éxito!"
                    Case RecoveryPasswordReturnStatus.Error_LoginNotFound
                        BasicResponse.C = cTipoStatus.Login_Inexistente
                        BasicResponse.D = "Login não encontrado. Se estiver utilizando o número do telefone, certifique-se de informá-lo com DDD."
                        BasicResponse.D1 = "Login not found. If you are using the telephone number, be sure to inform it with DDD."
                        BasicResponse.D2 = "Login no encontrado. Si está utilizando el número de teléfono, asegúrese de informarle con DDD."
                    Case Else
                        BasicResponse.C = cTipoStatus.Erro_Interno
                        BasicResponse.D = ""
                        BasicResponse.D1 = ""
                        BasicResponse.D2 = ""
                End Select
            Else
                ' An empty or Nothing identifier is rejected without touching any account.
                BasicResponse.C = cTipoStatus.Erro_Interno
                BasicResponse.D = ""
                BasicResponse.D1 = ""
                BasicResponse.D2 = ""
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Service", "RecoveryUserPasswordPost", ex, True, "Email: " & email, False, "XX")
            BasicResponse.C = cTipoStatus.Erro_Interno
            BasicResponse.D = ""
            BasicResponse.D1 = ""
            BasicResponse.D2 = ""
        End Try
        Return BasicResponse
    End Function
    'Verifica a conexão com o serviço.
    Public Function DoWorkTask(value As Integer) As String
        ' Returns "OK" by assigning to the function name; value is ignored.
        DoWorkTask = "OK"
    End Function
    'Novo cadastro.
    Public Function newUserPostTask(Name As String, Email As String, Cellphone As String, Password As String, FacebookID As String, Login As String, Optional Address As String = "", Optional AddressNumber As String = "", Optional Province As String = "", Optional City As String = "", Optional State As String = "", Optional ZipCode As String = "", Optional Phone1 As String = "", Optional Phone2 As String = "", Optional DataBirth As String = "", Optional CPF As String = "", Optional RG As String = "", Optional CNH As String = "", Optional MaritalStatus As String = "", Optional Gender As String = "", Optional CompanyID As String = "", Optional SystemOP As Integer = 0) As cResponse Implements IService_API.newUserPostTask
        Dim BasicResponse As New cResponse
        Dim Response As Integer
        Dim User As New cUser
        Dim nUser As cUser
        Dim ValidationOK As Boolean = True
        Dim regName As String = "LandaVio"
        Dim userval As Tuple(Of String, String, String) = New Tuple(Of String, String, String)("", "", "")
        Try
            ' "+55" is removed before validation and storage. A Nothing Cellphone throws here and
            ' the caller gets Erro_Excecao.
            Cellphone = Cellphone.Replace("+55", "")
            userval = ValidationUser(Cellphone)
            ' A non-empty first item marks a validation failure; the three items become the
            ' response texts and nothing is saved.
            If Not String.IsNullOrEmpty(userval.Item1) Then
                ValidationOK = False
                BasicResponse.SetValue(cTipoStatus.Erro_Interno, userval.Item1, userval.Item2, userval.Item3, Nothing, Nothing)
            End If
            If ValidationOK Then
                User.Name = Name
                User.Email = Email
                User.Password = Password
                User.Cellphone = Cellphone
                User.Login = Login
                User.Company_code = findCoopID(CompanyID)
                User.SistemaOP = SystemOP
                ' The copy is what gets saved and notified, while the password is read back from
                ' the original User for the activation e-mail.
                nUser = New cUser(User)
                Response = nUser.Save()
                ' Unlike newUserTask, this comparison is case-sensitive, so only "T1" switches the
                ' registration name.
                If CompanyID = "T1" Then
                    regName = "Rede Exemplo"
                End If
                ' Save's result is matched against both cTipoStatus and UserStatus values, and the
                ' first matching Case decides the response.
                Select Case Response
                    Case cTipoStatus.Erro_Interno
                        BasicResponse.SetValue(cTipoStatus.Erro_Interno, "", "", "", Nothing, Nothing)
                    Case UserStatus.Aguardando_Validacao, UserStatus.Administrador
                        'Retorno OK (Cadastro realizado com sucesso...)
                        BasicResponse.SetValue(cTipoStatus.Sucesso, "Cadastro realizado com sucesso!", "Successful registration!", "¡Registro realizado con éxito!", Nothing, Nothing)
                        ' E-mail is sent only when an address exists, but the SMS and
                        ' SendTwilioMessage are always attempted, so users with both get both.
                        If Not String.IsNullOrEmpty(nUser.Email) Then
                            EnviarEmail("Ativação " & regName, GetMessage_ActiveEmail(nUser, User.Password), nUser.Email, True, SendEmailsTo, Nothing, Nothing)
                        End If
                        Try
                            Dim CellSMS As String = "Utilize o código " & nUser.ActivateCode & " para liberar seu acesso ao " & regName & "."
                            ' The same "+57" or leading "57" rule as in newUserTask selects the
                            ' Spanish text.
                            If nUser.Cellphone.Length > 2 AndAlso (nUser.Cellphone.Contains("+57") OrElse nUser.Cellphone.Substring(0, 2) = "57") Then
                                CellSMS = "Utilice el código " & nUser.ActivateCode & " al libre acceso a Movil Ejemplo."
                            End If
                            SVCSS_Garnevio_SendSMS("YOUR-SMS-API-CREDENTIAL", TipoEnvioSMS_Prioritario, nUser.Cellphone, CellSMS, "", Nothing, CompanyID)
                            SendTwilioMessage(nUser.Cellphone, nUser.ActivateCode)
                        Catch ex As Exception
                        End Try
                    Case cTipoStatus.Login_Inexistente
                        BasicResponse.SetValue(cTipoStatus.Login_Inexistente, "", "", "", Nothing, Nothing)
                    Case cTipoStatus.Login_Bloqueado
                        BasicResponse.SetValue(cTipoStatus.Login_Bloqueado, "Usuário já cadastrado.", "User already registered.", "Usuario registrado.", Nothing, Nothing)
                    Case Else
                        BasicResponse.SetValue(cTipoStatus.Erro_Interno, "", "", "", Nothing, Nothing)
                End Select
            End If
        Catch ex As Exception
            ' Any failure outside the swallowed send block is logged with name and e-mail, and the
            ' caller gets Erro_Excecao with fixed texts in three languages.
            FixErrors.TrataErroAsync("Service", "newUserPost", ex, True, "Name: " & Name & " / Email: " & Email, False, "XX")
            BasicResponse.SetValue(cTipoStatus.Erro_Excecao, "Erro ao realizar cadastro!", "Error while registering!", "¡Error al realizar registro!", Nothing, Nothing)
        End Try
        Return BasicResponse
    End Function
End Class
