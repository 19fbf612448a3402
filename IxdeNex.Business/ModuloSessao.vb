Imports System.Text
Imports DVO.Core.DataAccess

''' <summary>
''' Sessions, login, maintenance flag, call monitor and the service settings used by the service
''' part (see db/sessao.sql). Session tokens live in User_Session (db/usuarios.sql): CreateSession
''' makes one without an account, Authentication ties it to the account, LogoutSession closes it.
''' </summary>
Partial Public Module Modulo

#Region " Settings (service) "

    ''' <summary>
    ''' Key the web app sends as AppToken/token. When the setting is missing a random value is
    ''' used, so no request can match it.
    ''' </summary>
    Public AUTH_WEB As String = SecretSetting("AUTH_WEB")
    ''' <summary>App ids accepted with AUTH_WEB: setting APP_UID_Web, ";"-separated.</summary>
    Public APP_UID_Web As List(Of String) = ListSetting("APP_UID_Web")
    ''' <summary>Code that GetServicePath answers to (setting ServicePathCode; random when missing).</summary>
    Public ServicePathCode As String = SecretSetting("ServicePathCode")
    ''' <summary>Tokens with which the dispatch finishes or cancels any ride (settings MasterTokenDispatch, MasterTokenCancel; random when missing).</summary>
    Public MasterTokenDispatch As String = SecretSetting("MasterTokenDispatch")
    Public MasterTokenCancel As String = SecretSetting("MasterTokenCancel")

    ''' <summary>Account validation: an e-mail is required.</summary>
    Public MbsEmailRequired As Boolean = ConvertToBool(GetAppSetting("MbsEmailRequired"))
    ''' <summary>Account validation: an e-mail or a cellphone is required.</summary>
    Public MbsCellphoneRequired As Boolean = ConvertToBool(GetAppSetting("MbsCellphoneRequired"))
    ''' <summary>Access codes are resent only after the minimum interval (ResetActivateCode_LastSendInteval).</summary>
    Public RESETACTIVATECODE_LASTSENDINTEVAL_ACTIVE As Boolean = ConvertToBool(GetAppSetting("RESETACTIVATECODE_LASTSENDINTEVAL_ACTIVE"))
    ''' <summary>
    ''' Rides paid with "W" are validated on the dispatch server. On unless the setting says
    ''' "0"/"false".
    ''' </summary>
    Public NORRATOR_VALIDATION_ACTIVE As Boolean = String.IsNullOrEmpty(GetAppSetting("NORRATOR_VALIDATION_ACTIVE")) OrElse ConvertToBool(GetAppSetting("NORRATOR_VALIDATION_ACTIVE"))
    ''' <summary>Push notifications are sent.</summary>
    Public PUSH_NOTIFICATION_ACTIVE As Boolean = ConvertToBool(GetAppSetting("PUSH_NOTIFICATION_ACTIVE"))
    ''' <summary>Cards are checked by a pre-authorization (when the card allows it) instead of a card lookup.</summary>
    Public SSCard_Pre_Autorizacao As Boolean = ConvertToBool(GetAppSetting("SSCard_Pre_Autorizacao"))

    ''' <summary>Address of the web site (links in the activation and password mails).</summary>
    Public SiteLandaVio As String = GetAppSetting("SiteLandaVio")
    ''' <summary>Address of the file repository, sent to the app at login.</summary>
    Public Blob_Repository_Address As String = GetAppSetting("Blob_Repository_Address")

    ''' <summary>Cooperatives whose password mails go to another address (setting ReSendRecoveryEmail: "code,active,email|...").</summary>
    Public ReSendRecoveryEmail_List As New ReSendRecoveryEmailList(GetAppSetting("ReSendRecoveryEmail"))

    ''' <summary>Rides whose card payment is running (one payment per ride at a time).</summary>
    Public LockCorridaIDList As New SynchronizedCollection(Of String)

    ''' <summary>Hex/text conversion of the cooperative codes sent to the dispatch server.</summary>
    Public Conv As New Common.cConversion

    ''' <summary>Key pool (settings RSKB_{Tag}_{Num}); LoadKeysBalanceAsync reloads it.</summary>
    Public RSKeysBalance As RSKeyBalance = CreateKeysBalance()

    Private Function SecretSetting(Key As String) As String
        Dim value As String = GetAppSetting(Key)
        If String.IsNullOrEmpty(value) Then Return "unset-" & Guid.NewGuid.ToString("N") & Guid.NewGuid.ToString("N")
        Return value
    End Function

    Private Function ListSetting(Key As String) As List(Of String)
        Return GetAppSetting(Key).Split(";"c).Select(Function(i) i.Trim).Where(Function(i) i <> "").ToList
    End Function

    Private Function CreateKeysBalance() As RSKeyBalance
        Dim keys As New RSKeyBalance(GetAppSetting("TXONSQLConnection"), Common.App.AppName)
        keys.SetSourceFromAppSettings()
        Return keys
    End Function

    ''' <summary>Reloads RSKeysBalance from the settings. Returns "Loaded" or "Empty".</summary>
    Public Async Function LoadKeysBalanceAsync() As Task(Of String)
        Dim keys As RSKeyBalance = Await Task.Run(Function() CreateKeysBalance()).ConfigureAwait(False)
        RSKeysBalance = keys
        Return If(keys.IsEmpty, "Empty", "Loaded")
    End Function

#End Region

#Region " Monitor "

    ''' <summary>
    ''' Writes one log line per service call: operation, caller address and values. Never throws.
    ''' The login string of loginPost/loginPostIOS carries the password and is not written.
    ''' </summary>
    Public Sub ACTION_MONITOR_SEND(Context As System.ServiceModel.OperationContext, Operation As String, Optional V1 As String = "", Optional V2 As String = "", Optional V3 As String = "", Optional V4 As String = "", Optional V5 As String = "", Optional V6 As String = "", Optional V7 As String = "", Optional V8 As String = "", Optional V9 As String = "", Optional V10 As String = "")
        Try
            Dim address As String = ""
            Try
                If Context IsNot Nothing AndAlso Context.IncomingMessageProperties.ContainsKey(System.ServiceModel.Channels.RemoteEndpointMessageProperty.Name) Then
                    address = CType(Context.IncomingMessageProperties(System.ServiceModel.Channels.RemoteEndpointMessageProperty.Name), System.ServiceModel.Channels.RemoteEndpointMessageProperty).Address
                End If
            Catch
            End Try
            If Operation IsNot Nothing AndAlso Operation.StartsWith("loginPost", StringComparison.OrdinalIgnoreCase) Then V1 = "***"
            Dim values As String() = {V1, V2, V3, V4, V5, V6, V7, V8, V9, V10}
            GravaLog("MONITOR", Operation & " | " & address & " | " & String.Join(";", values.Select(Function(v) If(v, ""))).TrimEnd(";"c))
        Catch
        End Try
    End Sub

#End Region

#Region " Session "

    ''' <summary>
    ''' 1 when sToken is an open session logged in to an existing account; 0 when it is not;
    ''' -1 empty token; -2 the database could not be asked.
    ''' </summary>
    Public Function ValidToken(sToken As String) As Integer
        If String.IsNullOrEmpty(sToken) Then Return -1
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            If Not DA.ExecReaderProcedure("usp_IxdeNex_GetSessionValid_Select", Params, Rows, False) Then Return -2
            If Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(0)) AndAlso CInt(Rows(0)(0)) = 1 Then Return 1
            Return 0
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "ValidToken", ex, True, "", False, "XX")
            Return -2
        Finally
            DA.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' A new session token (not yet logged in), stored in User_Session; "" when it could not be
    ''' stored.
    ''' </summary>
    Public Function CreateSession() As String
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim sToken As String = Guid.NewGuid.ToString.ToUpper
            Dim Params As New List(Of IDbDataParameter)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            If DA.ExecProcedure("usp_IxdeNex_SetSession_Insert", Params, False) Then Return sToken
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "CreateSession", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return ""
    End Function

    ''' <summary>Closes the session: 1 closed, 0 no open session with this token, -1 error.</summary>
    Public Function LogoutSession(sToken As String) As Integer
        If String.IsNullOrEmpty(sToken) Then Return 0
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            If DA.ExecReaderProcedure("usp_IxdeNex_SetSessionLogout_Update", Params, Rows, False) Then
                If Rows IsNot Nothing AndAlso Rows.Count > 0 Then Return CInt(Rows(0)(0))
                Return 0
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "LogoutSession", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Android login. strLogin is "login\session token\password" (the token from getToken/
    ''' CreateSession; the password is the rest of the text after the second "\"), Token is its
    ''' second part. Returns (code, CodigoSS, token): 1 logged in (the session now belongs to the
    ''' account; CodigoSS is the account's, else the one given), 0 unknown login, 2 wrong
    ''' password, 5 the session token is not an open session (or belongs to another account),
    ''' 7 the login is a pre-registration still waiting for its access code, -1 error. The token
    ''' comes back only with 1. A device token given with a successful login is stored for push.
    ''' </summary>
    Public Function Authentication(strLogin As String, sCodigoSS As String, Device As DeviceType, sVersao As String, Token As String, Optional sDeviceToken As String = "") As Tuple(Of Integer, String, String)
        Dim parts As String() = If(strLogin, "").Split("\"c)
        Dim sPassword As String = If(parts.Length > 2, String.Join("\", parts, 2, parts.Length - 2), "")
        Dim vResult = Login(parts(0), sPassword, sCodigoSS, Device, sVersao, Token)
        If vResult.Item1 = 1 AndAlso Not String.IsNullOrEmpty(sDeviceToken) Then
            Dim DA As New DataAccess(TXONSQLConnection)
            Try
                Dim Params As New List(Of IDbDataParameter)
                Params.Add(DA.CreateInParam("@token", SqlDbType.VarChar, Token))
                Params.Add(DA.CreateInParam("@deviceToken", SqlDbType.VarChar, sDeviceToken))
                Params.Add(DA.CreateInParam("@SO", SqlDbType.Int, CInt(Device)))
                DA.ExecProcedure("SyroLor_SetUpdateDevice", Params, False)
            Catch ex As Exception
                GravaLog("Authentication", "Erro ao atualizar DeviceToken: " & ex.Message)
            Finally
                DA.Dispose()
            End Try
        End If
        Return vResult
    End Function

    ''' <summary>
    ''' iOS login: strLogin is the Base64 of the UTF-8 text "login|session token|password".
    ''' Same results as Authentication.
    ''' </summary>
    Public Function AuthenticationIOS(strLogin As String, sCodigoSS As String, Device As DeviceType, sVersao As String, Token As String) As Tuple(Of Integer, String, String)
        Dim parts As String() = Encoding.UTF8.GetString(Convert.FromBase64String(If(strLogin, ""))).Split("|"c)
        Dim sPassword As String = If(parts.Length > 2, String.Join("|", parts, 2, parts.Length - 2), "")
        Return Login(parts(0), sPassword, sCodigoSS, Device, sVersao, Token)
    End Function

    Private Function Login(sLogin As String, sPassword As String, sCodigoSS As String, Device As DeviceType, sVersao As String, Token As String) As Tuple(Of Integer, String, String)
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            sLogin = If(sLogin, "").Trim
            If sLogin = "" Then Return Tuple.Create(0, sCodigoSS, "")
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, sLogin))
            If Not DA.ExecReaderProcedure("usp_IxdeNex_GetUserLogin_Select", Params, Rows, False) OrElse Rows Is Nothing OrElse Rows.Count = 0 Then
                Return Tuple.Create(-1, sCodigoSS, "")
            End If
            ' Columns: Status (1 account, 7 pre-registration, 0 none), UserID, Password, Password_Salt, CodigoSS.
            Dim row = Rows(0)
            Dim iStatus As Integer = CInt(row(0))
            If iStatus <> 1 Then Return Tuple.Create(iStatus, sCodigoSS, "")

            Dim sHash As String = cUser.HashPassword(row(3).ToString, If(sPassword, ""))
            Dim sStored As String = row(2).ToString
            If sStored = "" OrElse sPassword = "" OrElse Not String.Equals(sStored, sHash, StringComparison.OrdinalIgnoreCase) Then
                Return Tuple.Create(2, sCodigoSS, "")
            End If

            If String.IsNullOrEmpty(Token) Then Return Tuple.Create(5, sCodigoSS, "")
            Params = New List(Of IDbDataParameter)
            Rows = New List(Of Object)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, Token))
            Params.Add(DA.CreateInParam("@UserID", SqlDbType.Int, CInt(row(1))))
            Params.Add(DA.CreateInParam("@APPVersion", SqlDbType.VarChar, If(sVersao, "")))
            Params.Add(DA.CreateInParam("@SistemaOP", SqlDbType.Int, If(Device = DeviceType.IOS, CInt(SistemaOP.IOS), CInt(SistemaOP.Android))))
            If Not DA.ExecReaderProcedure("usp_IxdeNex_SetSessionLogin_Update", Params, Rows, False) OrElse Rows Is Nothing OrElse Rows.Count = 0 Then
                Return Tuple.Create(-1, sCodigoSS, "")
            End If
            If CInt(Rows(0)(0)) <> 1 Then Return Tuple.Create(5, sCodigoSS, "")

            Dim sUserCoop As String = If(IsDBNull(row(4)), "", row(4).ToString.Trim)
            Return Tuple.Create(1, If(sUserCoop = "", sCodigoSS, sUserCoop), Token)
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "Authentication", ex, True, "Login: " & sLogin, False, "XX")
            Return Tuple.Create(-1, sCodigoSS, "")
        Finally
            DA.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' True when sToken is an open session of an account listed in User_Developer (these pass
    ''' the maintenance stop). False for anything else, errors included.
    ''' </summary>
    Public Function VerifyDeveloper(sToken As String) As Boolean
        If String.IsNullOrEmpty(sToken) Then Return False
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetUserDeveloper_Select", Params, Rows, False) Then
                Return Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(0)) AndAlso CInt(Rows(0)(0)) = 1
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "VerifyDeveloper", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when the service is in maintenance (flag set by setStatusManutention). When the flag
    ''' cannot be read the answer is True.
    ''' </summary>
    Public Function VerifyInManutention() As Boolean
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Rows As New List(Of Object)
            If DA.ExecReaderProcedure("usp_IxdeNex_GetManutencao_Select", New List(Of IDbDataParameter), Rows, False) Then
                If Rows Is Nothing OrElse Rows.Count = 0 OrElse IsDBNull(Rows(0)(0)) Then Return False
                Return CInt(Rows(0)(0)) <> 0
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "VerifyInManutention", ex, True, "", False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return True
    End Function

#End Region

End Module

Partial Public Class Common

    ''' <summary>
    ''' Text/hex conversion: StringToHex gives the upper-case hex of the UTF-8 bytes ("TXO" gives
    ''' "54584F"); HexToString reverses it (either case) and gives "" for text that is not hex.
    ''' Nothing gives "".
    ''' </summary>
    Public Class cConversion

        Public Function StringToHex(Text As String) As String
            If String.IsNullOrEmpty(Text) Then Return ""
            Dim sb As New StringBuilder
            For Each b As Byte In Encoding.UTF8.GetBytes(Text)
                sb.Append(b.ToString("X2"))
            Next
            Return sb.ToString
        End Function

        Public Function HexToString(Hex As String) As String
            If String.IsNullOrEmpty(Hex) OrElse Hex.Length Mod 2 <> 0 Then Return ""
            Try
                Dim data(Hex.Length \ 2 - 1) As Byte
                For i As Integer = 0 To data.Length - 1
                    data(i) = Convert.ToByte(Hex.Substring(i * 2, 2), 16)
                Next
                Return Encoding.UTF8.GetString(data)
            Catch ex As FormatException
                Return ""
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Address to send the access code of a pre-registration to: its e-mail, else its cellphone,
    ''' else its login; "" when the login has no pre-registration. LoginText is the login as the
    ''' app sends it ("login\token\password", the Base64 of "login|token|password", or the
    ''' login alone).
    ''' </summary>
    Public Function GetEmailFromTemp(LoginText As String) As String
        Dim sLogin As String = If(LoginText, "")
        If sLogin.Contains("\") Then
            sLogin = sLogin.Split("\"c)(0)
        Else
            Try
                Dim decoded As String = Encoding.UTF8.GetString(Convert.FromBase64String(sLogin))
                If decoded.Contains("|") Then sLogin = decoded.Split("|"c)(0)
            Catch ex As FormatException
            End Try
        End If
        sLogin = sLogin.Trim
        If sLogin = "" Then Return ""

        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Login", SqlDbType.VarChar, sLogin))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetUserTempEmail_Select", Params, Rows, False) AndAlso Rows IsNot Nothing AndAlso Rows.Count > 0 Then
                ' Columns: Email, Cellphone, Login.
                For i As Integer = 0 To 2
                    If Not IsDBNull(Rows(0)(i)) AndAlso Rows(0)(i).ToString.Trim <> "" Then Return Rows(0)(i).ToString.Trim
                Next
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("Common", "GetEmailFromTemp", ex, True, "Login: " & sLogin, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return ""
    End Function

End Class
