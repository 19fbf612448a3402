' Drives the PagarMeOrders, PagarMeTokens and PagarMeCustomers wrappers one call at a time, mostly
' with fixed sample ids and request bodies, and returns each raw SDK response to the caller. Every
' call gets its controller from one of the three helper functions below, which build it from the
' instance's PrivateApiKey, the password field and ServiceRefererName, so those properties must
' hold the intended values before a test runs. The token tests also pass PublicApiKey alongside
' that controller. Each wrapper task is awaited synchronously through .Result. Only the two
' CreateOrderAsync_Test overloads catch exceptions; every other method lets a failed call raise
' from .Result. A token made by CreateTokenAsync_Test can feed GetTokenAsync_Test and the second
' CreateOrderAsync_Test overload.
Imports System.Net.Http
Imports System.Threading
Imports Newtonsoft.Json
Imports PagarmeApiSDK.Standard
Imports PagarmeApiSDK.Standard.Models
Imports DVO.Simplificacao.Core.DataAccess

''' <summary>
''' There is no constructor of its own, so a new instance starts with the property initializers
''' below. Because the key properties are writable and read again on each controller request, a
''' caller can change credentials between calls on the same object.
''' </summary>
Public Class CPagarMeTests
    Shared Property Homolog As Boolean
    ''' <summary>
    ''' Passed as the third argument of each GetController call in this class, where CPagarMe's
    ''' calls pass only the private key.
    ''' </summary>
    Property ServiceRefererName As String = "garnevio_test_dc"


    Property AccountID As String = "acc_YOUR_ACCOUNT_ID"
    ''' <summary>
    ''' Read only by the two token tests, which pass it beside a tokens controller built from the
    ''' private key, the same pairing CPagarMe.CreateTokenAsync uses.
    ''' </summary>
    Property PublicApiKey As String = "pk_test_YOUR_PUBLIC_KEY"
    ''' <summary>
    ''' This secret key becomes the basic-auth user name for every controller, with an empty
    ''' password. It is read each time a controller is requested, so it may be set after the
    ''' object is constructed.
    ''' </summary>
    Property PrivateApiKey As String = "sk_test_YOUR_SECRET_KEY"


    ' The base Uri for API calls
    Private ReadOnly endpointAddress As String = "https://api.pagar.me/core/v5"

    ' The password to use with basic authentication
    Private ReadOnly testBasicAuthPassword As String = ""


    ''' <summary>
    ''' A controller is requested on every call, always with the current values of
    ''' PrivateApiKey and ServiceRefererName.
    ''' </summary>
    Function GetOrdersController_Test() As PagarmeApiSDK.Standard.Controllers.IOrdersController
        Return PagarMeOrders.GetController(PrivateApiKey, testBasicAuthPassword, ServiceRefererName)
    End Function

    Function GetTokensController_Test() As PagarmeApiSDK.Standard.Controllers.ITokensController
        ' The tokens controller still authenticates with the private key; the public key travels
        ' separately in each token call.
        Return PagarMeTokens.GetController(PrivateApiKey, testBasicAuthPassword, ServiceRefererName)
    End Function

    Function GetCustomersController_Test() As PagarmeApiSDK.Standard.Controllers.ICustomersController
        Return PagarMeCustomers.GetController(PrivateApiKey, testBasicAuthPassword, ServiceRefererName)
    End Function

#Region "Pedidos"

    ''' <summary>
    ''' Sends Amount 1 and Quantity 1 for fixed order and item ids and returns the gateway's view of
    ''' the updated item. With no Try block, a failed call raises from .Result.
    ''' </summary>
    Function UpdateOrderItemAsync_Test() As GetOrderItemResponse
        Dim orderId As String = "orderId2"
        Dim itemId As String = "itemId8"
        Dim body As New PagarmeApiSDK.Standard.Models.UpdateOrderItemRequest() With {
          .Amount = 1,
          .Description = "description6",
          .Quantity = 1,
          .Category = "category4"
        }
        Dim apiResponse As GetOrderItemResponse = PagarMeOrders.UpdateOrderItemAsync(GetOrdersController_Test(), orderId, itemId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Clears the order's items in one call and returns the whole order, where
    ''' DeleteOrderItemAsync_Test below removes one item and returns only that item.
    ''' </summary>
    Function DeleteAllOrderItemsAsync_Test() As GetOrderResponse
        Dim orderId As String = "orderId2"
        Dim apiResponse As GetOrderResponse = PagarMeOrders.DeleteAllOrderItemsAsync(GetOrdersController_Test(), orderId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function DeleteOrderItemAsync_Test() As GetOrderItemResponse
        Dim orderId As String = "orderId2"
        Dim itemId As String = "itemId8"
        Dim apiResponse As GetOrderItemResponse = PagarMeOrders.DeleteOrderItemAsync(GetOrdersController_Test(), orderId, itemId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' The order id goes as its own argument while the new status travels inside an
    ''' UpdateOrderStatusRequest body.
    ''' </summary>
    Function CloseOrderAsync_Test() As GetOrderResponse
        Dim id As String = "id0"
        Dim body As New PagarmeApiSDK.Standard.Models.UpdateOrderStatusRequest() With {
          .Status = "status8"
        }
        Dim apiResponse As GetOrderResponse = PagarMeOrders.CloseOrderAsync(GetOrdersController_Test(), id, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function UpdateOrderMetadataAsync_Test() As GetOrderResponse
        Dim orderId As String = "order_id6"
        ' Built through the constructor with an empty dictionary, so the request carries no
        ' metadata entries; UpdateCustomerMetadataAsync_Test builds the same empty body with an
        ' object initializer instead.
        Dim body As UpdateMetadataRequest = New UpdateMetadataRequest(New Dictionary(Of String, String)())
        Dim apiResponse As GetOrderResponse = PagarMeOrders.UpdateOrderMetadataAsync(GetOrdersController_Test(), orderId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Sample order with one item, a nested customer and address, and a single payment that names a
    ''' method but carries no card data. Closed True matches what CPagarMe.PayWithCard sends.
    ''' </summary>
    Function CreateOrderAsync_Test() As GetOrderResponse
        Dim result As GetOrderResponse = Nothing
        Try
            Dim body As New CreateOrderRequest() With {
                              .Items = New List(Of CreateOrderItemRequest) From {
                                  New CreateOrderItemRequest() With {
                                    .Amount = 1,
                                    .Description = "description2",
                                    .Quantity = 1,
                                    .Category = "category6"
                                  }
                              },
                                .Customer = New CreateCustomerRequest() With {
                                .Name = "Tony Stark",
                                .Email = "email6",
                                .Document = "document6",
                                .Type = "type0",
                               .Address = New CreateAddressRequest() With {
                                 .Street = "street6",
                                 .Number = "number4",
                                 .ZipCode = "zip_code0",
                                 .Neighborhood = "neighborhood2",
                                 .City = "city6",
                                 .State = "state2",
                                 .Country = "country0",
                                 .Complement = "complement2",
                                 .Line1 = "line_10",
                                 .Line2 = "line_24"
                               },
                               .Metadata = New Dictionary(Of String, String)(),
                               .Phones = New CreatePhonesRequest(),
                               .Code = "code8"
                             },
                            .Payments = New List(Of CreatePaymentRequest) From {
                                 New CreatePaymentRequest() With {
                                   .PaymentMethod = "payment_method8"
                                 }
                             },
                            .Code = "code4",
                            .Closed = True
                             }
            ' Blocking on .Result makes the async wrapper synchronous. Any failure, whether thrown
            ' while building the call or raised by the task, is caught below and printed to the
            ' console, and the method then returns Nothing instead of raising.
            result = PagarMeOrders.CreateOrderAsync(GetOrdersController_Test(), body, Nothing, CancellationToken.None).Result
        Catch ex As Exception

            Console.WriteLine(ex.Message)

        End Try

        Return result
    End Function
    ''' <summary>
    ''' Overload for a real card flow: the caller supplies the customer and a card token id, such as
    ''' the Id returned by CreateTokenAsync_Test. Capture is left unset here, whereas
    ''' CPagarMe.PayWithCard sets it from preAuth. The order code is the same fixed value as in the
    ''' overload above, so repeated runs send one code.
    ''' </summary>
    Function CreateOrderAsync_Test(customerRequest As CreateCustomerRequest, cardToken As String) As GetOrderResponse
        Dim result As GetOrderResponse = Nothing
        Try
            Dim body As New CreateOrderRequest() With {
                              .Items = New List(Of CreateOrderItemRequest) From {
                                  New CreateOrderItemRequest() With {
                                    .Amount = 1,
                                    .Description = "Corrida Landavio",
                                    .Quantity = 1,
                                    .Category = "Teste"
                                  }
                              },
                                .Customer = customerRequest,
                            .Payments = New List(Of CreatePaymentRequest) From {
                                 New CreatePaymentRequest() With {
                                   .PaymentMethod = "credit_card",
                                   .CreditCard = New CreateCreditCardPaymentRequest() With {.CardToken = cardToken}
                                 }
                             },
                            .Code = "code4",
                            .Closed = True
                             }
            ' Same handling as the first overload: failures are printed and Nothing is returned,
            ' so a caller must check for Nothing before reading Charges or LastTransaction.
            result = PagarMeOrders.CreateOrderAsync(GetOrdersController_Test(), body, Nothing, CancellationToken.None).Result
        Catch ex As Exception

            Console.WriteLine(ex.Message)

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Adds one item to an existing order; the response describes only the new item, not the whole
    ''' order.
    ''' </summary>
    Function CreateOrderItemAsync_Test() As GetOrderItemResponse
        Dim orderId As String = "orderId2"
        Dim body As New CreateOrderItemRequest() With {
          .Amount = 1,
          .Description = "description6",
          .Quantity = 1,
          .Category = "category4"
        }
        Dim apiResponse As GetOrderItemResponse = PagarMeOrders.CreateOrderItemAsync(GetOrdersController_Test(), orderId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Reads one item of an order. Unlike the write calls, this wrapper takes no Nothing argument
    ''' before the cancellation token.
    ''' </summary>
    Function GetOrderItemAsync_Test() As GetOrderItemResponse
        Dim orderId As String = "orderId2"
        Dim itemId As String = "itemId8"
        Dim apiResponse As GetOrderItemResponse = PagarMeOrders.GetOrderItemAsync(GetOrdersController_Test(), orderId, itemId, CancellationToken.None).Result

        Return apiResponse
    End Function

#End Region

#Region "Tokens"
    ''' <summary>
    ''' Builds a card token from fixed card data. Expiry month and year are given as plain integers
    ''' here, while CPagarMe takes them from ExpirationDate.Month and ExpirationDate.Year.
    ''' </summary>
    Function CreateTokenAsync_Test() As GetTokenResponse
        Dim body As CreateTokenRequest = New CreateTokenRequest() With {
         .Type = "card",
         .Card = New CreateCardTokenRequest() With {
           .Number = "4000000000000010",
            .HolderName = "Teste Garnevio",
            .ExpMonth = 12,
            .ExpYear = 2025,
            .Cvv = "123",
            .Brand = "",
            .Label = "Teste"
         }
       }

        Dim tok = GetTokensController_Test()
        Dim publicKey As String = PublicApiKey
        ' A response with a non-empty Id is what CPagarMe.RequestCard and PayWithCard treat as an
        ' accepted card; a Nothing result or missing Id counts as refused there.
        Dim apiResponse As GetTokenResponse = PagarMeTokens.CreateTokenAsync(tok, publicKey, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function


    ''' <summary>
    ''' Takes the token id as a parameter, so it can read back the token returned by
    ''' CreateTokenAsync_Test; the lookup again passes the public key with a private-key controller.
    ''' </summary>
    Function GetTokenAsync_Test(id As String) As GetTokenResponse
        Dim publicKey As String = PublicApiKey
        Dim apiResponse As GetTokenResponse = PagarMeTokens.GetTokenAsync(GetTokensController_Test(), id, publicKey, CancellationToken.None).Result

        Return apiResponse
    End Function
#End Region

#Region "Customers"
    ''' <summary>
    ''' Updates a stored customer card. The body carries holder name, expiry, a full billing
    ''' address, an empty metadata map and a label, all sent together in one request.
    ''' </summary>
    Function UpdateCardAsync_Test() As GetCardResponse
        Dim customerId As String = "customer_id8"
        Dim cardId As String = "card_id4"
        Dim body As New UpdateCardRequest With {
          .HolderName = "holder_name2",
          .ExpMonth = 10,
          .ExpYear = 30,
          .BillingAddress = New CreateAddressRequest() With {
            .Street = "street8",
            .Number = "number4",
            .ZipCode = "zip_code2",
            .Neighborhood = "neighborhood4",
            .City = "city2",
            .State = "state6",
            .Country = "country2",
            .Complement = "complement6",
            .Line1 = "line_18",
            .Line2 = "line_26"
          },
          .Metadata = New Dictionary(Of String, String)(),
          .Label = "label6"
        }
        Dim apiResponse As GetCardResponse = PagarMeCustomers.UpdateCardAsync(GetCustomersController_Test(), customerId, cardId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Sends only number, complement, empty metadata and second line for an existing address; other
    ''' address fields are left unset in the body.
    ''' </summary>
    Function UpdateAddressAsync_Test() As GetAddressResponse
        Dim customerId As String = "customer_id8"
        Dim addressId As String = "address_id0"
        Dim body As New UpdateAddressRequest() With {
          .Number = "number4",
          .Complement = "complement2",
          .Metadata = New Dictionary(Of String, String)(),
          .Line2 = "line_24"
        }
        Dim apiResponse As GetAddressResponse = PagarMeCustomers.UpdateAddressAsync(GetCustomersController_Test(), customerId, addressId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Removes a single access token by id, where DeleteAccessTokensAsync_Test below takes only the
    ''' customer id and returns a list response.
    ''' </summary>
    Function DeleteAccessTokenAsync_Test() As GetAccessTokenResponse
        Dim customerId As String = "customer_id8"
        Dim tokenId As String = "token_id6"
        Dim apiResponse As GetAccessTokenResponse = PagarMeCustomers.DeleteAccessTokenAsync(GetCustomersController_Test(), customerId, tokenId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' The body matches the customer nested in the first CreateOrderAsync_Test, address included,
    ''' apart from email, document, type and code.
    ''' </summary>
    Function CreateCustomerAsync_Test() As GetCustomerResponse

        Dim body As New CreateCustomerRequest() With {
          .Name = "Tony Stark",
          .Email = "email0",
          .Document = "document0",
          .Type = "type4",
         .Address = New CreateAddressRequest() With {
            .Street = "street6",
            .Number = "number4",
            .ZipCode = "zip_code0",
            .Neighborhood = "neighborhood2",
            .City = "city6",
            .State = "state2",
            .Country = "country0",
            .Complement = "complement2",
            .Line1 = "line_10",
            .Line2 = "line_24"
          },
          .Metadata = New Dictionary(Of String, String)(),
          .Phones = New CreatePhonesRequest(),
          .Code = "code4"
        }
        Dim apiResponse As GetCustomerResponse = PagarMeCustomers.CreateCustomerAsync(GetCustomersController_Test(), body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Declares no return type, so the address response comes back typed as Object and a caller has
    ''' to cast it to use its members.
    ''' </summary>
    Function CreateAddressAsync_Test()
        Dim customerId As String = "customer_id8"
        Dim body As New CreateAddressRequest() With {
          .Street = "street6",
          .Number = "number4",
          .ZipCode = "zip_code0",
          .Neighborhood = "neighborhood2",
          .City = "city6",
          .State = "state2",
          .Country = "country0",
          .Complement = "complement2",
          .Line1 = "line_10",
          .Line2 = "line_24"
        }
        Dim apiResponse = PagarMeCustomers.CreateAddressAsync(GetCustomersController_Test(), customerId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Returns a list response for the customer rather than a single token.
    ''' </summary>
    Function DeleteAccessTokensAsync_Test() As ListAccessTokensResponse
        Dim customerId As String = "customer_id8"
        Dim apiResponse As ListAccessTokensResponse = PagarMeCustomers.DeleteAccessTokensAsync(GetCustomersController_Test(), customerId, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetAddressAsync_Test() As GetAddressResponse
        Dim customerId As String = "customer_id8"
        Dim addressId As String = "address_id0"
        Dim apiResponse As GetAddressResponse = PagarMeCustomers.GetAddressAsync(GetCustomersController_Test(), customerId, addressId, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function DeleteAddressAsync_Test() As GetAddressResponse
        Dim customerId As String = "customer_id8"
        Dim addressId As String = "address_id0"
        Dim apiResponse As GetAddressResponse = PagarMeCustomers.DeleteAddressAsync(GetCustomersController_Test(), customerId, addressId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function
    ''' <summary>
    ''' Sends only Type credit, with no number, holder or expiry set on the card body.
    ''' </summary>
    Function CreateCardAsync_Test() As GetCardResponse
        Dim customerId As String = "customer_id8"
        Dim body As CreateCardRequest = New CreateCardRequest() With {
         .Type = "credit"
       }
        Dim apiResponse As GetCardResponse = PagarMeCustomers.CreateCardAsync(GetCustomersController_Test(), customerId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Passes 1 and 10 in the third and fourth positions and Nothing for the other four arguments;
    ''' the result is a list response rather than one customer.
    ''' </summary>
    Function GetCustomersAsync_Test() As ListCustomersResponse
        Dim apiResponse As ListCustomersResponse = PagarMeCustomers.GetCustomersAsync(GetCustomersController_Test(), Nothing, Nothing, 1, 10, Nothing, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' The update body is created with no fields set, so the request carries only the customer id
    ''' and an empty body.
    ''' </summary>
    Function UpdateCustomerAsync_Test() As GetCustomerResponse
        Dim customerId As String = "customer_id8"
        Dim body As UpdateCustomerRequest = New UpdateCustomerRequest()
        Dim apiResponse As GetCustomerResponse = PagarMeCustomers.UpdateCustomerAsync(GetCustomersController_Test(), customerId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Like the customer update above, the access-token body is sent empty.
    ''' </summary>
    Function CreateAccessTokenAsync_Test() As GetAccessTokenResponse
        Dim customerId As String = "customer_id8"
        Dim body As CreateAccessTokenRequest = New CreateAccessTokenRequest()
        Dim apiResponse As GetAccessTokenResponse = PagarMeCustomers.CreateAccessTokenAsync(GetCustomersController_Test(), customerId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetAccessTokensAsync_Test() As ListAccessTokensResponse
        Dim customerId As String = "customer_id8"
        Dim apiResponse As ListAccessTokensResponse = PagarMeCustomers.GetAccessTokensAsync(GetCustomersController_Test(), customerId, Nothing, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetCardsAsync_Test() As ListCardsResponse
        Dim customerId As String = "customer_id8"
        Dim apiResponse As ListCardsResponse = PagarMeCustomers.GetCardsAsync(GetCustomersController_Test(), customerId, Nothing, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Renewal takes only the customer and card ids; no request body is built.
    ''' </summary>
    Function RenewCardAsync_Test() As GetCardResponse
        Dim customerId As String = "customer_id8"
        Dim cardId As String = "card_id4"
        Dim apiResponse As GetCardResponse = PagarMeCustomers.RenewCardAsync(GetCustomersController_Test(), customerId, cardId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetAccessTokenAsync_Test() As GetAccessTokenResponse
        Dim customerId As String = "customer_id8"
        Dim tokenId As String = "token_id6"
        Dim apiResponse As GetAccessTokenResponse = PagarMeCustomers.GetAccessTokenAsync(GetCustomersController_Test(), customerId, tokenId, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Sends an empty metadata map for the customer, mirroring the order metadata test.
    ''' </summary>
    Function UpdateCustomerMetadataAsync_Test() As GetCustomerResponse
        Dim customerId As String = "customer_id8"
        Dim body As New UpdateMetadataRequest() With {
          .Metadata = New Dictionary(Of String, String)()
        }
        Dim apiResponse As GetCustomerResponse = PagarMeCustomers.UpdateCustomerMetadataAsync(GetCustomersController_Test(), customerId, body, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Removing a card returns the card response itself, so the caller can still read the deleted
    ''' card's fields.
    ''' </summary>
    Function DeleteCardAsync_Test() As GetCardResponse
        Dim customerId As String = "customer_id8"
        Dim cardId As String = "card_id4"
        Dim apiResponse As GetCardResponse = PagarMeCustomers.DeleteCardAsync(GetCustomersController_Test(), customerId, cardId, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetAddressesAsync_Test() As ListAddressesResponse
        Dim customerId As String = "customer_id8"
        Dim apiResponse As ListAddressesResponse = PagarMeCustomers.GetAddressesAsync(GetCustomersController_Test(), customerId, Nothing, Nothing, CancellationToken.None).Result

        Return apiResponse
    End Function

    Function GetCustomerAsync_Test() As GetCustomerResponse
        Dim customerId As String = "customer_id8"
        Dim apiResponse As GetCustomerResponse = PagarMeCustomers.GetCustomerAsync(GetCustomersController_Test(), customerId, CancellationToken.None).Result

        Return apiResponse
    End Function

    ''' <summary>
    ''' Read-only lookup of one card; like the other reads, it has no Nothing argument before the
    ''' cancellation token.
    ''' </summary>
    Function GetCardAsync_Test() As GetCardResponse
        Dim customerId As String = "customer_id8"
        Dim cardId As String = "card_id4"
        Dim apiResponse As GetCardResponse = PagarMeCustomers.GetCardAsync(GetCustomersController_Test(), customerId, cardId, CancellationToken.None).Result

        Return apiResponse
    End Function
#End Region
End Class
