Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq
Imports GatewayApiClient.DataContracts.EnumTypes

''' <summary>
''' Client of the Stone card gateway, spoken as JSON over HTTP at the address given to the
''' constructor (Modulo.EStone_Address). Every request carries the merchant key in the
''' "MerchantKey" header. The calls and the fields read back:
'''   POST {address}/Sale         CreditCardTransactionCollection / Order  -> OrderResult, CreditCardTransactionResultCollection, ErrorReport
'''   POST {address}/Sale/Cancel  OrderKey                                 -> CreditCardTransactionResultCollection, ErrorReport
'''   GET  {address}/CreditCard/{instantBuyKey}                            -> CreditCardDataCollection, ErrorReport
'''   POST {address}/CreditCard   card data and BillingAddress             -> Success, InstantBuyKey, ErrorReport
''' A payment counts as approved only when the gateway answers Success with the status asked
''' for (Captured, or AuthorizedPendingCapture for a pre-authorization). Any failure, an
''' unknown status or no answer gives success False and status WithError.
''' </summary>
Public Class cEStone

    Private Shared ReadOnly Http As New HttpClient With {.Timeout = TimeSpan.FromSeconds(30)}

    Private ReadOnly MerchantKey As String
    Private ReadOnly Address As String

    ''' <summary>
    ''' Text shown on the card holder's statement; also the item description of PagarMe orders.
    ''' </summary>
    Public Property SoftDescriptorText As String

    Public Sub New(merchantKey As String, address As String, softDescriptorText As String)
        Me.MerchantKey = merchantKey
        Me.Address = If(address, "").TrimEnd("/"c)
        Me.SoftDescriptorText = softDescriptorText
    End Sub

    ''' <summary>
    ''' Charges the stored card (instant buy key). preAuth True asks for an authorization only
    ''' (AuthOnly, cancelled later by CancelTransaction); False authorizes and captures.
    ''' </summary>
    Public Function NewTransactionWithInstantBuyKey(orderReference As String, transactionReference As String, instantBuyKey As Guid, amountInCents As Long, installmentCount As Integer, preAuth As Boolean) As cEStoneResponse
        Dim vRet As New cEStoneResponse With {.success = False, .status = CreditCardTransactionStatusEnum.WithError, .instantBuyKey = instantBuyKey}
        Try
            Dim vTransaction As New JObject From {
                {"AmountInCents", amountInCents},
                {"InstallmentCount", installmentCount},
                {"CreditCardOperation", If(preAuth, "AuthOnly", "AuthAndCapture")},
                {"TransactionReference", If(transactionReference, "")},
                {"CreditCard", New JObject From {{"InstantBuyKey", instantBuyKey.ToString()}}},
                {"Options", New JObject From {{"SoftDescriptorText", If(SoftDescriptorText, "")}}}
            }
            Dim vRequest As New JObject From {
                {"CreditCardTransactionCollection", New JArray(vTransaction)},
                {"Order", New JObject From {{"OrderReference", If(orderReference, "")}}}
            }

            Dim vHttpStatus As Integer
            Dim vAnswer As JObject = Send(HttpMethod.Post, "/Sale", vRequest, vHttpStatus)

            Dim vOrderKey As Guid
            If vAnswer IsNot Nothing AndAlso Guid.TryParse(CStr(vAnswer.SelectToken("OrderResult.OrderKey")), vOrderKey) Then
                vRet.orderKey = vOrderKey
            End If

            Dim vResult As JToken = If(vAnswer Is Nothing, Nothing, vAnswer.SelectToken("CreditCardTransactionResultCollection[0]"))
            If vResult IsNot Nothing Then
                vRet.status = ParseStatus(vResult("CreditCardTransactionStatus"))
                vRet.uniqueSequentialNumber = ToLong(vResult("UniqueSequentialNumber"))
                vRet.description = If(CStr(vResult("AcquirerMessage")), "")
                vRet.returnCode = NumericCode(CStr(vResult("AcquirerReturnCode")), vHttpStatus)
                Dim vExpected As CreditCardTransactionStatusEnum = If(preAuth, CreditCardTransactionStatusEnum.AuthorizedPendingCapture, CreditCardTransactionStatusEnum.Captured)
                vRet.success = ToBoolean(vResult("Success")) AndAlso vRet.status = vExpected
            Else
                vRet.description = ErrorDescription(vAnswer, vHttpStatus)
                vRet.returnCode = ErrorCode(vAnswer, vHttpStatus)
            End If
            vRet.StatusValue = vRet.status.ToString()
            If Not vRet.success Then vRet.ErrorMessage = vRet.description

        Catch ex As Exception
            vRet.description = ex.Message
            vRet.ErrorMessage = ex.Message
            vRet.returnCode = "-1"
            Common.FixErrors.TrataErroAsync("cEStone", "NewTransactionWithInstantBuyKey", ex, True, "", False, "XX")
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Voids (cancels) the transactions of a gateway order. True when the gateway confirms.
    ''' </summary>
    Public Function CancelTransaction(orderKey As String) As Boolean
        Dim vKey As Guid
        If Not Guid.TryParse(orderKey, vKey) OrElse vKey = Guid.Empty Then Return False
        Try
            Dim vHttpStatus As Integer
            Dim vAnswer As JObject = Send(HttpMethod.Post, "/Sale/Cancel", New JObject From {{"OrderKey", vKey.ToString()}}, vHttpStatus)
            Dim vResult As JToken = If(vAnswer Is Nothing, Nothing, vAnswer.SelectToken("CreditCardTransactionResultCollection[0]"))
            Return vResult IsNot Nothing AndAlso ToBoolean(vResult("Success"))
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cEStone", "CancelTransaction", ex, True, "OrderKey: " & orderKey, False, "XX")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Looks the stored card up at the gateway. The card comes back Loaded only when the gateway
    ''' knows the instant buy key; Nothing when it does not answer.
    ''' </summary>
    Public Function RequestCard(instantBuyKey As String) As cEstoneCard
        Dim vWanted As Guid
        If Not Guid.TryParse(instantBuyKey, vWanted) OrElse vWanted = Guid.Empty Then Return Nothing
        Try
            Dim vHttpStatus As Integer
            Dim vAnswer As JObject = Send(HttpMethod.Get, "/CreditCard/" & vWanted.ToString(), Nothing, vHttpStatus)
            If vAnswer Is Nothing Then Return Nothing
            Dim vCard As New cEstoneCard
            Dim vData As JToken = vAnswer.SelectToken("CreditCardDataCollection[0]")
            Dim vKey As Guid
            If vData IsNot Nothing AndAlso Guid.TryParse(CStr(vData("InstantBuyKey")), vKey) AndAlso vKey = vWanted Then
                With vCard
                    .instantBuyKey = vKey
                    .MaskedCreditCardNumber = If(CStr(vData("MaskedCreditCardNumber")), "")
                    .IsExpiredCreditCard = ToBoolean(vData("IsExpiredCreditCard"))
                    .Loaded = True
                End With
            End If
            Return vCard
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cEStone", "RequestCard", ex, True, "", False, "XX")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores a new card at the gateway and returns its instant buy key. success is True only
    ''' when the gateway says so and gives a key; returnCode then carries the gateway's code.
    ''' </summary>
    Public Function CreateToken(City As String, Complement As String, Country As String, District As String, Number As String, State As String, Street As String, ZipCode As String,
                                creditCardBrand As Integer, creditCardNumber As String, expMonth As Integer, expYear As Integer, holderName As String, isOneDollarAuthEnabled As Boolean) As cEStoneResponse
        Dim vRet As New cEStoneResponse With {.success = False, .status = CreditCardTransactionStatusEnum.WithError}
        Try
            Dim vRequest As New JObject From {
                {"CreditCardNumber", If(creditCardNumber, "")},
                {"CreditCardBrand", CType(creditCardBrand, CreditCardBrandEnum).ToString()},
                {"ExpMonth", expMonth},
                {"ExpYear", expYear},
                {"HolderName", If(holderName, "")},
                {"IsOneDollarAuthEnabled", isOneDollarAuthEnabled},
                {"BillingAddress", New JObject From {
                    {"City", If(City, "")},
                    {"Complement", If(Complement, "")},
                    {"Country", If(Country, "")},
                    {"District", If(District, "")},
                    {"Number", If(Number, "")},
                    {"State", If(State, "")},
                    {"Street", If(Street, "")},
                    {"ZipCode", If(ZipCode, "")}
                }}
            }

            Dim vHttpStatus As Integer
            Dim vAnswer As JObject = Send(HttpMethod.Post, "/CreditCard", vRequest, vHttpStatus)
            Dim vKey As Guid
            If vAnswer IsNot Nothing AndAlso ToBoolean(vAnswer("Success")) AndAlso Guid.TryParse(CStr(vAnswer("InstantBuyKey")), vKey) AndAlso vKey <> Guid.Empty Then
                vRet.instantBuyKey = vKey
                vRet.success = True
                vRet.returnCode = vHttpStatus.ToString()
            Else
                vRet.description = ErrorDescription(vAnswer, vHttpStatus)
                vRet.returnCode = ErrorCode(vAnswer, vHttpStatus)
                vRet.ErrorMessage = vRet.description
            End If

        Catch ex As Exception
            vRet.description = ex.Message
            vRet.ErrorMessage = ex.Message
            vRet.returnCode = "-1"
            Common.FixErrors.TrataErroAsync("cEStone", "CreateToken", ex, True, "", False, "XX")
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Homologation check: opens a connection to the gateway address (Modulo.EStone_Address) and
    ''' tells whether the TLS handshake and the HTTP exchange worked.
    ''' </summary>
    Public Shared Function TestTLS() As String
        Dim vAddress As String = Modulo.EStone_Address
        If String.IsNullOrEmpty(vAddress) Then Return "TLS ERROR: no gateway address"
        Try
            Using vResponse As HttpResponseMessage = Http.GetAsync(vAddress).Result
                Return "TLS OK (" & ServicePointManager.SecurityProtocol.ToString() & "): HTTP " & CInt(vResponse.StatusCode).ToString() & " " & vAddress
            End Using
        Catch ex As Exception
            Dim vInner As Exception = ex
            While vInner.InnerException IsNot Nothing
                vInner = vInner.InnerException
            End While
            Return "TLS ERROR: " & vInner.Message
        End Try
    End Function

#Region "HTTP / JSON"

    ''' <summary>
    ''' Sends one request and parses the JSON answer (also for an error status). Nothing when the
    ''' answer is empty or not a JSON object; httpStatus gets the HTTP status code.
    ''' </summary>
    Private Function Send(method As HttpMethod, path As String, body As JObject, ByRef httpStatus As Integer) As JObject
        Using vRequest As New HttpRequestMessage(method, Address & path)
            vRequest.Headers.Add("MerchantKey", If(MerchantKey, ""))
            vRequest.Headers.Accept.Add(New Headers.MediaTypeWithQualityHeaderValue("application/json"))
            If body IsNot Nothing Then
                vRequest.Content = New StringContent(body.ToString(Newtonsoft.Json.Formatting.None), Encoding.UTF8, "application/json")
            End If
            Using vResponse As HttpResponseMessage = Http.SendAsync(vRequest).Result
                httpStatus = CInt(vResponse.StatusCode)
                Dim vText As String = vResponse.Content.ReadAsStringAsync().Result
                If String.IsNullOrWhiteSpace(vText) OrElse Not vText.TrimStart().StartsWith("{") Then Return Nothing
                Return JObject.Parse(vText)
            End Using
        End Using
    End Function

    Private Shared Function ParseStatus(token As JToken) As CreditCardTransactionStatusEnum
        Dim vStatus As CreditCardTransactionStatusEnum
        If token Is Nothing OrElse token.Type = JTokenType.Null Then Return CreditCardTransactionStatusEnum.WithError
        If token.Type = JTokenType.Integer Then
            vStatus = CType(CInt(token), CreditCardTransactionStatusEnum)
            If [Enum].IsDefined(GetType(CreditCardTransactionStatusEnum), vStatus) Then Return vStatus
        ElseIf [Enum].TryParse(CStr(token), True, vStatus) AndAlso [Enum].IsDefined(GetType(CreditCardTransactionStatusEnum), vStatus) Then
            Return vStatus
        End If
        Return CreditCardTransactionStatusEnum.WithError
    End Function

    Private Shared Function ToBoolean(token As JToken) As Boolean
        If token Is Nothing OrElse token.Type <> JTokenType.Boolean Then Return False
        Return CBool(token)
    End Function

    Private Shared Function ToLong(token As JToken) As Long
        Dim vValue As Long
        If token IsNot Nothing AndAlso Long.TryParse(CStr(token), vValue) Then Return vValue
        Return 0
    End Function

    ''' <summary>
    ''' Callers turn returnCode into an Integer, so a code that is not a number is replaced by the
    ''' HTTP status code.
    ''' </summary>
    Private Shared Function NumericCode(code As String, httpStatus As Integer) As String
        Dim vValue As Integer
        If Integer.TryParse(code, vValue) Then Return vValue.ToString()
        Return httpStatus.ToString()
    End Function

    Private Shared Function ErrorCode(answer As JObject, httpStatus As Integer) As String
        Dim vItem As JToken = If(answer Is Nothing, Nothing, answer.SelectToken("ErrorReport.ErrorItemCollection[0]"))
        Return NumericCode(If(vItem Is Nothing, Nothing, CStr(vItem("ErrorCode"))), httpStatus)
    End Function

    Private Shared Function ErrorDescription(answer As JObject, httpStatus As Integer) As String
        Dim vItem As JToken = If(answer Is Nothing, Nothing, answer.SelectToken("ErrorReport.ErrorItemCollection[0]"))
        If vItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(vItem("Description"))) Then Return CStr(vItem("Description"))
        Return "Gateway HTTP " & httpStatus.ToString()
    End Function

#End Region

End Class
