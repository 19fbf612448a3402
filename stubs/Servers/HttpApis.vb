' Stand-ins for the outside HTTP APIs the code calls, on one port (http://127.0.0.1:8706), told apart by path:
'   POST /fcm/send                                  Firebase Cloud Messaging, legacy HTTP API (cFCMGoogle.vb; setting FCM_Address)
'   GET  /maps/api/distancematrix/xml               Google Distance Matrix, XML answer (cDistanceMatrix.vb)
'   GET  /here/routing/7.2/calculateroute.json      HERE routing (cHereMaps.vb; setting HereMaps_RoutingAddress)
'   /stone/...                                      Stone card gateway JSON API (cEStone.vb; setting EStone_Address = .../stone)
' Routes are computed from the request: distances are great-circle distance times 1.3 at 30 km/h (Shared.vb);
' pushes are checked and recorded in the journal "fcm"; the card gateway keeps cards and orders in memory and, as a
' payment stand-in, never approves a charge unless a test armed one (POST /_test/approve).
' Test switches (for the tests only, not part of any outside API):
'   POST /_test/approve {"gateway":"stone"|"tucompra","count":n}   the next n charges of that gateway are approved
'   GET  /_test/journal/{kind}                                     what a stand-in was sent (sms, fcm, chatapi, ...)
'   POST /_test/dispatch/driver | /_test/dispatch/coop | /_test/dispatch/ride, GET /_test/dispatch/state   (DispatchServer.vb)
'   POST /_test/geocoding/place (GeocodingServer.vb), POST /_test/ssservice/keys (SSServiceServer.vb)
'   GET  /_test/ping                                               answers "pong" once the program is up

Imports System.Xml.Linq

Public Class HttpApis

    Private ReadOnly Listener As New HttpListener
    Private Shared FcmMessages As Long = 6000000000L

    ''' <summary>A card stored at the card gateway, and an order (charge) made on it.</summary>
    Private Class StoneCard
        Public MerchantKey As String
        Public InstantBuyKey As Guid
        Public Masked As String
        Public Brand As String
        Public ExpMonth As Integer
        Public ExpYear As Integer
        Public Holder As String
    End Class

    Private Class StoneOrder
        Public MerchantKey As String
        Public OrderKey As Guid
        Public TransactionKey As Guid
        Public AmountInCents As Long
        Public Status As String
    End Class

    Private Shared ReadOnly StoneCards As New Dictionary(Of Guid, StoneCard)
    Private Shared ReadOnly StoneOrders As New Dictionary(Of Guid, StoneOrder)
    Private Shared StoneSequence As Long = 880000

    Public Sub New(port As Integer)
        Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim loopThread As New Thread(AddressOf Serve) With {.IsBackground = True}
        loopThread.Start()
    End Sub

    Private Sub Serve()
        While Listener.IsListening
            Dim ctx = Listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
        End While
    End Sub

    Private Sub Handle(ctx As HttpListenerContext)
        Try
            Dim path = ctx.Request.Url.AbsolutePath.TrimEnd("/"c)
            Dim method = ctx.Request.HttpMethod.ToUpperInvariant()
            If path = "/fcm/send" AndAlso method = "POST" Then
                FcmSend(ctx)
            ElseIf path = "/maps/api/distancematrix/xml" AndAlso method = "GET" Then
                DistanceMatrix(ctx)
            ElseIf path = "/here/routing/7.2/calculateroute.json" AndAlso method = "GET" Then
                HereRoute(ctx)
            ElseIf path = "/stone" OrElse path.StartsWith("/stone/") Then
                Stone(ctx, path.Substring(6), method)
            ElseIf path.StartsWith("/_test/") Then
                TestSwitch(ctx, path.Substring(6), method)
            Else
                WriteText(ctx, 404, "text/plain", "not found")
            End If
        Catch ex As Exception
            Try
                WriteText(ctx, 500, "text/plain", ex.Message)
            Catch
            End Try
        End Try
    End Sub

#Region " FCM legacy HTTP "

    ''' <summary>
    ''' Checks the "Authorization: key=..." header and the message; a registration token must be one word of letters,
    ''' digits and -_:. characters. Answers like FCM: per target a message_id or an error; a /topics/ target gets
    ''' {"message_id": n} only.
    ''' </summary>
    Private Sub FcmSend(ctx As HttpListenerContext)
        Dim auth = If(ctx.Request.Headers("Authorization"), "")
        ' Any non-empty value after "key=" is accepted here and logged as the server key, while
        ' FCM checks the server key against the project and answers 401 for an unknown one.
        If Not auth.StartsWith("key=", StringComparison.Ordinal) OrElse auth.Length <= 4 Then
            WriteText(ctx, 401, "text/html", "<HTML><HEAD><TITLE>Unauthorized</TITLE></HEAD><BODY><H1>Unauthorized</H1><H2>Error 401</H2></BODY></HTML>")
            Return
        End If
        Dim message As JObject
        Try
            message = JObject.Parse(ReadBody(ctx))
        Catch ex As Newtonsoft.Json.JsonException
            WriteText(ctx, 400, "text/plain", "JSON_PARSING_ERROR: " & ex.Message)
            Return
        End Try
        Dim targets As New List(Of String)
        If message("to") IsNot Nothing Then targets.Add(CStr(message("to")))
        If TypeOf message("registration_ids") Is JArray Then targets.AddRange(message("registration_ids").Select(Function(t) CStr(t)))
        If targets.Count = 0 Then
            WriteText(ctx, 400, "text/plain", "Missing ""registration_ids"" or ""to"" field.")
            Return
        End If
        Journal.Add("fcm", New JObject From {{"serverKey", auth.Substring(4)}, {"message", message}})
        If targets.Count = 1 AndAlso targets(0).StartsWith("/topics/") Then
            WriteJson(ctx, 200, New JObject From {{"message_id", Interlocked.Increment(FcmMessages)}})
            Return
        End If
        Dim results As New JArray
        Dim ok = 0
        For Each t In targets
            ' Only the characters of a token are checked, so a well-formed token always gets a
            ' message_id; FCM also answers NotRegistered for a token that no device holds, which
            ' this stub never returns.
            If Not String.IsNullOrEmpty(t) AndAlso t.All(Function(c) Char.IsLetterOrDigit(c) OrElse "-_:.".Contains(c)) Then
                ok += 1
                results.Add(New JObject From {{"message_id", "0:" & Interlocked.Increment(FcmMessages) & "%" & auth.Substring(4).GetHashCode().ToString("x8")}})
            Else
                results.Add(New JObject From {{"error", "InvalidRegistration"}})
            End If
        Next
        WriteJson(ctx, 200, New JObject From {{"multicast_id", Interlocked.Increment(FcmMessages)}, {"success", ok}, {"failure", targets.Count - ok}, {"canonical_ids", 0}, {"results", results}})
    End Sub

#End Region

#Region " Google Distance Matrix (XML) "

    Private Sub DistanceMatrix(ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        Dim root As New XElement("DistanceMatrixResponse")
        ' Any non-empty key passes, while Google answers REQUEST_DENIED for a key it does not know
        ' or that lacks the Distance Matrix API.
        If String.IsNullOrWhiteSpace(q("key")) Then
            root.Add(New XElement("status", "REQUEST_DENIED"), New XElement("error_message", "You must use an API key to authenticate each request to Google Maps Platform APIs."))
            WriteText(ctx, 200, "application/xml; charset=UTF-8", root.ToString())
            Return
        End If
        If String.IsNullOrWhiteSpace(q("origins")) OrElse String.IsNullOrWhiteSpace(q("destinations")) Then
            root.Add(New XElement("status", "INVALID_REQUEST"))
            WriteText(ctx, 200, "application/xml; charset=UTF-8", root.ToString())
            Return
        End If
        Dim origins = q("origins").Split("|"c)
        Dim destinations = q("destinations").Split("|"c)
        Dim imperial = String.Equals(q("units"), "imperial", StringComparison.OrdinalIgnoreCase)
        Dim traffic = Not String.IsNullOrEmpty(q("departure_time"))
        root.Add(New XElement("status", "OK"))
        For Each o In origins
            ' The origins and destinations come back exactly as sent, while Google returns the
            ' formatted address it resolved for each one.
            root.Add(New XElement("origin_address", o))
        Next
        For Each d In destinations
            root.Add(New XElement("destination_address", d))
        Next
        For Each o In origins
            Dim row As New XElement("row")
            For Each d In destinations
                Dim la1, ln1, la2, ln2 As Double
                ' An origin or destination that is not a "lat,lng" pair is NOT_FOUND here, while
                ' Google geocodes address text and answers for it.
                If Not TryParseLatLng(o, la1, ln1) OrElse Not TryParseLatLng(d, la2, ln2) Then
                    row.Add(New XElement("element", New XElement("status", "NOT_FOUND")))
                    Continue For
                End If
                Dim meters = RoadMeters(la1, ln1, la2, ln2)
                Dim element As New XElement("element", New XElement("status", "OK"),
                    Timed("duration", DriveSeconds(meters)),
                    New XElement("distance", New XElement("value", meters), New XElement("text", DistanceText(meters, imperial))))
                If traffic Then element.Add(Timed("duration_in_traffic", TrafficSeconds(meters)))
                row.Add(element)
            Next
            root.Add(row)
        Next
        WriteText(ctx, 200, "application/xml; charset=UTF-8", New XDeclaration("1.0", "UTF-8", Nothing).ToString() & vbLf & root.ToString())
    End Sub

    Private Shared Function Timed(name As String, seconds As Integer) As XElement
        Dim minutes = Math.Max(1, CInt(Math.Round(seconds / 60.0)))
        Return New XElement(name, New XElement("value", seconds), New XElement("text", minutes & If(minutes = 1, " min", " mins")))
    End Function

    Private Shared Function DistanceText(meters As Integer, imperial As Boolean) As String
        If imperial Then Return (meters / 1609.344).ToString("0.0", CultureInfo.InvariantCulture) & " mi"
        If meters < 1000 Then Return meters & " m"
        Return (meters / 1000.0).ToString("0.0", CultureInfo.InvariantCulture) & " km"
    End Function

#End Region

#Region " HERE routing "

    Private Sub HereRoute(ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        ' Any non-empty app_id and app_code pass, while HERE checks the pair against an account
        ' and answers this PermissionError only for a pair it rejects.
        If String.IsNullOrWhiteSpace(q("app_id")) OrElse String.IsNullOrWhiteSpace(q("app_code")) Then
            WriteJson(ctx, 401, New JObject From {{"_type", "ns2:RoutingServiceErrorType"}, {"type", "PermissionError"}, {"subtype", "InvalidCredentials"},
                {"details", "This is not a valid app_id and app_code pair."}})
            Return
        End If
        Dim la1, ln1, la2, ln2 As Double
        If Not TryParseLatLng(Waypoint(q("waypoint0")), la1, ln1) OrElse Not TryParseLatLng(Waypoint(q("waypoint1")), la2, ln2) Then
            WriteJson(ctx, 400, New JObject From {{"_type", "ns2:RoutingServiceErrorType"}, {"type", "ApplicationError"}, {"subtype", "InvalidInputData"},
                {"details", "Waypoints must be given as geo!latitude,longitude."}})
            Return
        End If
        Dim meters = RoadMeters(la1, ln1, la2, ln2)
        Dim traffic = If(q("mode"), "").Contains("traffic:enabled")
        Dim baseTime = DriveSeconds(meters)
        Dim trafficTime = If(traffic, TrafficSeconds(meters), baseTime)
        Dim summary As New JObject From {
            {"distance", meters}, {"trafficTime", trafficTime}, {"baseTime", baseTime}, {"travelTime", trafficTime},
            {"text", "The trip takes " & (meters / 1000.0).ToString("0.0", CultureInfo.InvariantCulture) & " km and " & Math.Max(1, CInt(Math.Round(trafficTime / 60.0))) & " mins."},
            {"_type", "RouteSummaryType"}}
        WriteJson(ctx, 200, New JObject From {{"response", New JObject From {
            {"metaInfo", New JObject From {{"timestamp", Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture)}}},
            {"route", New JArray(New JObject From {{"mode", New JObject From {{"type", "fastest"}, {"transportModes", New JArray("car")}, {"trafficMode", If(traffic, "enabled", "disabled")}}}, {"summary", summary}})},
            {"language", "en-us"}}}})
    End Sub

    Private Shared Function Waypoint(text As String) As String
        If text Is Nothing Then Return Nothing
        Return If(text.StartsWith("geo!", StringComparison.OrdinalIgnoreCase), text.Substring(4), text)
    End Function

#End Region

#Region " Stone card gateway "

    Private Sub Stone(ctx As HttpListenerContext, path As String, method As String)
        If path = "" AndAlso method = "GET" Then
            WriteJson(ctx, 200, New JObject From {{"service", "card gateway"}, {"utc", Date.UtcNow.ToString("o", CultureInfo.InvariantCulture)}})
            Return
        End If
        Dim merchant = ctx.Request.Headers("MerchantKey")
        If String.IsNullOrWhiteSpace(merchant) Then
            WriteJson(ctx, 401, StoneError(401, "MerchantKey", "Merchant key missing or invalid."))
            Return
        End If
        Dim body As JObject = Nothing
        If method = "POST" Then
            Try
                body = JObject.Parse(ReadBody(ctx))
            Catch ex As Newtonsoft.Json.JsonException
                WriteJson(ctx, 400, StoneError(400, "Request", "Invalid JSON."))
                Return
            End Try
        End If
        SyncLock StoneCards
            If path = "/Sale" AndAlso method = "POST" Then
                StoneSale(ctx, merchant, body)
            ElseIf path = "/Sale/Cancel" AndAlso method = "POST" Then
                StoneCancel(ctx, merchant, body)
            ElseIf path = "/CreditCard" AndAlso method = "POST" Then
                StoneCreateCard(ctx, merchant, body)
            ElseIf path.StartsWith("/CreditCard/") AndAlso method = "GET" Then
                StoneGetCard(ctx, merchant, path.Substring(12))
            Else
                WriteJson(ctx, 404, StoneError(404, "Resource", "Resource not found."))
            End If
        End SyncLock
    End Sub

    Private Shared Function StoneError(code As Integer, field As String, description As String) As JObject
        Return New JObject From {{"ErrorReport", New JObject From {{"Category", "RequestError"},
            {"ErrorItemCollection", New JArray(New JObject From {{"Description", description}, {"ErrorCode", code}, {"ErrorField", field}, {"SeverityCode", "Error"}})}}}}
    End Function

    Private Shared Function FindCard(merchant As String, key As String) As StoneCard
        Dim g As Guid, c As StoneCard = Nothing
        If Guid.TryParse(key, g) AndAlso StoneCards.TryGetValue(g, c) AndAlso c.MerchantKey = merchant Then Return c
        Return Nothing
    End Function

    ''' <summary>
    ''' One charge on a stored card. Refused (NotAuthorized) unless a test armed an approval; an expired card is always
    ''' refused. An approved AuthOnly is AuthorizedPendingCapture, an approved AuthAndCapture is Captured.
    ''' </summary>
    Private Sub StoneSale(ctx As HttpListenerContext, merchant As String, body As JObject)
        Dim t = body.SelectToken("CreditCardTransactionCollection[0]")
        If t Is Nothing Then
            WriteJson(ctx, 400, StoneError(400, "CreditCardTransactionCollection", "No transaction given."))
            Return
        End If
        Dim amount = If(t("AmountInCents") Is Nothing, 0L, CLng(t("AmountInCents")))
        Dim card = FindCard(merchant, CStr(t.SelectToken("CreditCard.InstantBuyKey")))
        If amount <= 0 Then
            WriteJson(ctx, 400, StoneError(400, "AmountInCents", "The amount must be greater than zero."))
            Return
        End If
        If card Is Nothing Then
            WriteJson(ctx, 400, StoneError(400, "InstantBuyKey", "Credit card not found for this merchant."))
            Return
        End If
        Dim operation = If(CStr(t("CreditCardOperation")), "AuthAndCapture")
        Dim expired = Not IsNotExpired(card.ExpMonth, card.ExpYear)
        Dim approved = Not expired AndAlso Approvals.Take("stone")
        Dim status = If(Not approved, "NotAuthorized", If(operation = "AuthOnly", "AuthorizedPendingCapture", "Captured"))
        Dim order As New StoneOrder With {.MerchantKey = merchant, .OrderKey = Guid.NewGuid(), .TransactionKey = Guid.NewGuid(), .AmountInCents = amount, .Status = status}
        StoneOrders(order.OrderKey) = order
        StoneSequence += 1
        Dim message = If(approved, "Transação autorizada", If(expired, "Cartão vencido", "Transação não autorizada"))
        Journal.Add("stone", New JObject From {{"merchantKey", merchant}, {"orderKey", order.OrderKey}, {"operation", operation}, {"amountInCents", amount},
            {"card", card.Masked}, {"status", status}, {"orderReference", CStr(body.SelectToken("Order.OrderReference"))}})
        WriteJson(ctx, 201, New JObject From {
            {"ErrorReport", Nothing},
            {"MerchantKey", merchant},
            {"RequestKey", Guid.NewGuid()},
            {"OrderResult", New JObject From {{"CreateDate", Date.UtcNow.ToString("o", CultureInfo.InvariantCulture)}, {"OrderKey", order.OrderKey}, {"OrderReference", CStr(body.SelectToken("Order.OrderReference"))}}},
            {"CreditCardTransactionResultCollection", New JArray(New JObject From {
                {"AcquirerMessage", message}, {"AcquirerName", "Simulator"}, {"AcquirerReturnCode", If(approved, "0", If(expired, "54", "51"))},
                {"AmountInCents", amount}, {"AuthorizedAmountInCents", If(approved, amount, 0L)}, {"CapturedAmountInCents", If(status = "Captured", amount, 0L)},
                {"AuthorizationCode", If(approved, (StoneSequence Mod 1000000).ToString("000000", CultureInfo.InvariantCulture), "")},
                {"CreditCardOperation", operation}, {"CreditCardTransactionStatus", status}, {"Success", approved},
                {"TransactionKey", order.TransactionKey}, {"TransactionReference", CStr(t("TransactionReference"))},
                {"UniqueSequentialNumber", StoneSequence.ToString(CultureInfo.InvariantCulture)},
                {"CreditCard", New JObject From {{"InstantBuyKey", card.InstantBuyKey}, {"MaskedCreditCardNumber", card.Masked}, {"CreditCardBrand", card.Brand}}}})}})
    End Sub

    ''' <summary>Voids an authorized or captured order; a refused or already voided order cannot be voided.</summary>
    Private Sub StoneCancel(ctx As HttpListenerContext, merchant As String, body As JObject)
        Dim g As Guid, order As StoneOrder = Nothing
        If Not Guid.TryParse(CStr(body("OrderKey")), g) OrElse Not StoneOrders.TryGetValue(g, order) OrElse order.MerchantKey <> merchant Then
            WriteJson(ctx, 404, StoneError(404, "OrderKey", "Order not found."))
            Return
        End If
        Dim ok = order.Status = "AuthorizedPendingCapture" OrElse order.Status = "Captured"
        If ok Then order.Status = "Voided"
        Journal.Add("stone", New JObject From {{"merchantKey", merchant}, {"orderKey", order.OrderKey}, {"operation", "Cancel"}, {"status", order.Status}, {"success", ok}})
        WriteJson(ctx, 201, New JObject From {{"ErrorReport", Nothing},
            {"CreditCardTransactionResultCollection", New JArray(New JObject From {
                {"AmountInCents", order.AmountInCents}, {"CanceledAmountInCents", If(ok, order.AmountInCents, 0L)}, {"CreditCardTransactionStatus", order.Status},
                {"Success", ok}, {"TransactionKey", order.TransactionKey}, {"AcquirerMessage", If(ok, "Transação cancelada", "Transação não pode ser cancelada")}})}})
    End Sub

    ''' <summary>Stores a card (not a charge) when its number passes the Luhn check and it has not expired.</summary>
    Private Sub StoneCreateCard(ctx As HttpListenerContext, merchant As String, body As JObject)
        Dim number = If(CStr(body("CreditCardNumber")), "").Trim()
        Dim month = If(body("ExpMonth") Is Nothing, 0, CInt(body("ExpMonth")))
        Dim year = If(body("ExpYear") Is Nothing, 0, CInt(body("ExpYear")))
        Dim problem As String = Nothing
        If Not IsValidCardNumber(number) Then
            problem = "Invalid credit card number."
        ElseIf Not IsNotExpired(month, year) Then
            problem = "Credit card expired."
        ElseIf String.IsNullOrWhiteSpace(CStr(body("HolderName"))) Then
            problem = "Holder name is required."
        End If
        If problem IsNot Nothing Then
            Dim answer = StoneError(400, "CreditCard", problem)
            answer("Success") = False
            WriteJson(ctx, 400, answer)
            Return
        End If
        Dim card As New StoneCard With {.MerchantKey = merchant, .InstantBuyKey = Guid.NewGuid(), .Masked = number.Substring(0, 6) & New String("*"c, number.Length - 10) & number.Substring(number.Length - 4),
            .Brand = If(CStr(body("CreditCardBrand")), ""), .ExpMonth = month, .ExpYear = year, .Holder = CStr(body("HolderName"))}
        StoneCards(card.InstantBuyKey) = card
        WriteJson(ctx, 201, New JObject From {{"ErrorReport", Nothing}, {"Success", True}, {"InstantBuyKey", card.InstantBuyKey}})
    End Sub

    Private Sub StoneGetCard(ctx As HttpListenerContext, merchant As String, key As String)
        Dim card = FindCard(merchant, key)
        If card Is Nothing Then
            Dim answer = StoneError(404, "InstantBuyKey", "Credit card not found.")
            answer("CreditCardDataCollection") = New JArray()
            WriteJson(ctx, 404, answer)
            Return
        End If
        WriteJson(ctx, 200, New JObject From {{"ErrorReport", Nothing}, {"CreditCardDataCollection", New JArray(New JObject From {
            {"InstantBuyKey", card.InstantBuyKey}, {"MaskedCreditCardNumber", card.Masked}, {"CreditCardBrand", card.Brand},
            {"IsExpiredCreditCard", Not IsNotExpired(card.ExpMonth, card.ExpYear)}})}})
    End Sub

#End Region

#Region " Test switches "

    Private Sub TestSwitch(ctx As HttpListenerContext, path As String, method As String)
        Dim body As JObject = If(method = "POST", JObject.Parse(ReadBody(ctx)), Nothing)
        Try
            Select Case True
                Case path = "/ping"
                    WriteText(ctx, 200, "text/plain", "pong")
                Case path = "/approve" AndAlso method = "POST"
                    Dim gateway = If(CStr(body("gateway")), "")
                    If gateway <> "stone" AndAlso gateway <> "tucompra" Then Throw New ArgumentException("gateway must be stone or tucompra")
                    Approvals.Arm(gateway, If(body("count") Is Nothing, 1, CInt(body("count"))))
                    WriteJson(ctx, 200, body)
                Case path.StartsWith("/journal/") AndAlso method = "GET"
                    WriteJson(ctx, 200, Journal.GetAll(path.Substring(9)))
                Case path = "/dispatch/driver" AndAlso method = "POST"
                    WriteJson(ctx, 200, DispatchServer.TellDriver(body))
                Case path = "/dispatch/coop" AndAlso method = "POST"
                    WriteJson(ctx, 200, DispatchServer.TellCoop(body))
                Case path = "/dispatch/ride" AndAlso method = "POST"
                    WriteJson(ctx, 200, DispatchServer.TellRide(body))
                Case path = "/dispatch/state" AndAlso method = "GET"
                    WriteJson(ctx, 200, DispatchServer.State())
                Case path = "/geocoding/place" AndAlso method = "POST"
                    WriteJson(ctx, 200, GeocodingServer.TellPlace(body))
                Case path = "/ssservice/keys" AndAlso method = "POST"
                    WriteJson(ctx, 200, SSServiceServer.TellKeys(body))
                Case Else
                    WriteText(ctx, 404, "text/plain", "not found")
            End Select
        Catch ex As ArgumentException
            WriteText(ctx, 400, "text/plain", ex.Message)
        End Try
    End Sub

#End Region

#Region " HTTP "

    Private Shared Function ReadBody(ctx As HttpListenerContext) As String
        Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Sub WriteJson(ctx As HttpListenerContext, status As Integer, value As JToken)
        WriteText(ctx, status, "application/json; charset=UTF-8", value.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    Private Shared Sub WriteText(ctx As HttpListenerContext, status As Integer, contentType As String, text As String)
        Dim bytes = Encoding.UTF8.GetBytes(text)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.OutputStream.Close()
    End Sub

#End Region

End Class
