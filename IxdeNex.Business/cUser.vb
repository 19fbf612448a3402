Imports System.Runtime.Serialization
Imports System.Security.Cryptography
Imports DVO.Core.DataAccess

''' <summary>
''' A passenger account. New() is empty (no database work); New(token[, complete]) loads the
''' account logged in on a session token; New(cUser) copies one. LoginTokenSID is the
''' account's own identifier, returned at registration. Registration writes a
''' pre-registration (User_Temp) that Validate / ValidateAndEdit turn into the account.
''' Passwords are stored as the lowercase hex SHA-256 of Password_Salt &amp; password (SetPassword).
''' </summary>
<DataContract()>
Public Class cUser

#Region "Propriedades"
    <DataMember()> Public Property id As Integer
    <DataMember()> Public Property Name As String = ""
    <DataMember()> Public Property Email As String = ""
    <DataMember()> Public Property Login As String = ""
    <DataMember()> Public Property Password As String = ""
    <DataMember()> Public Property Cellphone As String = ""
    <DataMember()> Public Property FacebookID As String = ""
    <DataMember()> Public Property CodigoSS As String = ""
    <DataMember()> Public Property Company_code As Integer
    <DataMember()> Public Property SistemaOP As Integer
    <DataMember()> Public Property APPVersion As String = ""
    <DataMember()> Public Property ActivateCode As String = ""
    <DataMember()> Public Property LoginTokenSID As Guid = Guid.Empty

    <DataMember()> Public Property Address As String = ""
    <DataMember()> Public Property Number As String = ""
    <DataMember()> Public Property Province As String = ""
    <DataMember()> Public Property City As String = ""
    <DataMember()> Public Property UF As String = ""
    <DataMember()> Public Property PostalCode As String = ""
    <DataMember()> Public Property Country As String = ""
    <DataMember()> Public Property Phone_1 As String = ""
    <DataMember()> Public Property Phone_2 As String = ""
    <DataMember()> Public Property Birthday As String = ""
    <DataMember()> Public Property CPF As String = ""
    <DataMember()> Public Property RG As String = ""
    <DataMember()> Public Property CNH As String = ""
    <DataMember()> Public Property Married As String = ""
    <DataMember()> Public Property Sex As String = ""

    ''' <summary>Card-statement name and gateway key of the user's cooperative.</summary>
    <DataMember()> Public Property EstoneMessage As String = ""
    <DataMember()> Public Property EStoneMerchantKey As String = ""

    ''' <summary>True only after a token constructor found the account.</summary>
    Public Loaded As Boolean = False

    ''' <summary>Set by SetPassword together with the hashed Password; empty means Password is still plain.</summary>
    Private Password_Salt As String = ""
#End Region

#Region "Construtores"
    Public Sub New()

    End Sub

    ''' <summary>Loads the whole account of the session token.</summary>
    Public Sub New(sToken As String)
        Me.New(sToken, True)
    End Sub

    ''' <summary>
    ''' Loads the account of the session token. Complete = False reads only the identity, login,
    ''' app and coop fields; True also reads address, documents and the coop's card settings.
    ''' Loaded stays False (and id 0) when no account matches.
    ''' </summary>
    Public Sub New(sToken As String, Complete As Boolean)
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim Results As New List(Of Object)
        Try
            If String.IsNullOrEmpty(sToken) Then Exit Sub
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))

            If DA.ExecReaderProcedure("usp_IxdeNex_GetUser_Select", Params, Results, False) Then
                If Results IsNot Nothing AndAlso Results.Count > 0 Then
                    ' Columns by position, see usp_IxdeNex_GetUser_Select.
                    Dim row = Results(0)
                    Me.id = row(0)
                    Me.Name = Txt(row(1))
                    Me.Email = Txt(row(2))
                    Me.Login = Txt(row(3))
                    Me.Cellphone = Txt(row(4))
                    Me.CodigoSS = Txt(row(5))
                    Me.Company_code = If(IsDBNull(row(6)), 0, row(6))
                    Me.SistemaOP = If(IsDBNull(row(7)), 0, row(7))
                    Me.APPVersion = Txt(row(8))
                    Me.FacebookID = Txt(row(9))
                    If Not IsDBNull(row(10)) Then Me.LoginTokenSID = New Guid(row(10).ToString)
                    If Complete Then
                        Me.Address = Txt(row(11))
                        Me.Number = Txt(row(12))
                        Me.Province = Txt(row(13))
                        Me.City = Txt(row(14))
                        Me.UF = Txt(row(15))
                        Me.PostalCode = Txt(row(16))
                        Me.Country = Txt(row(17))
                        Me.Phone_1 = Txt(row(18))
                        Me.Phone_2 = Txt(row(19))
                        Me.Birthday = Txt(row(20))
                        Me.CPF = Txt(row(21))
                        Me.RG = Txt(row(22))
                        Me.CNH = Txt(row(23))
                        Me.Married = Txt(row(24))
                        Me.Sex = Txt(row(25))
                        Me.EstoneMessage = Txt(row(26))
                        Me.EStoneMerchantKey = Txt(row(27))
                    End If
                    Me.Loaded = True
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cUser", "New", ex, True, "Token: " & sToken, False, "XX")
        Finally
            DA.Dispose()
        End Try
    End Sub

    ''' <summary>Copies every field, the password salt included, but not Loaded.</summary>
    Public Sub New(oUser As cUser)
        If oUser Is Nothing Then Exit Sub
        Me.id = oUser.id
        Me.Name = oUser.Name
        Me.Email = oUser.Email
        Me.Login = oUser.Login
        Me.Password = oUser.Password
        Me.Password_Salt = oUser.Password_Salt
        Me.Cellphone = oUser.Cellphone
        Me.FacebookID = oUser.FacebookID
        Me.CodigoSS = oUser.CodigoSS
        Me.Company_code = oUser.Company_code
        Me.SistemaOP = oUser.SistemaOP
        Me.APPVersion = oUser.APPVersion
        Me.ActivateCode = oUser.ActivateCode
        Me.LoginTokenSID = oUser.LoginTokenSID
        Me.Address = oUser.Address
        Me.Number = oUser.Number
        Me.Province = oUser.Province
        Me.City = oUser.City
        Me.UF = oUser.UF
        Me.PostalCode = oUser.PostalCode
        Me.Country = oUser.Country
        Me.Phone_1 = oUser.Phone_1
        Me.Phone_2 = oUser.Phone_2
        Me.Birthday = oUser.Birthday
        Me.CPF = oUser.CPF
        Me.RG = oUser.RG
        Me.CNH = oUser.CNH
        Me.Married = oUser.Married
        Me.Sex = oUser.Sex
        Me.EstoneMessage = oUser.EstoneMessage
        Me.EStoneMerchantKey = oUser.EStoneMerchantKey
    End Sub
#End Region

#Region "Funções auxiliares"
    Private Shared Function Txt(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString.Trim
    End Function

    ''' <summary>A random four-digit code, 1000 to 9999.</summary>
    Private Shared Function NewCode() As String
        Dim rndBytes(3) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(rndBytes)
        End Using
        Return (1000 + CInt(BitConverter.ToUInt32(rndBytes, 0) Mod 9000UI)).ToString
    End Function

    Friend Shared Function HashPassword(sSalt As String, sPassword As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim hash = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sSalt & sPassword))
            Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant
        End Using
    End Function

    ''' <summary>
    ''' Runs a procedure that answers with one row and returns that row, or Nothing when the call
    ''' fails or no row comes back. Exceptions reach the caller.
    ''' </summary>
    Private Shared Function ExecRow(sProcedure As String, Params As List(Of IDbDataParameter), DA As DataAccess) As Object
        Dim Results As New List(Of Object)
        If DA.ExecReaderProcedure(sProcedure, Params, Results, False) Then
            If Results IsNot Nothing AndAlso Results.Count > 0 Then Return Results(0)
        End If
        Return Nothing
    End Function

    ''' <summary>Login for a new account: the one given, else the e-mail, else the cellphone.</summary>
    Private Function GetLogin() As String
        If Not String.IsNullOrEmpty(Me.Login) Then Return Me.Login.Trim
        If Not String.IsNullOrEmpty(Me.Email) Then Return Me.Email.Trim
        Return If(Me.Cellphone, "").Trim
    End Function
#End Region

#Region "Senha"
    ''' <summary>
    ''' Draws a new salt and replaces Password with the hash of sPassword.
    ''' </summary>
    Public Sub SetPassword(sPassword As String)
        Me.Password_Salt = Guid.NewGuid.ToString("N")
        Me.Password = HashPassword(Me.Password_Salt, If(sPassword, ""))
    End Sub

    ''' <summary>The code sent in the password-reset link (32 hex digits).</summary>
    Public Function GenerateRecoverCode(sLogin As String) As String
        Return Guid.NewGuid.ToString("N")
    End Function

    ''' <summary>The four-digit code sent by SMS to reset the password.</summary>
    Public Function GenerateRecoverPhoneCode(sLogin As String) As String
        Return NewCode()
    End Function

    ''' <summary>
    ''' Stores both reset codes on the account whose login, e-mail or cellphone is sLogin.
    ''' Status: 1 stored, 2 login not found, -1 error. CodigoSS is set from the account.
    ''' </summary>
    Public Function RecoveryPassword(sLogin As String, sRecoverCode As String, sRecoverPhoneCode As String) As cRecoveryPasswordReturn
        Dim vReturn As New cRecoveryPasswordReturn
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, sLogin))
            Params.Add(DA.CreateInParam("@RecoverCode", SqlDbType.VarChar, sRecoverCode))
            Params.Add(DA.CreateInParam("@RecoverPhoneCode", SqlDbType.VarChar, sRecoverPhoneCode))
            Dim row = ExecRow("usp_IxdeNex_SetUserRecoverCode_Update", Params, DA)
            If row IsNot Nothing Then
                ' Columns: Ret, CodigoSS.
                vReturn.Status = row(0)
                If vReturn.Status = 1 Then
                    vReturn.Token = sRecoverCode
                    vReturn.TokenPhone = sRecoverPhoneCode
                    Me.CodigoSS = Txt(row(1))
                End If
            End If
        Catch ex As Exception
            vReturn.Status = -1
            Common.FixErrors.TrataErroAsync("cUser", "RecoveryPassword", ex, True, "Login: " & sLogin, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return vReturn
    End Function

    ''' <summary>
    ''' Sets a new password on the account holding the reset code sCode (link or SMS code, valid
    ''' for 24 hours). Returns 1 on success, 2 when no account holds the code, -1 on error.
    ''' </summary>
    Public Function ResetPassword(sCode As String, sPassword As String) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            If String.IsNullOrEmpty(sCode) OrElse String.IsNullOrEmpty(sPassword) Then Return 2
            SetPassword(sPassword)
            Params.Add(DA.CreateInParam("@Code", SqlDbType.VarChar, sCode))
            Params.Add(DA.CreateInParam("@Password", SqlDbType.VarChar, Me.Password))
            Params.Add(DA.CreateInParam("@Password_Salt", SqlDbType.VarChar, Me.Password_Salt))
            Dim row = ExecRow("usp_IxdeNex_SetUserPassword_Update", Params, DA)
            If row IsNot Nothing Then iRet = row(0)
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "ResetPassword", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function
#End Region

#Region "Cadastro"
    ''' <summary>
    ''' Registers the account as a pre-registration waiting for its activation code.
    ''' Returns 1 (waiting for validation), 4 (pre-registration without password, completed by
    ''' ValidateAndEdit), 3 (the login already has an account: LoginTokenSID, a new access code
    ''' in ActivateCode, and the account's Cellphone and Email), 5 (the e-mail belongs to another account) or -1 (error).
    ''' ActivateCode receives the code to send; Password is hashed.
    ''' </summary>
    Public Function Save() As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Me.Login = GetLogin()
            If String.IsNullOrEmpty(Me.Login) Then Return -1
            If String.IsNullOrEmpty(Me.Password_Salt) AndAlso Not String.IsNullOrEmpty(Me.Password) Then SetPassword(Me.Password)
            Me.ActivateCode = NewCode()

            Params.Add(DA.CreateInParam("@Name", SqlDbType.VarChar, If(Me.Name, "")))
            Params.Add(DA.CreateInParam("@Email", SqlDbType.VarChar, If(Me.Email, "")))
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, Me.Login))
            Params.Add(DA.CreateInParam("@Cellphone", SqlDbType.VarChar, If(Me.Cellphone, "")))
            Params.Add(DA.CreateInParam("@Password", SqlDbType.VarChar, If(Me.Password, "")))
            Params.Add(DA.CreateInParam("@Password_Salt", SqlDbType.VarChar, Me.Password_Salt))
            Params.Add(DA.CreateInParam("@FacebookID", SqlDbType.VarChar, If(Me.FacebookID, "")))
            Params.Add(DA.CreateInParam("@CodigoSS", SqlDbType.VarChar, If(Me.CodigoSS, "")))
            Params.Add(DA.CreateInParam("@Company_code", SqlDbType.Int, Me.Company_code))
            Params.Add(DA.CreateInParam("@SistemaOP", SqlDbType.Int, Me.SistemaOP))
            Params.Add(DA.CreateInParam("@Verification_Code", SqlDbType.VarChar, Me.ActivateCode))

            Dim row = ExecRow("usp_IxdeNex_SetUser_Insert", Params, DA)
            If row IsNot Nothing Then
                ' Columns: Ret, LoginTokenSID, ActivateCode, Cellphone, Email.
                iRet = row(0)
                If Not IsDBNull(row(1)) AndAlso Not String.IsNullOrEmpty(row(1).ToString) Then Me.LoginTokenSID = New Guid(row(1).ToString)
                If Not IsDBNull(row(2)) Then Me.ActivateCode = row(2).ToString
                If iRet = 3 Then
                    ' The access code must reach the account's own phone and e-mail, not the ones
                    ' given in this request.
                    Me.Cellphone = Txt(row(3))
                    Me.Email = Txt(row(4))
                End If
            End If
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "Save", ex, True, "Login: " & Me.Login, False, If(Me.CodigoSS, "XX"))
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Facebook registration: the e-mail comes verified from Facebook, so the pre-registration is
    ''' activated at once. Returns 1 when the account is active, otherwise Save's result.
    ''' </summary>
    Public Function SaveFBK() As Integer
        Dim iRet As Integer = Save()
        If iRet = 1 OrElse iRet = 4 Then
            If Validate(Me.ActivateCode, Me.Login) = 1 Then iRet = 1
        End If
        Return iRet
    End Function

    ''' <summary>The activation code of the pre-registration of sLogin, or "" when there is none.</summary>
    Public Function GetVerificationCode(sLogin As String) As String
        Dim sCode As String = ""
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, sLogin))
            Dim row = ExecRow("usp_IxdeNex_GetUserTempCode_Select", Params, DA)
            If row IsNot Nothing Then sCode = Txt(row(0))
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cUser", "GetVerificationCode", ex, True, "Login: " & sLogin, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return sCode
    End Function

    ''' <summary>
    ''' Activates the pre-registration of sLogin (login, e-mail or cellphone) with its code and
    ''' creates the account. Returns 1 activated, 3 login not found, 4 wrong code, -1 error.
    ''' On success id and LoginTokenSID are set.
    ''' </summary>
    Public Function Validate(sCode As String, sLogin As String) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Code", SqlDbType.VarChar, If(sCode, "")))
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, If(sLogin, "")))
            Dim row = ExecRow("usp_IxdeNex_SetUserValidate_Update", Params, DA)
            If row IsNot Nothing Then
                ' Columns: Ret, UserID, LoginTokenSID.
                iRet = row(0)
                If iRet = 1 Then
                    Me.id = row(1)
                    Me.LoginTokenSID = New Guid(row(2).ToString)
                End If
            End If
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "Validate", ex, True, "Login: " & sLogin, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Completes a pre-registration found by its code and this instance's cellphone or e-mail.
    ''' Active = True only activates it; False also writes Name, Email, Cellphone, CodigoSS and the
    ''' password set by SetPassword. Returns 1 done, 3 the login already has an account,
    ''' 4 pre-registration not found, -1 error. 1 and 3 set LoginTokenSID.
    ''' </summary>
    Public Function ValidateAndEdit(iCode As Integer, bActive As Boolean) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Code", SqlDbType.VarChar, Format(iCode, "0000")))
            Params.Add(DA.CreateInParam("@Name", SqlDbType.VarChar, If(Me.Name, "")))
            Params.Add(DA.CreateInParam("@Email", SqlDbType.VarChar, If(Me.Email, "")))
            Params.Add(DA.CreateInParam("@Cellphone", SqlDbType.VarChar, If(Me.Cellphone, "")))
            Params.Add(DA.CreateInParam("@Password", SqlDbType.VarChar, If(Me.Password, "")))
            Params.Add(DA.CreateInParam("@Password_Salt", SqlDbType.VarChar, If(Me.Password_Salt, "")))
            Params.Add(DA.CreateInParam("@CodigoSS", SqlDbType.VarChar, If(Me.CodigoSS, "")))
            Params.Add(DA.CreateInParam("@Active", SqlDbType.Bit, bActive))
            Dim row = ExecRow("usp_IxdeNex_SetUserValidateAndEdit_Update", Params, DA)
            If row IsNot Nothing Then
                ' Columns: Ret, UserID, LoginTokenSID.
                iRet = row(0)
                If (iRet = 1 OrElse iRet = 3) AndAlso Not IsDBNull(row(2)) Then
                    Me.id = If(IsDBNull(row(1)), 0, row(1))
                    Me.LoginTokenSID = New Guid(row(2).ToString)
                End If
            End If
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "ValidateAndEdit", ex, True, "Code: " & iCode, False, If(Me.CodigoSS, "XX"))
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Gives the pre-registration (or, for an existing account, the login by code) of sLogin a
    ''' new code. Returns "1|cellphone|code", or "-1" when the login is unknown or on error.
    ''' Cellphone and Email are set from the record.
    ''' </summary>
    Public Function ResetActivateCode(sLogin As String) As String
        Dim r = SetActivateCode(sLogin, 0)
        If r.Code = 1 Then Return "1|" & r.Phone & "|" & r.ActivateCode
        Return "-1"
    End Function

    ''' <summary>
    ''' As ResetActivateCode, but refused with Code -2 and WaitTime (seconds) when the last code
    ''' was sent less than a minute ago. Code 1 success, -1 unknown login or error.
    ''' </summary>
    Public Function ResetActivateCode_LastSendInteval(sLogin As String) As cAcessCodeResponse
        Return SetActivateCode(sLogin, 60)
    End Function

    Private Function SetActivateCode(sLogin As String, iIntervalSeconds As Integer) As cAcessCodeResponse
        Dim vRet As New cAcessCodeResponse With {.Code = -1, .WaitTime = 0, .ActivateCode = "", .Phone = ""}
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, If(sLogin, "")))
            Params.Add(DA.CreateInParam("@Code", SqlDbType.VarChar, NewCode()))
            Params.Add(DA.CreateInParam("@IntervalSeconds", SqlDbType.Int, iIntervalSeconds))
            Dim row = ExecRow("usp_IxdeNex_SetUserActivateCode_Update", Params, DA)
            If row IsNot Nothing Then
                ' Columns: Ret, Cellphone, Email, Code, WaitTime.
                vRet.Code = row(0)
                Me.Cellphone = Txt(row(1))
                Me.Email = Txt(row(2))
                vRet.Phone = Me.Cellphone
                vRet.ActivateCode = Txt(row(3))
                vRet.WaitTime = If(IsDBNull(row(4)), 0, row(4))
                Me.ActivateCode = vRet.ActivateCode
            End If
        Catch ex As Exception
            vRet.Code = -1
            Common.FixErrors.TrataErroAsync("cUser", "ResetActivateCode", ex, True, "Login: " & sLogin, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return vRet
    End Function
#End Region

#Region "Atualização"
    Private Sub AddProfileParams(DA As DataAccess, Params As List(Of IDbDataParameter))
        Params.Add(DA.CreateInParam("@Name", SqlDbType.VarChar, Me.Name))
        Params.Add(DA.CreateInParam("@Email", SqlDbType.VarChar, Me.Email))
        Params.Add(DA.CreateInParam("@Cellphone", SqlDbType.VarChar, Me.Cellphone))
        Params.Add(DA.CreateInParam("@Address", SqlDbType.VarChar, Me.Address))
        Params.Add(DA.CreateInParam("@Number", SqlDbType.VarChar, Me.Number))
        Params.Add(DA.CreateInParam("@Province", SqlDbType.VarChar, Me.Province))
        Params.Add(DA.CreateInParam("@City", SqlDbType.VarChar, Me.City))
        Params.Add(DA.CreateInParam("@UF", SqlDbType.VarChar, Me.UF))
        Params.Add(DA.CreateInParam("@PostalCode", SqlDbType.VarChar, Me.PostalCode))
        Params.Add(DA.CreateInParam("@Country", SqlDbType.VarChar, Me.Country))
        Params.Add(DA.CreateInParam("@Phone_1", SqlDbType.VarChar, Me.Phone_1))
        Params.Add(DA.CreateInParam("@Phone_2", SqlDbType.VarChar, Me.Phone_2))
        Params.Add(DA.CreateInParam("@Birthday", SqlDbType.VarChar, Me.Birthday))
        Params.Add(DA.CreateInParam("@CPF", SqlDbType.VarChar, Me.CPF))
        Params.Add(DA.CreateInParam("@RG", SqlDbType.VarChar, Me.RG))
        Params.Add(DA.CreateInParam("@CNH", SqlDbType.VarChar, Me.CNH))
        Params.Add(DA.CreateInParam("@Married", SqlDbType.VarChar, Me.Married))
        Params.Add(DA.CreateInParam("@Sex", SqlDbType.VarChar, Me.Sex))
        Params.Add(DA.CreateInParam("@Company_code", SqlDbType.Int, Me.Company_code))
    End Sub

    ''' <summary>
    ''' Writes the profile fields of this instance on the account of the session token sToken.
    ''' Fields left Nothing keep their stored value. Returns 1 saved, 0 no account, -1 error.
    ''' </summary>
    Public Function Save(sToken As String) As Integer
        If String.IsNullOrEmpty(sToken) Then Return 0
        Return SaveProfile(sToken)
    End Function

    ''' <summary>
    ''' Writes this instance's profile on the account with this id and LoginTokenSID (both must
    ''' match). Returns 0 on success and -1 otherwise.
    ''' </summary>
    Public Function Update() As Integer
        If Me.id <= 0 OrElse Me.LoginTokenSID = Guid.Empty Then Return -1
        Return If(SaveProfile("") = 1, 0, -1)
    End Function

    ''' <summary>
    ''' usp_IxdeNex_SetUser_Update finds the account by the session sToken, or, when sToken is
    ''' empty, by id and LoginTokenSID together. Returns its Ret (1 saved, 0 no account) or -1.
    ''' </summary>
    Private Function SaveProfile(sToken As String) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            Params.Add(DA.CreateInParam("@UserID", SqlDbType.Int, Me.id))
            Params.Add(DA.CreateInParam("@LoginTokenSID", SqlDbType.VarChar, If(Me.LoginTokenSID = Guid.Empty, "", Me.LoginTokenSID.ToString)))
            AddProfileParams(DA, Params)
            Dim row = ExecRow("usp_IxdeNex_SetUser_Update", Params, DA)
            If row IsNot Nothing Then iRet = row(0)
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "Save", ex, True, "UserID: " & Me.id, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Runs usp_IxdeNex_SetUserProfile_Update: the name and address fields are written at once;
    ''' a new cellphone or e-mail is kept pending with a four-digit code that
    ''' ValidateUpdateCellPhone confirms. Returns that code, "0" when nothing needs confirming and
    ''' "-1" on error.
    ''' </summary>
    Private Function UpdateProfile(sName As String, sCellphone As String, sEmail As String, sAddress As String, sNumber As String, sProvince As String, sCity As String, sUF As String, sPostalCode As String, sCountry As String) As String
        Dim sRet As String = "-1"
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            If Me.id <= 0 Then Return "-1"
            Params.Add(DA.CreateInParam("@UserID", SqlDbType.Int, Me.id))
            Params.Add(DA.CreateInParam("@Name", SqlDbType.VarChar, sName))
            Params.Add(DA.CreateInParam("@Cellphone", SqlDbType.VarChar, sCellphone))
            Params.Add(DA.CreateInParam("@Email", SqlDbType.VarChar, sEmail))
            Params.Add(DA.CreateInParam("@Address", SqlDbType.VarChar, sAddress))
            Params.Add(DA.CreateInParam("@Number", SqlDbType.VarChar, sNumber))
            Params.Add(DA.CreateInParam("@Province", SqlDbType.VarChar, sProvince))
            Params.Add(DA.CreateInParam("@City", SqlDbType.VarChar, sCity))
            Params.Add(DA.CreateInParam("@UF", SqlDbType.VarChar, sUF))
            Params.Add(DA.CreateInParam("@PostalCode", SqlDbType.VarChar, sPostalCode))
            Params.Add(DA.CreateInParam("@Country", SqlDbType.VarChar, sCountry))
            Params.Add(DA.CreateInParam("@ChangeCode", SqlDbType.VarChar, NewCode()))
            Dim row = ExecRow("usp_IxdeNex_SetUserProfile_Update", Params, DA)
            If row IsNot Nothing Then sRet = Txt(row(0))
        Catch ex As Exception
            sRet = "-1"
            Common.FixErrors.TrataErroAsync("cUser", "UpdateProfile", ex, True, "UserID: " & Me.id, False, If(Me.CodigoSS, "XX"))
        Finally
            DA.Dispose()
        End Try
        Return sRet
    End Function

    ''' <summary>Name now, cellphone after ValidateUpdateCellPhone. Returns the code, "0" or "-1".</summary>
    Public Function UpdateSimple(sName As String, sCellphone As String) As String
        Return UpdateProfile(sName, sCellphone, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Profile fields from the app. Empty fields keep the stored value. Returns the code to
    ''' confirm a new cellphone or e-mail, "0" or "-1". A cellphone equal to the account's is no
    ''' change and is cleared from the request, so the code for a new e-mail goes to that e-mail.
    ''' </summary>
    Public Function UpdateLandavioProfile(oRequest As UserProfileUpdateRequest) As String
        If oRequest Is Nothing Then Return "-1"
        With oRequest
            If .Cellphone = Me.Cellphone Then .Cellphone = ""
            Return UpdateProfile(.Name, .Cellphone, .Email, .Address, .AddressNumber, .Neighborhood, .City, .State, .ZipCode, .Country)
        End With
    End Function

    ''' <summary>
    ''' Confirms the pending cellphone (or e-mail) change with its code. Returns 1 changed,
    ''' -2 the new cellphone/e-mail belongs to another account, -3 no change pending, 0 wrong code,
    ''' -1 error.
    ''' </summary>
    Public Function ValidateUpdateCellPhone(sCode As String) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            If Me.id <= 0 Then Return -1
            Params.Add(DA.CreateInParam("@UserID", SqlDbType.Int, Me.id))
            Params.Add(DA.CreateInParam("@Code", SqlDbType.VarChar, If(sCode, "")))
            Dim row = ExecRow("usp_IxdeNex_SetUserChangeValidate_Update", Params, DA)
            If row IsNot Nothing Then iRet = row(0)
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "ValidateUpdateCellPhone", ex, True, "UserID: " & Me.id, False, If(Me.CodigoSS, "XX"))
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function
#End Region

#Region "Exclusão"
    ''' <summary>Deletes the account nID. Returns 1 deleted, 0 not found, -1 error.</summary>
    Public Function Delete(nID As Integer) As Integer
        Dim iRet As Integer = -1
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@UserID", SqlDbType.Int, nID))
            Dim row = ExecRow("usp_IxdeNex_SetUser_Delete", Params, DA)
            If row IsNot Nothing Then iRet = row(0)
        Catch ex As Exception
            iRet = -1
            Common.FixErrors.TrataErroAsync("cUser", "Delete", ex, True, "ID: " & nID, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Erases the personal data of the account of sToken (the account stays, anonymised and
    ''' closed). Code 200 done, 404 no account, 500 error.
    ''' </summary>
    Public Function DeleteData(sToken As String) As RemoveUserDataResult
        Dim vRet As New RemoveUserDataResult With {.Success = False, .Code = 500, .D = "Erro ao remover os dados", .D1 = "Error removing data", .D2 = "Error al eliminar los datos", .Message = "Erro ao remover os dados"}
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, If(sToken, "")))
            Dim row = ExecRow("usp_IxdeNex_SetUserData_Delete", Params, DA)
            If row IsNot Nothing Then
                Select Case CInt(row(0))
                    Case 1
                        vRet.Success = True
                        vRet.Code = 200
                        vRet.D = "Dados removidos com sucesso"
                        vRet.D1 = "Data successfully removed"
                        vRet.D2 = "Datos eliminados con éxito"
                        vRet.Message = "Dados removidos com sucesso"
                    Case Else
                        vRet.Code = 404
                        vRet.D = "Usuário não encontrado"
                        vRet.D1 = "User not found"
                        vRet.D2 = "Usuario no encontrado"
                        vRet.Message = "Usuário não encontrado"
                End Select
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cUser", "DeleteData", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return vRet
    End Function
#End Region

End Class
