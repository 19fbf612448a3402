' Stand-in for the Pagar.me v5 REST gateway behind the SDK's controllers: an in-memory gateway (one store per
' account, i.e. per secret key) keeping customers, cards, addresses, access tokens, orders, charges and transactions
' in dictionaries with generated ids. Answers are computed from the requests. A card authorization is declined
' (charge "failed", order "failed") unless a test has set PagarmeApiSDKClient.ApproveCharges; nothing is ever
' paid by the stand-in itself. Errors are thrown as exceptions carrying the HTTP status the gateway would give.

Imports PagarmeApiSDK.Standard.Models

Namespace PagarmeApiSDK.Standard.Controllers

    Friend NotInheritable Class MemoryGateway
        Implements IChargesController, ICustomersController, IOrdersController, ITokensController, ITransactionsController

        Private Class CustomerEntry
            Public Customer As GetCustomerResponse
            Public Cards As New Dictionary(Of String, GetCardResponse)
            Public Addresses As New Dictionary(Of String, GetAddressResponse)
            Public AccessTokens As New Dictionary(Of String, GetAccessTokenResponse)
        End Class

        Private Class TokenEntry
            Public PublicKey As String
            Public Token As GetTokenResponse
        End Class

        ''' <summary>
        ''' Each account's customers, orders, charges and transactions live only in these
        ''' process-wide dictionaries. They are lost when the process ends, and two processes never
        ''' see each other's data. The gateway, by contrast, keeps them on its servers, where any
        ''' client with the same secret key finds them again.
        ''' </summary>
        Private Shared ReadOnly accounts As New Dictionary(Of String, MemoryGateway)
        ' Card tokens are made with the public key, not the account's secret key, so they are kept for all accounts.
        Private Shared ReadOnly tokens As New Dictionary(Of String, TokenEntry)

        Private ReadOnly gate As New Object
        Private ReadOnly customers As New Dictionary(Of String, CustomerEntry)
        Private ReadOnly orders As New Dictionary(Of String, GetOrderResponse)
        Private ReadOnly charges As New Dictionary(Of String, GetChargeResponse)
        Private ReadOnly transactions As New Dictionary(Of String, GetTransactionResponse)

        Friend Shared Function ForAccount(account As String) As MemoryGateway
            SyncLock accounts
                Dim g As MemoryGateway = Nothing
                If Not accounts.TryGetValue(account, g) Then
                    g = New MemoryGateway
                    accounts(account) = g
                End If
                Return g
            End SyncLock
        End Function

#Region " Helpers "

        ' Runs one gateway operation under the store's lock and hands back its answer (or its error) as a Task.
        Private Function Run(Of T)(ct As CancellationToken, operation As Func(Of T)) As Task(Of T)
            ' The operation runs to the end on the calling thread before the Task is returned, so
            ' the Task is always already finished. Cancelling the token after the call therefore
            ' changes nothing. The SDK's own controllers send an HTTP request and complete when
            ' the answer arrives.
            If ct.IsCancellationRequested Then Return Task.FromCanceled(Of T)(ct)
            Try
                SyncLock gate
                    Return Task.FromResult(operation())
                End SyncLock
            Catch ex As Exception
                Return Task.FromException(Of T)(ex)
            End Try
        End Function

        Private Shared Function NewId(prefix As String) As String
            Return prefix & Guid.NewGuid().ToString("N").Substring(0, 16)
        End Function

        Private Shared Function Find(Of T)(items As Dictionary(Of String, T), id As String, kind As String) As T
            Dim value As T = Nothing
            ' A missing or null id raises KeyNotFoundException, with the status only in its
            ' message text. The SDK itself raises its ApiException, whose ResponseCode carries the
            ' status. Code that catches that type or reads that code sees neither here.
            If id Is Nothing OrElse Not items.TryGetValue(id, value) Then Throw New KeyNotFoundException("404 Not Found: " & kind & " '" & id & "'")
            Return value
        End Function

        Private Shared Function PageOf(Of T)(items As IEnumerable(Of T), page As Integer?, size As Integer?) As List(Of T)
            Dim s As Integer = Math.Max(If(size, 10), 1)
            Return items.Skip((Math.Max(If(page, 1), 1) - 1) * s).Take(s).ToList()
        End Function

        Private Shared Function InRange(d As DateTime, since As DateTime?, until As DateTime?) As Boolean
            Return (Not since.HasValue OrElse d >= since.Value) AndAlso (Not until.HasValue OrElse d <= until.Value)
        End Function

        Private Shared Function Same(filter As String, value As String) As Boolean
            Return String.IsNullOrEmpty(filter) OrElse String.Equals(filter, value, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function FindCustomer(id As String) As CustomerEntry
            Return Find(customers, id, "customer")
        End Function

        Private Shared Function ToAddress(r As CreateAddressRequest) As GetAddressResponse
            If r Is Nothing Then Throw New ArgumentException("422 Unprocessable Entity: address is required")
            Return New GetAddressResponse With {.Id = NewId("addr_"), .Street = r.Street, .Number = r.Number, .ZipCode = r.ZipCode,
                .Neighborhood = r.Neighborhood, .City = r.City, .State = r.State, .Country = r.Country, .Complement = r.Complement,
                .Line1 = r.Line1, .Line2 = r.Line2, .Status = "active"}
        End Function

        ' A returning customer (same document) is matched rather than created twice, as the gateway does.
        Private Function AddCustomer(r As CreateCustomerRequest) As GetCustomerResponse
            If r Is Nothing OrElse String.IsNullOrEmpty(r.Name) Then Throw New ArgumentException("422 Unprocessable Entity: customer name is required")
            If Not String.IsNullOrEmpty(r.Document) Then
                Dim known = customers.Values.FirstOrDefault(Function(c) c.Customer.Document = r.Document)
                If known IsNot Nothing Then Return known.Customer
            End If
            Dim e As New CustomerEntry With {.Customer = New GetCustomerResponse With {.Id = NewId("cus_"), .Name = r.Name, .Email = r.Email,
                .Document = r.Document, .Type = r.Type, .Code = r.Code, .Metadata = r.Metadata, .CreatedAt = DateTime.UtcNow}}
            If r.Address IsNot Nothing Then
                Dim a = ToAddress(r.Address)
                e.Addresses(a.Id) = a
            End If
            customers(e.Customer.Id) = e
            Return e.Customer
        End Function

        Private Shared Function ToItem(r As CreateOrderItemRequest) As GetOrderItemResponse
            If r Is Nothing OrElse r.Amount <= 0 OrElse r.Quantity <= 0 Then Throw New ArgumentException("422 Unprocessable Entity: item amount and quantity must be positive")
            Return New GetOrderItemResponse With {.Id = NewId("oi_"), .Amount = r.Amount, .Description = r.Description, .Quantity = r.Quantity,
                .Category = r.Category, .Code = r.Code, .Status = "active"}
        End Function

        Private Function OpenOrder(id As String) As GetOrderResponse
            Dim o = Find(orders, id, "order")
            If o.Closed Then Throw New InvalidOperationException("412 Precondition Failed: order '" & id & "' is closed")
            Return o
        End Function

        Private Shared Sub Recount(o As GetOrderResponse)
            o.Amount = o.Items.Sum(Function(i) i.Amount * i.Quantity)
        End Sub

        ' An order is paid only when every charge is paid; one failed charge fails it.
        Private Sub UpdateOrderStatus(orderId As String)
            Dim o As GetOrderResponse = Nothing
            If orderId Is Nothing OrElse Not orders.TryGetValue(orderId, o) OrElse o.Charges.Count = 0 Then Return
            If o.Charges.All(Function(c) c.Status = "paid") Then
                o.Status = "paid"
            ElseIf o.Charges.Any(Function(c) c.Status = "failed") Then
                o.Status = "failed"
            ElseIf o.Charges.All(Function(c) c.Status = "canceled") Then
                o.Status = "canceled"
            Else
                o.Status = "pending"
            End If
        End Sub

        Private Sub AddTransaction(ch As GetChargeResponse, type As String, status As String, success As Boolean)
            Dim tr As New GetTransactionResponse With {.Id = NewId("tran_"), .TransactionType = type, .Amount = ch.Amount, .Status = status,
                .Success = success, .CreatedAt = DateTime.UtcNow}
            ch.LastTransaction = tr
            ch.Transactions.Add(tr)
            transactions(tr.Id) = tr
        End Sub

        Private Shared Function Expired(c As GetCardTokenResponse) As Boolean
            Dim y As Integer = If(c.ExpYear < 100, 2000 + c.ExpYear, c.ExpYear)
            If c.ExpMonth < 1 OrElse c.ExpMonth > 12 OrElse y < 2000 OrElse y > 9000 Then Return True
            Return New DateTime(y, c.ExpMonth, 1).AddMonths(1) <= DateTime.UtcNow
        End Function

        ' Card authorization: declined unless a test switched ApproveCharges on (and the card is present and valid).
        Private Sub Authorize(ch As GetChargeResponse, capture As Boolean)
            Dim ok As Boolean = PagarmeApiSDKClient.ApproveCharges AndAlso ch.Card IsNot Nothing AndAlso Not Expired(ch.Card)
            If Not ok Then
                ch.Status = "failed"
                AddTransaction(ch, "credit_card", "not_authorized", False)
            ElseIf capture Then
                ch.Status = "paid"
                AddTransaction(ch, "credit_card", "captured", True)
            Else
                ch.Status = "pending"
                AddTransaction(ch, "credit_card", "authorized_pending_capture", True)
            End If
        End Sub

        ' Card tokens are single use.
        Private Shared Function TakeToken(id As String) As GetCardTokenResponse
            SyncLock tokens
                Dim t As TokenEntry = Nothing
                If id Is Nothing OrElse Not tokens.TryGetValue(id, t) Then Return Nothing
                tokens.Remove(id)
                Return t.Token.Card
            End SyncLock
        End Function

#End Region

#Region " Orders "

        ''' <summary>
        ''' idempotencyKey is ignored here and in every other call that takes one. Sending the same
        ''' create twice with one key makes two orders and two sets of charges. The gateway instead
        ''' answers a repeated key with the result of the first request.
        ''' </summary>
        Public Function CreateOrderAsync(body As CreateOrderRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse) Implements IOrdersController.CreateOrderAsync
            Return Run(cancellationToken, Function()
                If body Is Nothing OrElse body.Items Is Nothing OrElse body.Items.Count = 0 Then Throw New ArgumentException("422 Unprocessable Entity: order items are required")
                ' AddCustomer throws 422 when body.Customer is Nothing, so an order here must
                ' carry a full customer object. The gateway also accepts the id of an existing
                ' customer in its place, which this stub rejects.
                Dim o As New GetOrderResponse With {.Id = NewId("or_"), .Code = body.Code, .Closed = body.Closed, .Status = "pending",
                    .Customer = AddCustomer(body.Customer), .CreatedAt = DateTime.UtcNow}
                For Each i In body.Items
                    o.Items.Add(ToItem(i))
                Next
                Recount(o)
                orders(o.Id) = o
                If body.Payments IsNot Nothing Then
                    For Each p In body.Payments
                        ' Each charge gets an equal integer share of the order total, whatever
                        ' amount the payment itself names, and the remainder is dropped. For
                        ' example, items worth 1001 paid with two payments give two charges of
                        ' 500, so the charges add up to 1000 while the order stays at 1001. The
                        ' gateway charges the amount given in each payment.
                        Dim ch As New GetChargeResponse With {.Id = NewId("ch_"), .Code = o.Code, .Amount = o.Amount \ body.Payments.Count,
                            .PaymentMethod = p.PaymentMethod, .OrderId = o.Id, .CustomerId = o.Customer.Id, .CreatedAt = DateTime.UtcNow}
                        If p.PaymentMethod = "credit_card" Then
                            If p.CreditCard IsNot Nothing Then ch.Card = TakeToken(p.CreditCard.CardToken)
                            Authorize(ch, p.CreditCard Is Nothing OrElse p.CreditCard.Capture.GetValueOrDefault(True))
                        Else
                            ' Boleto, pix and the like wait for a payment that never comes here.
                            ch.Status = "pending"
                        End If
                        charges(ch.Id) = ch
                        o.Charges.Add(ch)
                    Next
                End If
                UpdateOrderStatus(o.Id)
                Return o
            End Function)
        End Function

        Public Function GetOrderAsync(orderId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse) Implements IOrdersController.GetOrderAsync
            Return Run(cancellationToken, Function() Find(orders, orderId, "order"))
        End Function

        Public Function GetOrdersAsync(page As Integer?, size As Integer?, code As String, status As String, createdSince As DateTime?, createdUntil As DateTime?, customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListOrderResponse) Implements IOrdersController.GetOrdersAsync
            Return Run(cancellationToken, Function() New ListOrderResponse With {.Data = PageOf(orders.Values.Where(Function(o) Same(code, o.Code) AndAlso Same(status, o.Status) AndAlso
                Same(customerId, o.Customer.Id) AndAlso InRange(o.CreatedAt, createdSince, createdUntil)), page, size)})
        End Function

        Public Function UpdateOrderMetadataAsync(orderId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse) Implements IOrdersController.UpdateOrderMetadataAsync
            Return Run(cancellationToken, Function()
                Dim o = Find(orders, orderId, "order")
                o.Metadata = request.Metadata
                Return o
            End Function)
        End Function

        Public Function CloseOrderAsync(id As String, request As UpdateOrderStatusRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse) Implements IOrdersController.CloseOrderAsync
            Return Run(cancellationToken, Function()
                Dim o = OpenOrder(id)
                Dim status As String = If(request Is Nothing, Nothing, request.Status)
                If status <> "paid" AndAlso status <> "canceled" AndAlso status <> "failed" Then Throw New ArgumentException("422 Unprocessable Entity: status must be paid, canceled or failed")
                ' Closing cannot turn an unpaid order into a paid one.
                If status = "paid" AndAlso o.Status <> "paid" Then Throw New InvalidOperationException("412 Precondition Failed: order '" & id & "' has unpaid charges")
                o.Status = status
                o.Closed = True
                Return o
            End Function)
        End Function

        Public Function CreateOrderItemAsync(orderId As String, request As CreateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse) Implements IOrdersController.CreateOrderItemAsync
            Return Run(cancellationToken, Function()
                Dim o = OpenOrder(orderId)
                Dim item = ToItem(request)
                o.Items.Add(item)
                Recount(o)
                Return item
            End Function)
        End Function

        Public Function GetOrderItemAsync(orderId As String, itemId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse) Implements IOrdersController.GetOrderItemAsync
            Return Run(cancellationToken, Function()
                Dim item = Find(orders, orderId, "order").Items.FirstOrDefault(Function(i) i.Id = itemId)
                If item Is Nothing Then Throw New KeyNotFoundException("404 Not Found: item '" & itemId & "'")
                Return item
            End Function)
        End Function

        Public Function UpdateOrderItemAsync(orderId As String, itemId As String, request As UpdateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse) Implements IOrdersController.UpdateOrderItemAsync
            Return Run(cancellationToken, Function()
                Dim o = OpenOrder(orderId)
                Dim item = o.Items.FirstOrDefault(Function(i) i.Id = itemId)
                If item Is Nothing Then Throw New KeyNotFoundException("404 Not Found: item '" & itemId & "'")
                Dim changed = ToItem(New CreateOrderItemRequest With {.Amount = request.Amount, .Description = request.Description,
                    .Quantity = request.Quantity, .Category = request.Category})
                item.Amount = changed.Amount
                item.Description = changed.Description
                item.Quantity = changed.Quantity
                item.Category = changed.Category
                Recount(o)
                Return item
            End Function)
        End Function

        Public Function DeleteOrderItemAsync(orderId As String, itemId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse) Implements IOrdersController.DeleteOrderItemAsync
            Return Run(cancellationToken, Function()
                Dim o = OpenOrder(orderId)
                Dim item = o.Items.FirstOrDefault(Function(i) i.Id = itemId)
                If item Is Nothing Then Throw New KeyNotFoundException("404 Not Found: item '" & itemId & "'")
                o.Items.Remove(item)
                item.Status = "deleted"
                Recount(o)
                Return item
            End Function)
        End Function

        Public Function DeleteAllOrderItemsAsync(orderId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse) Implements IOrdersController.DeleteAllOrderItemsAsync
            Return Run(cancellationToken, Function()
                Dim o = OpenOrder(orderId)
                o.Items.Clear()
                Recount(o)
                Return o
            End Function)
        End Function

#End Region

#Region " Charges and transactions "

        Private Function FindCharge(id As String) As GetChargeResponse
            Return Find(charges, id, "charge")
        End Function

        Public Function GetChargeAsync(chargeId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.GetChargeAsync
            Return Run(cancellationToken, Function() FindCharge(chargeId))
        End Function

        Public Function GetChargesAsync(page As Integer?, size As Integer?, code As String, status As String, paymentMethod As String, customerId As String, orderId As String, createdSince As DateTime?, createdUntil As DateTime?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargesResponse) Implements IChargesController.GetChargesAsync
            Return Run(cancellationToken, Function() New ListChargesResponse With {.Data = PageOf(charges.Values.Where(Function(c) Same(code, c.Code) AndAlso Same(status, c.Status) AndAlso
                Same(paymentMethod, c.PaymentMethod) AndAlso Same(customerId, c.CustomerId) AndAlso Same(orderId, c.OrderId) AndAlso InRange(c.CreatedAt, createdSince, createdUntil)), page, size)})
        End Function

        Public Function GetChargesSummaryAsync(status As String, createdSince As DateTime?, createdUntil As DateTime?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargesSummaryResponse) Implements IChargesController.GetChargesSummaryAsync
            Return Run(cancellationToken, Function() New GetChargesSummaryResponse With {.Total = charges.Values.Where(Function(c) Same(status, c.Status) AndAlso
                InRange(c.CreatedAt, createdSince, createdUntil)).Sum(Function(c) CLng(c.Amount))})
        End Function

        Public Function GetChargeTransactionsAsync(chargeId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargeTransactionsResponse) Implements IChargesController.GetChargeTransactionsAsync
            Return Run(cancellationToken, Function() New ListChargeTransactionsResponse With {.Data = PageOf(FindCharge(chargeId).Transactions, page, size)})
        End Function

        ' A charge made through this call has no order, amount or card (the request carries none), so it waits.
        Public Function CreateChargeAsync(request As CreateChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.CreateChargeAsync
            Return Run(cancellationToken, Function()
                Dim ch As New GetChargeResponse With {.Id = NewId("ch_"), .Status = "pending", .CreatedAt = DateTime.UtcNow}
                charges(ch.Id) = ch
                Return ch
            End Function)
        End Function

        Public Function RetryChargeAsync(chargeId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.RetryChargeAsync
            Return Run(cancellationToken, Function()
                Dim ch = FindCharge(chargeId)
                If ch.Status <> "failed" OrElse ch.PaymentMethod <> "credit_card" Then Throw New InvalidOperationException("412 Precondition Failed: only a failed card charge can be retried")
                Authorize(ch, True)
                UpdateOrderStatus(ch.OrderId)
                Return ch
            End Function)
        End Function

        Public Function CaptureChargeAsync(chargeId As String, request As CreateCaptureChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.CaptureChargeAsync
            Return Run(cancellationToken, Function()
                Dim ch = FindCharge(chargeId)
                If ch.Status <> "pending" OrElse ch.LastTransaction Is Nothing OrElse ch.LastTransaction.Status <> "authorized_pending_capture" Then
                    Throw New InvalidOperationException("412 Precondition Failed: charge '" & chargeId & "' has no authorization to capture")
                End If
                ch.Status = "paid"
                AddTransaction(ch, "credit_card", "captured", True)
                UpdateOrderStatus(ch.OrderId)
                Return ch
            End Function)
        End Function

        Public Function CancelChargeAsync(chargeId As String, request As CreateCancelChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.CancelChargeAsync
            Return Run(cancellationToken, Function()
                Dim ch = FindCharge(chargeId)
                If ch.Status = "canceled" OrElse ch.Status = "failed" Then Throw New InvalidOperationException("412 Precondition Failed: charge '" & chargeId & "' is " & ch.Status)
                ch.Status = "canceled"
                If ch.LastTransaction IsNot Nothing Then AddTransaction(ch, ch.LastTransaction.TransactionType, If(ch.LastTransaction.Status = "captured", "refunded", "voided"), True)
                UpdateOrderStatus(ch.OrderId)
                Return ch
            End Function)
        End Function

        ' Confirming a payment made outside the gateway: refused unless a test switched ApproveCharges on.
        Public Function ConfirmPaymentAsync(chargeId As String, request As CreateConfirmPaymentRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.ConfirmPaymentAsync
            Return Run(cancellationToken, Function()
                Dim ch = FindCharge(chargeId)
                If ch.Status <> "pending" OrElse ch.PaymentMethod = "credit_card" OrElse Not PagarmeApiSDKClient.ApproveCharges Then
                    Throw New InvalidOperationException("412 Precondition Failed: payment of charge '" & chargeId & "' not confirmed")
                End If
                ch.Status = "paid"
                AddTransaction(ch, If(ch.PaymentMethod, "cash"), "paid", True)
                UpdateOrderStatus(ch.OrderId)
                Return ch
            End Function)
        End Function

        Public Function UpdateChargeMetadataAsync(chargeId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.UpdateChargeMetadataAsync
            Return Run(cancellationToken, Function()
                Dim ch = FindCharge(chargeId)
                ch.Metadata = request.Metadata
                Return ch
            End Function)
        End Function

        ' The three update requests below carry no members, so the charge is returned as it is.
        Public Function UpdateChargePaymentMethodAsync(chargeId As String, request As UpdateChargePaymentMethodRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.UpdateChargePaymentMethodAsync
            Return Run(cancellationToken, Function() FindCharge(chargeId))
        End Function

        Public Function UpdateChargeDueDateAsync(chargeId As String, request As UpdateChargeDueDateRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.UpdateChargeDueDateAsync
            Return Run(cancellationToken, Function() FindCharge(chargeId))
        End Function

        Public Function UpdateChargeCardAsync(chargeId As String, request As UpdateChargeCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse) Implements IChargesController.UpdateChargeCardAsync
            Return Run(cancellationToken, Function() FindCharge(chargeId))
        End Function

        Public Function GetTransactionAsync(transactionId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTransactionResponse) Implements ITransactionsController.GetTransactionAsync
            Return Run(cancellationToken, Function() Find(transactions, transactionId, "transaction"))
        End Function

#End Region

#Region " Tokens "

        Public Function CreateTokenAsync(publicKey As String, request As CreateTokenRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTokenResponse) Implements ITokensController.CreateTokenAsync
            Return Run(cancellationToken, Function()
                If String.IsNullOrEmpty(publicKey) Then Throw New UnauthorizedAccessException("401 Unauthorized: public key is required")
                If request Is Nothing OrElse request.Card Is Nothing Then Throw New ArgumentException("422 Unprocessable Entity: card is required")
                Dim c = request.Card
                Dim digits As New String(If(c.Number, "").Where(Function(ch) Char.IsDigit(ch)).ToArray())
                If digits.Length < 12 OrElse digits.Length > 19 Then Throw New ArgumentException("422 Unprocessable Entity: card number is invalid")
                Dim t As New GetTokenResponse With {.Id = NewId("token_"), .Type = If(request.Type, "card"), .CreatedAt = DateTime.UtcNow,
                    .Card = New GetCardTokenResponse With {.LastFourDigits = digits.Substring(digits.Length - 4), .HolderName = c.HolderName,
                        .ExpMonth = c.ExpMonth, .ExpYear = c.ExpYear, .Brand = c.Brand, .Label = c.Label}}
                SyncLock tokens
                    tokens(t.Id) = New TokenEntry With {.PublicKey = publicKey, .Token = t}
                End SyncLock
                Return t
            End Function)
        End Function

        Public Function GetTokenAsync(id As String, publicKey As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTokenResponse) Implements ITokensController.GetTokenAsync
            Return Run(cancellationToken, Function()
                SyncLock tokens
                    Dim t = Find(tokens, id, "token")
                    If t.PublicKey <> publicKey Then Throw New KeyNotFoundException("404 Not Found: token '" & id & "'")
                    Return t.Token
                End SyncLock
            End Function)
        End Function

#End Region

#Region " Customers, cards, addresses, access tokens "

        Public Function CreateCustomerAsync(request As CreateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse) Implements ICustomersController.CreateCustomerAsync
            Return Run(cancellationToken, Function() AddCustomer(request))
        End Function

        Public Function GetCustomerAsync(customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse) Implements ICustomersController.GetCustomerAsync
            Return Run(cancellationToken, Function() FindCustomer(customerId).Customer)
        End Function

        Public Function GetCustomersAsync(name As String, document As String, page As Integer?, size As Integer?, email As String, code As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCustomersResponse) Implements ICustomersController.GetCustomersAsync
            Return Run(cancellationToken, Function() New ListCustomersResponse With {.Data = PageOf(customers.Values.Select(Function(e) e.Customer).Where(Function(c) _
                    (String.IsNullOrEmpty(name) OrElse If(c.Name, "").IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0) AndAlso
                    Same(document, c.Document) AndAlso Same(email, c.Email) AndAlso Same(code, c.Code)), page, size)})
        End Function

        ' The update request carries no members, so the customer is returned as it is.
        Public Function UpdateCustomerAsync(customerId As String, request As UpdateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse) Implements ICustomersController.UpdateCustomerAsync
            Return Run(cancellationToken, Function() FindCustomer(customerId).Customer)
        End Function

        Public Function UpdateCustomerMetadataAsync(customerId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse) Implements ICustomersController.UpdateCustomerMetadataAsync
            Return Run(cancellationToken, Function()
                Dim c = FindCustomer(customerId).Customer
                c.Metadata = request.Metadata
                Return c
            End Function)
        End Function

        Public Function CreateCardAsync(customerId As String, request As CreateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse) Implements ICustomersController.CreateCardAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                ' Only the request's Type is kept, and every other field of the card request is
                ' ignored. A card made here has no last four digits, brand, holder name or expiry
                ' until UpdateCardAsync sets some of them. The gateway stores the card data sent
                ' in the request.
                Dim card As New GetCardResponse With {.Id = NewId("card_"), .Type = If(request Is Nothing OrElse request.Type Is Nothing, "credit", request.Type), .Status = "active"}
                e.Cards(card.Id) = card
                Return card
            End Function)
        End Function

        Public Function GetCardAsync(customerId As String, cardId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse) Implements ICustomersController.GetCardAsync
            Return Run(cancellationToken, Function() Find(FindCustomer(customerId).Cards, cardId, "card"))
        End Function

        Public Function GetCardsAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCardsResponse) Implements ICustomersController.GetCardsAsync
            Return Run(cancellationToken, Function() New ListCardsResponse With {.Data = PageOf(FindCustomer(customerId).Cards.Values, page, size)})
        End Function

        ' Renewal asks the card network for new card data; none is known here, so the card is returned as it is.
        Public Function RenewCardAsync(customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse) Implements ICustomersController.RenewCardAsync
            Return Run(cancellationToken, Function() Find(FindCustomer(customerId).Cards, cardId, "card"))
        End Function

        Public Function UpdateCardAsync(customerId As String, cardId As String, request As UpdateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse) Implements ICustomersController.UpdateCardAsync
            Return Run(cancellationToken, Function()
                Dim card = Find(FindCustomer(customerId).Cards, cardId, "card")
                card.HolderName = request.HolderName
                card.ExpMonth = request.ExpMonth
                card.ExpYear = request.ExpYear
                card.Label = request.Label
                card.Metadata = request.Metadata
                Return card
            End Function)
        End Function

        Public Function DeleteCardAsync(customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse) Implements ICustomersController.DeleteCardAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim card = Find(e.Cards, cardId, "card")
                e.Cards.Remove(cardId)
                card.Status = "deleted"
                Return card
            End Function)
        End Function

        Public Function CreateAddressAsync(customerId As String, request As CreateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse) Implements ICustomersController.CreateAddressAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim a = ToAddress(request)
                e.Addresses(a.Id) = a
                Return a
            End Function)
        End Function

        Public Function GetAddressAsync(customerId As String, addressId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse) Implements ICustomersController.GetAddressAsync
            Return Run(cancellationToken, Function() Find(FindCustomer(customerId).Addresses, addressId, "address"))
        End Function

        Public Function GetAddressesAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAddressesResponse) Implements ICustomersController.GetAddressesAsync
            Return Run(cancellationToken, Function() New ListAddressesResponse With {.Data = PageOf(FindCustomer(customerId).Addresses.Values, page, size)})
        End Function

        Public Function UpdateAddressAsync(customerId As String, addressId As String, request As UpdateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse) Implements ICustomersController.UpdateAddressAsync
            Return Run(cancellationToken, Function()
                Dim a = Find(FindCustomer(customerId).Addresses, addressId, "address")
                a.Number = request.Number
                a.Complement = request.Complement
                a.Line2 = request.Line2
                a.Metadata = request.Metadata
                Return a
            End Function)
        End Function

        Public Function DeleteAddressAsync(customerId As String, addressId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse) Implements ICustomersController.DeleteAddressAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim a = Find(e.Addresses, addressId, "address")
                e.Addresses.Remove(addressId)
                a.Status = "deleted"
                Return a
            End Function)
        End Function

        Public Function CreateAccessTokenAsync(customerId As String, request As CreateAccessTokenRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse) Implements ICustomersController.CreateAccessTokenAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim t As New GetAccessTokenResponse With {.Id = NewId("token_"), .Code = Guid.NewGuid().ToString("N"), .Status = "active", .CreatedAt = DateTime.UtcNow}
                e.AccessTokens(t.Id) = t
                Return t
            End Function)
        End Function

        Public Function GetAccessTokenAsync(customerId As String, tokenId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse) Implements ICustomersController.GetAccessTokenAsync
            Return Run(cancellationToken, Function() Find(FindCustomer(customerId).AccessTokens, tokenId, "access token"))
        End Function

        Public Function GetAccessTokensAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse) Implements ICustomersController.GetAccessTokensAsync
            Return Run(cancellationToken, Function() New ListAccessTokensResponse With {.Data = PageOf(FindCustomer(customerId).AccessTokens.Values, page, size)})
        End Function

        Public Function DeleteAccessTokenAsync(customerId As String, tokenId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse) Implements ICustomersController.DeleteAccessTokenAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim t = Find(e.AccessTokens, tokenId, "access token")
                e.AccessTokens.Remove(tokenId)
                t.Status = "deleted"
                Return t
            End Function)
        End Function

        Public Function DeleteAccessTokensAsync(customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse) Implements ICustomersController.DeleteAccessTokensAsync
            Return Run(cancellationToken, Function()
                Dim e = FindCustomer(customerId)
                Dim removed = e.AccessTokens.Values.ToList()
                removed.ForEach(Sub(t) t.Status = "deleted")
                e.AccessTokens.Clear()
                Return New ListAccessTokensResponse With {.Data = removed}
            End Function)
        End Function

#End Region

    End Class

End Namespace
