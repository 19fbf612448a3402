Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Settings, service endpoints and small helpers shared by the service and the business classes.
''' Every setting is read once from the appSettings of the configuration file; a missing key gives
''' "" (or False, or the number shown), except where a member says otherwise.
''' </summary>
Public Module Modulo

#Region " Settings "

    ''' <summary>Connection string of the database.</summary>
    Public TXONSQLConnection As String = GetAppSetting("TXONSQLConnection")

    ''' <summary>Address of the dispatch server (syroLor.Service).</summary>
    Public LandavioSVC_Address As String = GetAppSetting("LandavioSVC_Address")
    ''' <summary>Shared secret of the keys made by GenerateServiceKey.</summary>
    Private LandavioSVC_Key As String = GetAppSetting("LandavioSVC_Key")
    ''' <summary>Address of the SmartDispatch service (TXONSMS).</summary>
    Public DispatchSVC_Address As String = GetAppSetting("DispatchSVC_Address")
    ''' <summary>Address of the SMS relay (svcssGarnevio).</summary>
    Public SSWCFGarnevio_Address As String = GetAppSetting("SSWCFGarnevio_Address")
    ''' <summary>Address of the card gateway used by cEStone.</summary>
    Public EStone_Address As String = GetAppSetting("EStone_Address")

    ''' <summary>URL prefix of the drivers' profile pictures: {prefix}/{coop}/{titulo}.jpg.</summary>
    Public Blob_Profile_Coop_Path As String = GetAppSetting("Blob_Profile_Coop_Path")

    ''' <summary>Recipients (";"-separated) of the error reports and debug mails.</summary>
    Public SendEmailsDebug As String = GetAppSetting("SendEmailsDebug")

    ''' <summary>Test mode: homolog card ids, fixed test values.</summary>
    Public DEBUGMODE As Boolean = ConvertToBool(GetAppSetting("DEBUGMODE"))

    Private GMatrix_Key As String = GetAppSetting("GMatrix_Key")
    Private Here_AppId As String = GetAppSetting("Here_AppId")
    Private Here_AppCode As String = GetAppSetting("Here_AppCode")

    Private SMTP_Host As String = GetAppSetting("SMTP_Host")
    Private SMTP_Port As Integer = GetAppSetting(Of Integer)("SMTP_Port", 587)
    Private SMTP_Username As String = GetAppSetting("SMTP_Username")
    Private SMTP_Password As String = GetAppSetting("SMTP_Password")
    Private SMTP_EnableSSL As Boolean = ConvertToBool(GetAppSetting("SMTP_EnableSSL"))

    ''' <summary>
    ''' Mail sender built from the SMTP_* settings; used by EnviarEmail and the error reports.
    ''' </summary>
    Friend MailSender As New cSendEmail(SMTP_Host, SMTP_Port, SMTP_Username, SMTP_Password, SMTP_EnableSSL, False)

    ''' <summary>
    ''' Gmail API sender. Loaded only when Gmail_TokenStore (path of the service-account key file)
    ''' is set; cSendEmail then sends through it instead of SMTP.
    ''' </summary>
    Public RSGmailAuth As RSGmailOAuth = CreateGmailAuth()

    Private Function CreateGmailAuth() As RSGmailOAuth
        If String.IsNullOrEmpty(GetAppSetting("Gmail_TokenStore")) Then Return New RSGmailOAuth()
        Return New RSGmailOAuth(GetAppSetting("Gmail_ApplicationName"), GetAppSetting("Gmail_ClientId"), GetAppSetting("Gmail_ClientSecret"), GetAppSetting("Gmail_TokenStore"), GetAppSetting("Gmail_Username"))
    End Function

    ''' <summary>Service areas (polygons); filled by cSSPAList.LoadInfoAsync.</summary>
    Public Poligonos As New cSSPAList

#End Region

#Region " Enums "

    ''' <summary>The app's phone system; the login messages (JsonUserInfo.Setmessages) are keyed by 1 and 2.</summary>
    Public Enum DeviceType
        Android = 1
        IOS = 2
    End Enum

    ''' <summary>Operation code given to GenerateServiceKey.</summary>
    Public Enum LandavioOperation
        GetCorridaSolicitada = 2
    End Enum

#End Region

#Region " Endpoints "

    ''' <summary>
    ''' Client of the dispatch server at Address, with a send timeout of Timeout seconds. The
    ''' binding follows the address (https or http); ForceHttps turns an http address into https.
    ''' An empty address gives Nothing.
    ''' </summary>
    Public Function SetEndPoint_Landavio(Address As String, ForceHttps As Boolean, Optional Timeout As Integer = 30) As syroLor.Service.ServiceClient
        Return New RSEndpoint(Of syroLor.Service.ServiceClient)(GetEndpointAddress(Address, ForceHttps), Timeout).service
    End Function

    ''' <summary>
    ''' Client of the card-payment service at Address; same rules as SetEndPoint_Landavio.
    ''' </summary>
    Public Function SetEndPoint_TuCompra(Address As String, ForceHttps As Boolean, Optional Timeout As Integer = 30) As svcTuCompra.MovilWSImplServiceClient
        Return New RSEndpoint(Of svcTuCompra.MovilWSImplServiceClient)(GetEndpointAddress(Address, ForceHttps), Timeout).service
    End Function

    Private Function GetEndpointAddress(Address As String, ForceHttps As Boolean) As String
        If ForceHttps AndAlso Address IsNot Nothing AndAlso Address.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
            Return "https://" & Address.Substring(7)
        End If
        Return Address
    End Function

    ''' <summary>
    ''' Key sent as Token with TokenSalt = Seed on the dispatch-server calls:
    ''' lower-case hex of HMAC-SHA256, keyed with the UTF-8 bytes of the LandavioSVC_Key setting,
    ''' over the UTF-8 text "{Seed}:{Operation}:{UTC date yyyyMMdd}". The server recomputes it from
    ''' TokenSalt and the operation code (callers pass 2).
    ''' </summary>
    Public Function GenerateServiceKey(Seed As Integer, Operation As Integer) As String
        Dim text As String = Seed.ToString(Globalization.CultureInfo.InvariantCulture) & ":" & Operation.ToString(Globalization.CultureInfo.InvariantCulture) & ":" & Date.UtcNow.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(If(LandavioSVC_Key, "")))
            Return ToHex(hmac.ComputeHash(Encoding.UTF8.GetBytes(text)))
        End Using
    End Function

    ''' <summary>Google Distance Matrix key (setting GMatrix_Key).</summary>
    Public Function Get_GMatrix_Key() As String
        Return GMatrix_Key
    End Function

    ''' <summary>HERE credentials: (Here_AppId, Here_AppCode).</summary>
    Public Function Get_Here_AppIdAndCode() As Tuple(Of String, String)
        Return Tuple.Create(Here_AppId, Here_AppCode)
    End Function

#End Region

#Region " Corrida "

    ''' <summary>
    ''' Records that ride CorridaID was transmitted to driver Titulo of cooperative Coop (code or
    ''' ID), last seen at Latitude/Longitude. DriverChanged is True when the cooperative reported
    ''' a driver other than the expected one. Returns the procedure's Ret (1 done), -1 on error.
    ''' </summary>
    Public Function setTransmitDispatch(CorridaID As Integer, Coop As String, Titulo As String, Latitude As String, Longitude As String, DriverChanged As Boolean) As Integer
        Dim dbc As New DVO.Core.DataAccess.DataAccess(TXONSQLConnection)
        Try
            Dim params As New List(Of IDbDataParameter)
            Dim pRet As IDbDataParameter = dbc.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            params.Add(pRet)
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, CorridaID))
            params.Add(dbc.CreateInParam("@Coop", SqlDbType.VarChar, Coop))
            params.Add(dbc.CreateInParam("@Titulo", SqlDbType.VarChar, Titulo))
            params.Add(dbc.CreateInParam("@Latitude", SqlDbType.VarChar, Latitude))
            params.Add(dbc.CreateInParam("@Longitude", SqlDbType.VarChar, Longitude))
            params.Add(dbc.CreateInParam("@DriverChanged", SqlDbType.Bit, DriverChanged))
            If dbc.ExecProcedure("usp_IxdeNex_SetTransmitDispatch_Update", params, False) Then
                Return CInt(pRet.Value)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "setTransmitDispatch", ex, True, "CorridaID: " & CorridaID, False, "XX")
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Payment code as the app uses it: the numeric card code "32" becomes "CS"; any other value
    ''' comes back trimmed. Nothing gives "".
    ''' </summary>
    Public Function GetFormaPGTOString(FormaPgto As String) As String
        If FormaPgto Is Nothing Then Return ""
        Dim value As String = FormaPgto.Trim
        If value = "32" Then Return "CS"
        Return value
    End Function

#End Region

#Region " Mail "

    ''' <summary>
    ''' Sends a mail through the SMTP_* settings (or Gmail when RSGmailAuth is loaded); see
    ''' cSendEmail.SendEmail. True means queued.
    ''' </summary>
    Public Function EnviarEmail(Assunto As String, Mensagem As String, Destinatario As String, HtmlBody As Boolean, Optional Bcc As String = Nothing, Optional MailAdicional As String = Nothing, Optional Anexo As ArrayList = Nothing) As Boolean
        Return MailSender.SendEmail(Assunto, Mensagem, Destinatario, HtmlBody, Bcc, MailAdicional, Anexo)
    End Function

#End Region

#Region " Helpers "

    ''' <summary>
    ''' Current date and time in the Windows time zone TimeZoneId ("SA Pacific Standard Time",
    ''' "E. South America Standard Time"); on hosts that know only IANA ids, the matching IANA
    ''' zone is used.
    ''' </summary>
    Public Function GetDateBRWithTimeZoneId(Optional TimeZoneId As String = "E. South America Standard Time") As DateTime
        Dim zone As TimeZoneInfo
        Try
            zone = TimeZoneInfo.FindSystemTimeZoneById(TimeZoneId)
        Catch ex As TimeZoneNotFoundException
            Select Case TimeZoneId
                Case "SA Pacific Standard Time" : zone = TimeZoneInfo.FindSystemTimeZoneById("America/Bogota")
                Case "E. South America Standard Time" : zone = TimeZoneInfo.FindSystemTimeZoneById("America/Sao_Paulo")
                Case Else : Throw
            End Select
        End Try
        Return TimeZoneInfo.ConvertTimeFromUtc(Date.UtcNow, zone)
    End Function

    ''' <summary>Lower-case hex of the MD5 of the UTF-8 bytes of input.</summary>
    Public Function GetMd5Hash(md5Hash As MD5, input As String) As String
        Return ToHex(md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input)))
    End Function

    Private Function ToHex(data As Byte()) As String
        Dim sb As New StringBuilder
        For Each b As Byte In data
            sb.Append(b.ToString("x2"))
        Next
        Return sb.ToString
    End Function

    Private ReadOnly SyncGravaLog As New Object

    ''' <summary>
    ''' Appends "UTC date | rotina | texto" to LOG/LOG_d_M_yyyy.txt under Common.App.Path. Errors
    ''' are ignored.
    ''' </summary>
    Public Sub GravaLog(Rotina As String, Texto As String)
        SyncLock SyncGravaLog
            Try
                Dim folder As String = Path.Combine(Common.App.Path, "LOG")
                Directory.CreateDirectory(folder)
                Dim logFile As String = Path.Combine(folder, String.Format("LOG_{0}_{1}_{2}.txt", Date.UtcNow.Day, Date.UtcNow.Month, Date.UtcNow.Year))
                File.AppendAllText(logFile, Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss") & " | " & Rotina & " | " & Texto & Environment.NewLine)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

#End Region

End Module
