' Wraps each customer, card, address and access-token operation of the PagarmeApiSDK customers
' controller in a shared async method that returns the SDK response or Nothing. A caller first
' gets an ICustomersController from GetController and then passes it as the first argument to
' every other method. The class keeps no state between calls. Each wrapper follows the same path:
' it starts with Nothing, forwards its arguments unchanged to the controller only when the
' controller is not Nothing, and on any exception hands it to Common.FixErrors.TrataErroAsync and
' returns Nothing. Callers must therefore test the result for Nothing instead of catching
' exceptions.
Imports System.Threading
Imports PagarmeApiSDK.Standard
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Controllers

Public Class PagarMeCustomers

  ''' <summary>
  ''' Builds the controller the wrappers need from basic-auth credentials. The password and referer
  ''' name default to empty strings when omitted, and whatever
  ''' PagarMeClient.GetCustomersTokensController returns is handed back as is.
  ''' </summary>
  Public Shared Function GetController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As ICustomersController
    ' Assigning to the function name sets its return value, so no Return statement is needed here.
    GetController = PagarMeClient.GetCustomersTokensController(basicAuthUserName, basicAuthPassword, serviceRefererName)
  End Function


  ''' <summary>
  ''' Registers a card for the given customer. The optional idempotency key defaults to Nothing and
  ''' is forwarded unchanged with the request.
  ''' </summary>
  Public Shared Async Function CreateCardAsync(customersController As ICustomersController, customerId As String, request As CreateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
    Dim ret As GetCardResponse
    Try
      ' Setting ret before the awaited call ensures it is still Nothing when the call throws, so
      ' the Catch path reaches Return ret with Nothing.
      ret = Nothing
      ' A Nothing controller is not treated as an error: the call is skipped and the method
      ' returns Nothing without logging anything, and the caller cannot tell this apart from a
      ' failed call.
      If customersController IsNot Nothing Then ret = Await customersController.CreateCardAsync(customerId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      ' Every exception is caught, including an OperationCanceledException raised through the
      ' cancellation token, so a cancellation also ends in a Nothing result instead of
      ' propagating. The class and method names passed here identify where the error arose, and
      ' the remaining arguments are the same in every wrapper of this class.
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "CreateCardAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Lists customers filtered by any combination of name, document, email and code. Unlike the
  ''' other paged wrappers, page and size default to 1 and 10, so a call that passes only the
  ''' controller asks for the first ten results instead of leaving paging unspecified.
  ''' </summary>
  Public Shared Async Function GetCustomersAsync(customersController As ICustomersController, Optional name As String = Nothing, Optional document As String = Nothing, Optional page As Integer? = 1, Optional size As Integer? = 10, Optional email As String = Nothing, Optional code As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCustomersResponse)
    Dim ret As ListCustomersResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetCustomersAsync(name, document, page, size, email, code, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetCustomersAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Sends an UpdateCustomerRequest for the customer and returns the customer response from the
  ''' controller. It returns Nothing on failure or when the controller is missing.
  ''' </summary>
  Public Shared Async Function UpdateCustomerAsync(customersController As ICustomersController, customerId As String, request As UpdateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
    Dim ret As GetCustomerResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.UpdateCustomerAsync(customerId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "UpdateCustomerAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Creates an access token for the customer. The result is a GetAccessTokenResponse, the same
  ''' type that GetAccessTokenAsync and DeleteAccessTokenAsync return.
  ''' </summary>
  Public Shared Async Function CreateAccessTokenAsync(customersController As ICustomersController, customerId As String, request As CreateAccessTokenRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
    Dim ret As GetAccessTokenResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.CreateAccessTokenAsync(customerId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "CreateAccessTokenAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Page and size default to Nothing and are forwarded unchanged, so the caller leaves paging
  ''' unspecified unless it supplies values. GetCardsAsync and GetAddressesAsync follow the same
  ''' pattern.
  ''' </summary>
  Public Shared Async Function GetAccessTokensAsync(customersController As ICustomersController, customerId As String, Optional page As Integer? = Nothing, Optional size As Integer? = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse)
    Dim ret As ListAccessTokensResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetAccessTokensAsync(customerId, page, size, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetAccessTokensAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Lists the customer's cards. A Nothing result means an exception or a missing controller, not
  ''' that the customer has no cards.
  ''' </summary>
  Public Shared Async Function GetCardsAsync(customersController As ICustomersController, customerId As String, Optional page As Integer? = Nothing, Optional size As Integer? = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListCardsResponse)
    Dim ret As ListCardsResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetCardsAsync(customerId, page, size, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetCardsAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Takes no request body, only the customer and card identifiers plus the optional idempotency
  ''' key, all passed straight to the controller.
  ''' </summary>
  Public Shared Async Function RenewCardAsync(customersController As ICustomersController, customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
    Dim ret As GetCardResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.RenewCardAsync(customerId, cardId, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "RenewCardAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Reads a single token by customer and token identifiers. As a read, it has no idempotency key
  ''' parameter, unlike the create, update and delete wrappers.
  ''' </summary>
  Public Shared Async Function GetAccessTokenAsync(customersController As ICustomersController, customerId As String, tokenId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
    Dim ret As GetAccessTokenResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetAccessTokenAsync(customerId, tokenId, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetAccessTokenAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Sends only metadata changes through an UpdateMetadataRequest and, like UpdateCustomerAsync,
  ''' returns a GetCustomerResponse.
  ''' </summary>
  Public Shared Async Function UpdateCustomerMetadataAsync(customersController As ICustomersController, customerId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
    Dim ret As GetCustomerResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.UpdateCustomerMetadataAsync(customerId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "UpdateCustomerMetadataAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' A card deletion still yields a GetCardResponse. Callers checking for success should test the
  ''' result for Nothing.
  ''' </summary>
  Public Shared Async Function DeleteCardAsync(customersController As ICustomersController, customerId As String, cardId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
    Dim ret As GetCardResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.DeleteCardAsync(customerId, cardId, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "DeleteCardAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Listing addresses uses the same nullable page and size pattern as the card and token lists.
  ''' </summary>
  Public Shared Async Function GetAddressesAsync(customersController As ICustomersController, customerId As String, Optional page As Integer? = Nothing, Optional size As Integer? = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAddressesResponse)
    Dim ret As ListAddressesResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetAddressesAsync(customerId, page, size, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetAddressesAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Fetches one customer by identifier. If the controller throws for that identifier, the Catch
  ''' turns the exception into a reported error and a Nothing result.
  ''' </summary>
  Public Shared Async Function GetCustomerAsync(customersController As ICustomersController, customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
    Dim ret As GetCustomerResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetCustomerAsync(customerId, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetCustomerAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Reads a single card. The customer identifier is required alongside the card identifier because
  ''' the controller call takes both.
  ''' </summary>
  Public Shared Async Function GetCardAsync(customersController As ICustomersController, customerId As String, cardId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
    Dim ret As GetCardResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetCardAsync(customerId, cardId, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetCardAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Both identifiers and the UpdateCardRequest go to the controller unchanged. This wrapper does
  ''' no checking of its own beyond the controller test.
  ''' </summary>
  Public Shared Async Function UpdateCardAsync(customersController As ICustomersController, customerId As String, cardId As String, request As UpdateCardRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCardResponse)
    Dim ret As GetCardResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.UpdateCardAsync(customerId, cardId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "UpdateCardAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Updates one address of the customer and returns a GetAddressResponse. It keeps the same
  ''' Nothing-on-failure contract as the other wrappers.
  ''' </summary>
  Public Shared Async Function UpdateAddressAsync(customersController As ICustomersController, customerId As String, addressId As String, request As UpdateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
    Dim ret As GetAddressResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.UpdateAddressAsync(customerId, addressId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "UpdateAddressAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Removes a single access token and returns its response type. DeleteAccessTokensAsync, by
  ''' contrast, takes only the customer identifier.
  ''' </summary>
  Public Shared Async Function DeleteAccessTokenAsync(customersController As ICustomersController, customerId As String, tokenId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAccessTokenResponse)
    Dim ret As GetAccessTokenResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.DeleteAccessTokenAsync(customerId, tokenId, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "DeleteAccessTokenAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' The only wrapper that takes no customer identifier, because the request itself describes the
  ''' customer to be created.
  ''' </summary>
  Public Shared Async Function CreateCustomerAsync(customersController As ICustomersController, request As CreateCustomerRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetCustomerResponse)
    Dim ret As GetCustomerResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.CreateCustomerAsync(request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "CreateCustomerAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Adds an address to a customer. The idempotency key is optional, defaults to Nothing, and is
  ''' forwarded as is.
  ''' </summary>
  Public Shared Async Function CreateAddressAsync(customersController As ICustomersController, customerId As String, request As CreateAddressRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
    Dim ret As GetAddressResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.CreateAddressAsync(customerId, request, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "CreateAddressAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Takes only the customer identifier and no idempotency key. It returns a
  ''' ListAccessTokensResponse instead of a single token response.
  ''' </summary>
  Public Shared Async Function DeleteAccessTokensAsync(customersController As ICustomersController, customerId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListAccessTokensResponse)
    Dim ret As ListAccessTokensResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.DeleteAccessTokensAsync(customerId, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "DeleteAccessTokensAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Reads a single address by customer and address identifiers, with no paging and no idempotency
  ''' key.
  ''' </summary>
  Public Shared Async Function GetAddressAsync(customersController As ICustomersController, customerId As String, addressId As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
    Dim ret As GetAddressResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.GetAddressAsync(customerId, addressId, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "GetAddressAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Like DeleteCardAsync, this delete returns the item's response type, here a GetAddressResponse.
  ''' It returns Nothing when the controller is missing or the call throws.
  ''' </summary>
  Public Shared Async Function DeleteAddressAsync(customersController As ICustomersController, customerId As String, addressId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetAddressResponse)
    Dim ret As GetAddressResponse
    Try
      ret = Nothing
      If customersController IsNot Nothing Then ret = Await customersController.DeleteAddressAsync(customerId, addressId, idempotencyKey, cancellationToken)
    Catch ex As Exception
      Common.FixErrors.TrataErroAsync("PagarMeCustomers", "DeleteAddressAsync", ex, True, "", False, "XX")
    End Try
    Return ret
  End Function

End Class
