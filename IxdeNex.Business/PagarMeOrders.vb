Imports PagarmeApiSDK.Standard
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Exceptions
Imports PagarmeApiSDK.Standard.Http.Response

''' <summary>
''' Stateless wrapper around the gateway order calls. Every method takes the controller as an
''' argument and holds nothing between calls. Each returns Nothing in two cases: when the controller
''' is Nothing, or when the call throws. Callers must test for Nothing and cannot tell these two
''' cases apart from the result alone.
''' </summary>
Public Class PagarMeOrders

    ''' <summary>
    ''' Builds the orders controller that every other method in this class expects. The password and
    ''' referer default to empty strings when omitted.
    ''' </summary>
    Public Shared Function GetController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As PagarmeApiSDK.Standard.Controllers.IOrdersController
        ' The controller comes from PagarMeClient. This class never creates one by itself, so a
        ' Nothing from here makes every later call return Nothing.
        Return PagarMeClient.GetClientOrdersController(basicAuthUserName, basicAuthPassword, serviceRefererName)
    End Function

    ''' <summary>
    ''' Update order
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="request">Required parameter: New metadata for the order</param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderResponse response from the API call.</returns>
    Public Shared Async Function UpdateOrderMetadataAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, request As UpdateMetadataRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As System.Threading.CancellationToken = Nothing) As Task(Of GetOrderResponse)
        ' Starts as Nothing so every path that skips or fails the call returns Nothing.
        Dim jResp As GetOrderResponse = Nothing
        Try
            ' This method and GetOrderAsync also return Nothing, without calling the gateway, when
            ' orderId is Nothing or empty. The other methods pass their identifiers to the SDK
            ' unchecked.
            If ordersController IsNot Nothing AndAlso Not String.IsNullOrEmpty(orderId) Then
                ' idempotencyKey and cancellationToken are forwarded unchanged. Nothing for the
                ' key means the SDK receives no key from this wrapper.
                jResp = Await ordersController.UpdateOrderMetadataAsync(orderId, request, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            ' Every exception is caught here, including OperationCanceledException from a
            ' cancelled token. So cancellation never reaches the caller: it is logged and Nothing
            ' is returned. The logging call's task is not awaited, so this method does not wait
            ' for the log entry to be written.
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "UpdateOrderMetadataAsync", ex, True, "", False, "XX")
        End Try
        ' Returns the gateway response, or Nothing if the call was skipped or failed.
        Return jResp
    End Function


#Region "SDK gerado"
    ''' <summary>
    ''' Get order
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderResponse response from the API call.</returns>
    Public Shared Async Function GetOrderAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Dim jResp As GetOrderResponse = Nothing
        Try
            If ordersController IsNot Nothing AndAlso Not String.IsNullOrEmpty(orderId) Then
                ' The cancellation token is passed through to the SDK. If it fires, the exception
                ' is caught below, so the caller gets Nothing rather than a cancelled task.
                jResp = Await ordersController.GetOrderAsync(orderId, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "GetOrderAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here covers a missing controller, an empty orderId and any exception alike.
        Return jResp
    End Function

    ''' <summary>
    ''' List orders This endpoint will return a list of all orders in the account.
    ''' The list will be paginated, and by default it will return the first 15 orders.
    ''' The number of orders per page can be set by the&#160;&#39;size&#39;&#160;parameter.To navigate the pages, use the&#160;&#39;page&#39;&#160;parameter.
    ''' The&#160;&#39;code&#39;&#160;parameter is useful to filter the list of orders that match a specific&#160;&#39;code&#39;&#160;value.
    ''' The&#160;&#39;status&#39;&#160;parameter can be used to filter the list of orders that
    ''' match a specific&#160;&#39;status&#39;&#160;value. For multiple values, separate them with commas.
    ''' You can use the&#160;&#39;created_since&#39;&#160;parameter to filter orders created after a specific date,
    ''' and the&#160;&#39;created_until&#39;&#160;parameter to filter orders created before a specific date.
    ''' Look at the&#160;&#39;customer&#39;&#160;parameter in the response to get the identifier of the
    ''' corresponding customer and use it to filter orders by customer.
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="page">Optional parameter: Example: </param>
    ''' <param name="size">Optional parameter: Example: </param>
    ''' <param name="code">Optional parameter: Example: </param>
    ''' <param name="status">Optional parameter: Example: </param>
    ''' <param name="createdSince">Optional parameter: Example: </param>
    ''' <param name="createdUntil">Optional parameter: Example: </param>
    ''' <param name="customerId">Optional parameter: Example: </param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the ListOrderResponse response from the API call.</returns>
    Public Shared Async Function GetOrdersAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, Optional page As Integer? = Nothing, Optional size As Integer? = Nothing, Optional code As String = Nothing, Optional status As String = Nothing, Optional createdSince As Date? = Nothing, Optional createdUntil As Date? = Nothing, Optional customerId As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of ListOrderResponse)
        ' Stays Nothing when the controller is missing or the list call throws, so an empty page
        ' and a failed call look different to the caller.
        Dim jResp As ListOrderResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' Only the controller is checked. Paging and filter values go to the SDK exactly
                ' as given, with Nothing for any filter the caller omits.
                jResp = Await ordersController.GetOrdersAsync(page, size, code, status, createdSince, createdUntil, customerId, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "GetOrdersAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the list call threw.
        Return jResp
    End Function

    ''' <summary>
    ''' Update order item
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="itemId">Required parameter: Order item identifier</param>
    ''' <param name="request">Required parameter: Update order item request</param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderItemResponse response from the API call.</returns>
    Public Shared Async Function UpdateOrderItemAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, itemId As String, request As UpdateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Dim jResp As GetOrderItemResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' orderId, itemId and request are not checked here. An invalid value surfaces only
                ' as an exception from the SDK, which the Catch below turns into Nothing.
                jResp = Await ordersController.UpdateOrderItemAsync(orderId, itemId, request, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "UpdateOrderItemAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the update threw.
        Return jResp
    End Function

    ''' <summary>
    ''' Delete all order items When deleting an order item, the order is recalculated and the amount is updated.
    ''' If the order has items with variable amounts, the amount will be set to zero.
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderResponse response from the API call.</returns>
    Public Shared Async Function DeleteAllOrderItemsAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Dim jResp As GetOrderResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' orderId is not checked here, unlike GetOrderAsync. A Nothing or empty identifier
                ' reaches the SDK as given.
                jResp = Await ordersController.DeleteAllOrderItemsAsync(orderId, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "DeleteAllOrderItemsAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the delete threw. The items may or may
        ' not have been removed.
        Return jResp
    End Function

    ''' <summary>
    ''' Delete order item When deleting an order item, the order is recalculated and the amount is updated.
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="itemId">Required parameter: Order item identifier</param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderItemResponse response from the API call.</returns>
    Public Shared Async Function DeleteOrderItemAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, itemId As String, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Dim jResp As GetOrderItemResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' Both identifiers go to the SDK unchecked. A failure for either one ends in the
                ' same Nothing result.
                jResp = Await ordersController.DeleteOrderItemAsync(orderId, itemId, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "DeleteOrderItemAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the delete threw. The item may or may
        ' not have been removed.
        Return jResp
    End Function

    ''' <summary>
    ''' Close order This endpoint will close an order. It is necessary to pass the order id and order status within the request body.
    ''' It is possible to close an order with any status, except for the status canceled, failed and pending.
    ''' If the status sent is canceled and failed, it is necessary to pass the charge id and the charge status within the request body.
    ''' PATCH /orders/:id closing orders, to cancel charges
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="id">Required parameter: The order identifier</param>
    ''' <param name="request">Required parameter: Close order request</param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderResponse response from the API call.</returns>
    Public Shared Async Function CloseOrderAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, id As String, request As UpdateOrderStatusRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderResponse)
        Dim jResp As GetOrderResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' The identifier parameter here is named id, not orderId. The request is passed
                ' through without checking its status or charge fields.
                jResp = Await ordersController.CloseOrderAsync(id, request, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "CloseOrderAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the close threw.
        Return jResp
    End Function

    ''' <summary>
    ''' Create order Use the&#160;&#39;Create an order&#39; request to charge for one or more items.
    ''' This endpoint will create an order that either corresponds to one or more items,
    ''' or can be charged without a previously defined order.
    ''' The list of&#160;&#39;items&#39;&#160;is optional, and if present, can include previously-created items.
    ''' Alternatively, developers can choose to create items inline.
    ''' This allows associating variable costs to an order item, which can be especially powerful when used with donations or card-first checkouts.
    ''' Not sending&#160;&#39;items&#39;&#160;or&#160;&#39;item_id&#39;&#160;will create an order without items.
    ''' Sending&#160;&#39;items&#39;&#160;with &#160;&#39;item_id&#39;&#160;and &#160;&#39;amount&#39;, or &#160;&#39;id&#39;&#160;will create an ad-hoc item.
    ''' The&#160;&#39;amount&#39;&#160;key still has be paired with &#160;&#39;id&#39;&#160;attribute.
    ''' If&#160;&#39;amount=0&#160;or absent, the charge amount will be set at payment time.
    ''' An ad-hoc item never gets persisted, and is not to be confused with inline items.
    ''' Note that the total for an order is the sum of item amounts , the order&#39;s deductions and the order&#39;s increments.
    ''' An order is also associated with one or more payments, called charges.
    ''' Creating an order will also create one or more charges.
    ''' If &#160;&#39;charges&#39;&#160;are omitted, an order creation will not initiate an authorization.
    ''' Omitting the charges list is useful for delaying the capture of the order&#39;s payments until fulfillment.
    ''' In this case, it is recommended to use the &#160;&#39;capture&#39;&#160;option in the &#160;&#39;POST /charges/:id&#39;&#160;operation to explicitly authorize and capture the
    ''' order once the item is ready to be shipped.
    ''' Please check the charge endpoints for further reference.
    '''  &#160;
    '''  &#160;
    ''' When an order is created successfully, the immediate response will be an HTTP status code of 201,
    ''' indicating that the order has been received and is being processed. However, processing does not mean the order is confirmed.
    ''' It is essential to actively monitor the updates received through the webhook, specifically the&#160;&#39;order.closed&#39;&#160;event,
    ''' in order to determine the final status of the order. If the webhook is not configured or updates are not being processed correctly,
    ''' the integrity of the order could be compromised. This ensures the integrity of the order.
    ''' We encourage the use of the asynchronous order creation process with webhooks for all our client endpoints.
    ''' The synchronous order creation process should be avoided, as it does not guarantee the integrity of the order.
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="body">Required parameter: Example: </param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderResponse response from the API call.</returns>
    Public Shared Async Function CreateOrderAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, body As CreateOrderRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderResponse)
        ' Stays Nothing if the controller is missing or the create throws. A non-Nothing result is
        ' only the immediate response, not the final order status.
        Dim jResp As GetOrderResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' When this returns Nothing, the caller cannot tell whether the order reached the
                ' gateway: the exception may come before or after the request is sent. Pass the
                ' same idempotencyKey when repeating a create, rather than a new one.
                jResp = Await ordersController.CreateOrderAsync(body, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "CreateOrderAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means no order response was received, not that no order exists.
        Return jResp
    End Function

    ''' <summary>
    ''' Create order item An order item is considered a charge that acts as a stand-alone payable. It is recommended for virtual products. For example, if you are creating ad-campaigns you can have two items, each with their own price.
    ''' By creating order items, you will be able to create a &#39;virtual catalog&#39;. With this, you can add management interfaces that will let you create products at any given time without the need to do any re-deployments or database manipulation.
    ''' Items are reusable and will provide a simple repository of &#39;things being sold&#39;, which is useful for further reporting use cases and admin panels.
    ''' Items can be manipulated by their own endpoints (&#39;items&#39; endpoint) and through API calls to orders and charges, they add the ability to have &#160;items inline&#39;&#160;when creating charges and orders.
    ''' Note that the total for an order is the sum of item amounts , the order&#39;s deductions and the order&#39;s increments.
    ''' An order is also associated with one or more payments, called charges.
    ''' Creating an order will also create one or more charges.
    ''' If &#160;&#39;charges&#39;&#160;are omitted, an order creation will not initiate an authorization.
    ''' Omitting the charges list is useful for delaying the capture of the order&#39;s payments until fulfillment.
    ''' In this case, it is recommended to use the &#160;&#39;capture&#39;&#160;option in the &#160;&#39;POST /charges/:id&#39;&#160;operation to explicitly authorize and capture the
    ''' order once the item is ready to be shipped.
    ''' Please check the charge endpoints for further reference.
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="request">Required parameter: Example: </param>
    ''' <param name="idempotencyKey">Optional parameter: Idempotency key</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderItemResponse response from the API call.</returns>
    Public Shared Async Function CreateOrderItemAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, request As CreateOrderItemRequest, Optional idempotencyKey As String = Nothing, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Dim jResp As GetOrderItemResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' orderId and request are not checked. Any failure is logged below and yields
                ' Nothing instead of an item.
                jResp = Await ordersController.CreateOrderItemAsync(orderId, request, idempotencyKey, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "CreateOrderItemAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the create threw.
        Return jResp
    End Function

    ''' <summary>
    ''' Get order item
    ''' </summary>
    ''' <param name="ordersController"></param>
    ''' <param name="orderId">Required parameter: The order identifier</param>
    ''' <param name="itemId">Required parameter: Order item identifier</param>
    ''' <param name="cancellationToken">Optional parameter: The cancellation token</param>
    ''' <returns>Returns the GetOrderItemResponse response from the API call.</returns>
    Public Shared Async Function GetOrderItemAsync(ordersController As PagarmeApiSDK.Standard.Controllers.IOrdersController, orderId As String, itemId As String, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of GetOrderItemResponse)
        Dim jResp As GetOrderItemResponse = Nothing
        Try
            If ordersController IsNot Nothing Then
                ' orderId and itemId are not checked here, unlike GetOrderAsync. Either one empty
                ' reaches the SDK as given.
                jResp = Await ordersController.GetOrderItemAsync(orderId, itemId, cancellationToken)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeOrders", "GetOrderItemAsync", ex, True, "", False, "XX")
        End Try
        ' Nothing here means the controller was missing or the read threw.
        Return jResp
    End Function
#End Region

End Class
