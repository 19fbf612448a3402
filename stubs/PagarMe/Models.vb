' Stand-in for the model types of the Pagar.me v5 SDK (PagarmeApiSDK.Standard.Models), which NuGet does not
' serve. Requests carry only the members the code writes; responses carry what the in-memory gateway
' (MemoryGateway.vb) answers with.

Namespace PagarmeApiSDK.Standard.Models

#Region " Requests "

    Public Class CreateOrderRequest
        Public Property Items As List(Of CreateOrderItemRequest)
        Public Property Customer As CreateCustomerRequest
        Public Property Payments As List(Of CreatePaymentRequest)
        Public Property Code As String
        Public Property Closed As Boolean
    End Class

    Public Class CreateOrderItemRequest
        Public Property Amount As Integer
        Public Property Description As String
        Public Property Quantity As Integer
        Public Property Category As String
        Public Property Code As String
    End Class

    Public Class UpdateOrderItemRequest
        Public Property Amount As Integer
        Public Property Description As String
        Public Property Quantity As Integer
        Public Property Category As String
    End Class

    Public Class UpdateOrderStatusRequest
        Public Property Status As String
    End Class

    Public Class CreateCustomerRequest
        Public Property Name As String
        Public Property Email As String
        Public Property Document As String
        Public Property Type As String
        Public Property Address As CreateAddressRequest
        Public Property Metadata As Dictionary(Of String, String)
        Public Property Phones As CreatePhonesRequest
        Public Property Code As String
    End Class

    Public Class CreateAddressRequest
        Public Property Street As String
        Public Property Number As String
        Public Property ZipCode As String
        Public Property Neighborhood As String
        Public Property City As String
        Public Property State As String
        Public Property Country As String
        Public Property Complement As String
        Public Property Line1 As String
        Public Property Line2 As String
    End Class

    Public Class CreatePhonesRequest
        Public Property MobilePhone As CreatePhoneRequest
    End Class

    Public Class CreatePhoneRequest
        Public Property CountryCode As String
        Public Property AreaCode As String
        Public Property Number As String
    End Class

    Public Class CreatePaymentRequest
        Public Property PaymentMethod As String
        Public Property CreditCard As CreateCreditCardPaymentRequest
    End Class

    Public Class CreateCreditCardPaymentRequest
        Public Property CardToken As String
        ''' <summary>False asks for an authorization only (captured later by CaptureChargeAsync).</summary>
        Public Property Capture As Boolean? = True
    End Class

    Public Class CreateTokenRequest
        Public Property Type As String
        Public Property Card As CreateCardTokenRequest
    End Class

    Public Class CreateCardTokenRequest
        Public Property Number As String
        Public Property HolderName As String
        Public Property ExpMonth As Integer
        Public Property ExpYear As Integer
        Public Property Cvv As String
        Public Property Brand As String
        Public Property Label As String
    End Class

    Public Class CreateCardRequest
        Public Property Type As String
    End Class

    Public Class UpdateCardRequest
        Public Property HolderName As String
        Public Property ExpMonth As Integer
        Public Property ExpYear As Integer
        Public Property BillingAddress As CreateAddressRequest
        Public Property Metadata As Dictionary(Of String, String)
        Public Property Label As String
    End Class

    Public Class UpdateAddressRequest
        Public Property Number As String
        Public Property Complement As String
        Public Property Metadata As Dictionary(Of String, String)
        Public Property Line2 As String
    End Class

    Public Class UpdateMetadataRequest
        Public Property Metadata As Dictionary(Of String, String)
        Public Sub New()
        End Sub
        Public Sub New(metadata As Dictionary(Of String, String))
            Me.Metadata = metadata
        End Sub
    End Class

    ''' <summary>
    ''' This request type and every one after it down to UpdateChargePaymentMethodRequest has an
    ''' empty body in this stub, so none of them carries any field. The SDK classes of the same
    ''' names carry the request fields that the API expects.
    ''' </summary>
    Public Class UpdateCustomerRequest
    End Class

    Public Class CreateAccessTokenRequest
    End Class

    Public Class CreateCancelChargeRequest
    End Class

    Public Class CreateCaptureChargeRequest
    End Class

    Public Class CreateChargeRequest
    End Class

    Public Class CreateConfirmPaymentRequest
    End Class

    Public Class UpdateChargeCardRequest
    End Class

    Public Class UpdateChargeDueDateRequest
    End Class

    Public Class UpdateChargePaymentMethodRequest
    End Class

#End Region

#Region " Responses "

    Public Class GetCustomerResponse
        Public Property Id As String
        Public Property Name As String
        Public Property Email As String
        Public Property Document As String
        Public Property Type As String
        Public Property Code As String
        Public Property Metadata As Dictionary(Of String, String)
        Public Property CreatedAt As DateTime
    End Class

    Public Class GetAddressResponse
        Public Property Id As String
        Public Property Street As String
        Public Property Number As String
        Public Property ZipCode As String
        Public Property Neighborhood As String
        Public Property City As String
        Public Property State As String
        Public Property Country As String
        Public Property Complement As String
        Public Property Line1 As String
        Public Property Line2 As String
        Public Property Status As String
        Public Property Metadata As Dictionary(Of String, String)
    End Class

    Public Class GetCardResponse
        Public Property Id As String
        Public Property Type As String
        Public Property LastFourDigits As String
        Public Property Brand As String
        Public Property HolderName As String
        Public Property ExpMonth As Integer
        Public Property ExpYear As Integer
        Public Property Label As String
        Public Property Status As String
        Public Property Metadata As Dictionary(Of String, String)
    End Class

    Public Class GetAccessTokenResponse
        Public Property Id As String
        Public Property Code As String
        Public Property Status As String
        Public Property CreatedAt As DateTime
    End Class

    Public Class GetTokenResponse
        Public Property Id As String
        Public Property Type As String
        Public Property Card As GetCardTokenResponse
        Public Property CreatedAt As DateTime
    End Class

    Public Class GetCardTokenResponse
        Public Property LastFourDigits As String
        Public Property HolderName As String
        Public Property ExpMonth As Integer
        Public Property ExpYear As Integer
        Public Property Brand As String
        Public Property Label As String
    End Class

    Public Class GetOrderItemResponse
        Public Property Id As String
        Public Property Amount As Integer
        Public Property Description As String
        Public Property Quantity As Integer
        Public Property Category As String
        Public Property Code As String
        Public Property Status As String
    End Class

    Public Class GetOrderResponse
        Public Property Id As String
        Public Property Code As String
        Public Property Amount As Integer
        Public Property Status As String
        Public Property Closed As Boolean
        Public Property Items As New List(Of GetOrderItemResponse)
        Public Property Customer As GetCustomerResponse
        Public Property Charges As New List(Of GetChargeResponse)
        Public Property Metadata As Dictionary(Of String, String)
        Public Property CreatedAt As DateTime
    End Class

    Public Class GetChargeResponse
        Public Property Id As String
        Public Property Code As String
        Public Property Amount As Integer
        Public Property Status As String
        Public Property PaymentMethod As String
        Public Property LastTransaction As GetTransactionResponse
        Public Property Metadata As Dictionary(Of String, String)
        Public Property CreatedAt As DateTime
        ''' <summary>
        ''' These four Friend members are extra fields that exist only in this stub and are visible
        ''' only inside its own assembly. They hold the charge's order, customer, card and
        ''' transaction history on the charge object itself, which the SDK's public
        ''' GetChargeResponse does not declare.
        ''' </summary>
        Friend OrderId As String
        Friend CustomerId As String
        Friend Card As GetCardTokenResponse
        Friend Transactions As New List(Of GetTransactionResponse)
    End Class

    Public Class GetTransactionResponse
        Public Property Id As String
        Public Property TransactionType As String
        Public Property Amount As Integer
        Public Property Status As String
        Public Property Success As Boolean
        Public Property CreatedAt As DateTime
    End Class

    Public Class GetChargesSummaryResponse
        Public Property Total As Long
    End Class

    Public Class ListOrderResponse
        Public Property Data As List(Of GetOrderResponse)
    End Class

    Public Class ListChargesResponse
        Public Property Data As List(Of GetChargeResponse)
    End Class

    Public Class ListChargeTransactionsResponse
        Public Property Data As List(Of GetTransactionResponse)
    End Class

    Public Class ListCustomersResponse
        Public Property Data As List(Of GetCustomerResponse)
    End Class

    Public Class ListCardsResponse
        Public Property Data As List(Of GetCardResponse)
    End Class

    Public Class ListAddressesResponse
        Public Property Data As List(Of GetAddressResponse)
    End Class

    Public Class ListAccessTokensResponse
        Public Property Data As List(Of GetAccessTokenResponse)
    End Class

#End Region

End Namespace
