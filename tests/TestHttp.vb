Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq

''' <summary>Calls the started service (scripts/start.sh) over HTTP, as its users do.</summary>
Public Module TestHttp
    Private ReadOnly Http As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(120)}

    ''' <summary>The test switches of the stand-in servers (stubs/Servers/Program.vb, fixed port).</summary>
    Private Const StandIns As String = "http://127.0.0.1:8706"

    Public ReadOnly Property BaseUrl As String
        Get
            Return If(Configuration.ConfigurationManager.AppSettings("ServiceUrl"), "http://127.0.0.1:8080")
        End Get
    End Property

    ''' <summary>GET of path (e.g. "/Service.svc/Online"); the body of the answer.</summary>
    Public Function GetText(path As String) As String
        Return Http.GetStringAsync(BaseUrl & path).Result
    End Function

    ''' <summary>POST of a JSON body to path; the body of the answer.</summary>
    Public Function PostJson(path As String, json As String) As String
        Using content As New StringContent(json, Encoding.UTF8, "application/json")
            Return Http.PostAsync(BaseUrl & path, content).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function

    Public Function Json(text As String) As JToken
        Return JToken.Parse(text)
    End Function

    ''' <summary>GET of a Service.svc operation with its query (e.g. "getToken"); the answer parsed.</summary>
    Public Function GetOperation(operationAndQuery As String) As JToken
        Return Json(GetText("/Service.svc/" & operationAndQuery))
    End Function

    ''' <summary>POST of body (an object, written as JSON) to a Service.svc operation; the answer parsed.</summary>
    Public Function PostOperation(operation As String, body As Object) As JObject
        Return JObject.Parse(PostJson("/Service.svc/" & operation, JObject.FromObject(body).ToString(Newtonsoft.Json.Formatting.None)))
    End Function

    Public Function Q(value As String) As String
        Return Uri.EscapeDataString(value)
    End Function

    ''' <summary>POST of a JSON body to a test switch of the stand-ins.</summary>
    Public Function TellStandIn(path As String, body As String) As String
        Using web As New Net.WebClient With {.Encoding = Encoding.UTF8}
            web.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
            Return web.UploadString(StandIns & path, body)
        End Using
    End Function

    ''' <summary>Tells the dispatch stand-in a coop (its companies, areas, fares, payment types...).</summary>
    Public Sub TellDispatchCoop(json As String)
        TellStandIn("/_test/dispatch/coop", json)
    End Sub

    ''' <summary>What a stand-in was sent (journal "sms", "fcm", "stone", ...), oldest first.</summary>
    Public Function Journal(kind As String) As List(Of JToken)
        Using web As New Net.WebClient With {.Encoding = Encoding.UTF8}
            Return JArray.Parse(web.DownloadString(StandIns & "/_test/journal/" & kind)).ToList
        End Using
    End Function

    ''' <summary>The texts the SMS relay stand-in took for this cellphone, oldest first.</summary>
    Public Function SmsTo(cellphone As String) As List(Of String)
        Return Journal("sms").Where(Function(i) CStr(i("cellPhone")) = cellphone).Select(Function(i) CStr(i("message"))).ToList
    End Function

    ''' <summary>The query variables of getTaxiPostTask's UriTemplate, in order (Mono needs every one of them).</summary>
    Private ReadOnly TaxiPostNames As String() = {
        "sPassenger", "sAddress", "sAddress_Number", "sAddress_Complement", "sNeighborhood", "sCity", "sState",
        "sAddress_Reference", "sPhone_1", "sPhone_2", "sCellphone", "sDestiny", "sVoucher", "sCodClienteVoucher",
        "sPayment", "sCC", "sRegistration", "sDatePrev", "sQTRsolic", "sLat", "sLng", "sCodCoop", "sCompanyID",
        "sCodCoopSS", "sToken", "sPwsETicket", "sPromoCode", "slatDestiny", "slngDestiny", "scarType", "soffType",
        "restrictionsSGC", "sRestrictions", "sRequiredFields", "sUserCardIDentifier", "sAmountInCents", "sForceRequest",
        "sMinCarYear", "sMinDriverEvaluation", "sEstimatedTime", "sEstimatedDistance", "sDatePrevUTC", "sQTRsolicUTC",
        "sLang", "sFixedPrice", "sCasoContrato", "sMotivo", "sEstimateValueApp"}

    Private ReadOnly NumberNames As String() = {"scarType", "sAmountInCents", "sForceRequest", "sMinCarYear", "sMinDriverEvaluation", "sEstimatedTime", "sEstimatedDistance"}

    ''' <summary>POSTs getTaxiPostTask with the values given ("name=value"), the others empty (0 / false); the body is
    ''' the list of stops.</summary>
    Public Function TaxiPost(ParamArray values() As String) As Newtonsoft.Json.Linq.JToken
        Dim given = values.ToDictionary(Function(v) v.Substring(0, v.IndexOf("="c)), Function(v) v.Substring(v.IndexOf("="c) + 1))
        Dim query = String.Join("&", TaxiPostNames.Select(Function(n) n & "=" & Uri.EscapeDataString(
            If(given.ContainsKey(n), given(n), If(NumberNames.Contains(n), "0", If(n = "sFixedPrice", "false", ""))))))
        Return Json(PostJson("/Service.svc/getTaxiPostTask?" & query, "[]"))
    End Function
End Module
