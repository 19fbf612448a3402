' Stand-in for the Pagar.me v5 SDK (PagarmeApiSDK.Standard: client, builder, basic-auth model and the five
' controller interfaces the code calls), which NuGet does not serve. The controllers are answered by the
' in-memory gateway in MemoryGateway.vb; nothing goes over the network.

Imports PagarmeApiSDK.Standard.Models

Namespace PagarmeApiSDK.Standard.Authentication

    Public Class BasicAuthModel
        Public ReadOnly Property Username As String
        Public ReadOnly Property Password As String

        Private Sub New(username As String, password As String)
            Me.Username = username
            Me.Password = password
        End Sub

        Public Class Builder
            Private ReadOnly user As String
            Private ReadOnly pass As String

            Public Sub New(username As String, password As String)
                user = username
                pass = password
            End Sub

            Public Function Build() As BasicAuthModel
                Return New BasicAuthModel(user, pass)
            End Function
        End Class
    End Class

End Namespace

Namespace PagarmeApiSDK.Standard

    Public Class PagarmeApiSDKClient

        ''' <summary>
        ''' Test-only switch. While False (the default) the gateway declines every card authorization, so no
        ''' charge or order is ever paid by the stand-in itself. Only a test sets it to True.
        ''' </summary>
        Public Shared Property ApproveCharges As Boolean

        Public ReadOnly Property ServiceRefererName As String
        Private ReadOnly gateway As Controllers.MemoryGateway

        ''' <summary>
        ''' Only the user name is kept here, to pick the in-memory gateway. The password is dropped,
        ''' so any password is accepted. The real client sends both user name and password in an
        ''' HTTP basic-auth header with every request.
        ''' </summary>
        Private Sub New(auth As Authentication.BasicAuthModel, refererName As String)
            ServiceRefererName = refererName
            gateway = Controllers.MemoryGateway.ForAccount(auth.Username)
        End Sub

        ''' <summary>
        ''' All five controller properties return one and the same gateway object, so they share its
        ''' state. In the real SDK each controller is a separate class that calls the web API.
        ''' </summary>
        Public ReadOnly Property OrdersController As Controllers.IOrdersController
            Get
                Return gateway
            End Get
        End Property

        Public ReadOnly Property TokensController As Controllers.ITokensController
            Get
                Return gateway
            End Get
        End Property

        Public ReadOnly Property CustomersController As Controllers.ICustomersController
            Get
                Return gateway
            End Get
        End Property

        Public ReadOnly Property TransactionsController As Controllers.ITransactionsController
            Get
                Return gateway
            End Get
        End Property

        Public ReadOnly Property ChargesController As Controllers.IChargesController
            Get
                Return gateway
            End Get
        End Property

        Public Class Builder
            Private auth As Authentication.BasicAuthModel
            Private referer As String

            Public Function BasicAuthCredentials(model As Authentication.BasicAuthModel) As Builder
                auth = model
                Return Me
            End Function

            Public Function ServiceRefererName(name As String) As Builder
                referer = name
                Return Me
            End Function

            Public Function Build() As PagarmeApiSDKClient
                ' The account is the secret key (basic-auth user name); without one every call would be a 401.
                If auth Is Nothing OrElse String.IsNullOrEmpty(auth.Username) Then Throw New InvalidOperationException("401 Unauthorized: no basic-auth user name (secret key).")
                Return New PagarmeApiSDKClient(auth, referer)
            End Function
        End Class

    End Class

End Namespace

Namespace PagarmeApiSDK.Standard.Controllers

    Public Interface IChargesController
        Function GetChargesSummaryAsync(status As String, createdSince As DateTime?, createdUntil As DateTime?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargesSummaryResponse)
        Function RetryChargeAsync(chargeId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function CancelChargeAsync(chargeId As String, request As CreateCancelChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function CreateChargeAsync(request As CreateChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function ConfirmPaymentAsync(chargeId As String, request As CreateConfirmPaymentRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function UpdateChargeMetadataAsync(chargeId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function UpdateChargePaymentMethodAsync(chargeId As String, request As UpdateChargePaymentMethodRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function GetChargeTransactionsAsync(chargeId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargeTransactionsResponse)
        Function UpdateChargeDueDateAsync(chargeId As String, request As UpdateChargeDueDateRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function GetChargesAsync(page As Integer?, size As Integer?, code As String, status As String, paymentMethod As String, customerId As String, orderId As String, createdSince As DateTime?, createdUntil As DateTime?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargesResponse)
        Function CaptureChargeAsync(chargeId As String, request As CreateCaptureChargeRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function UpdateChargeCardAsync(chargeId As String, request As UpdateChargeCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Function GetChargeAsync(chargeId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
    End Interface

    Public Interface ICustomersController
        Function CreateCardAsync(customerId As String, request As CreateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
        Function GetCustomersAsync(name As String, document As String, page As Integer?, size As Integer?, email As String, code As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCustomersResponse)
        Function UpdateCustomerAsync(customerId As String, request As UpdateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
        Function CreateAccessTokenAsync(customerId As String, request As CreateAccessTokenRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
        Function GetAccessTokensAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse)
        Function GetCardsAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCardsResponse)
        Function RenewCardAsync(customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
        Function GetAccessTokenAsync(customerId As String, tokenId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
        Function UpdateCustomerMetadataAsync(customerId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
        Function DeleteCardAsync(customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
        Function GetAddressesAsync(customerId As String, page As Integer?, size As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAddressesResponse)
        Function GetCustomerAsync(customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
        Function GetCardAsync(customerId As String, cardId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
        Function UpdateCardAsync(customerId As String, cardId As String, request As UpdateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
        Function UpdateAddressAsync(customerId As String, addressId As String, request As UpdateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
        Function DeleteAccessTokenAsync(customerId As String, tokenId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
        Function CreateCustomerAsync(request As CreateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
        Function CreateAddressAsync(customerId As String, request As CreateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
        Function DeleteAccessTokensAsync(customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse)
        Function GetAddressAsync(customerId As String, addressId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
        Function DeleteAddressAsync(customerId As String, addressId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
    End Interface

    Public Interface IOrdersController
        Function UpdateOrderMetadataAsync(orderId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Function GetOrdersAsync(page As Integer?, size As Integer?, code As String, status As String, createdSince As DateTime?, createdUntil As DateTime?, customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListOrderResponse)
        Function UpdateOrderItemAsync(orderId As String, itemId As String, request As UpdateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Function DeleteAllOrderItemsAsync(orderId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Function DeleteOrderItemAsync(orderId As String, itemId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Function CloseOrderAsync(id As String, request As UpdateOrderStatusRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Function CreateOrderAsync(body As CreateOrderRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Function CreateOrderItemAsync(orderId As String, request As CreateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Function GetOrderItemAsync(orderId As String, itemId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Function GetOrderAsync(orderId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetOrderResponse)
    End Interface

    Public Interface ITokensController
        Function CreateTokenAsync(publicKey As String, request As CreateTokenRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTokenResponse)
        Function GetTokenAsync(id As String, publicKey As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTokenResponse)
    End Interface

    Public Interface ITransactionsController
        Function GetTransactionAsync(transactionId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetTransactionResponse)
    End Interface

End Namespace
