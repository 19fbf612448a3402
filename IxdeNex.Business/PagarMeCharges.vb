' Thin shared wrappers around the PagarmeApiSDK charges controller. A caller first gets an
' IChargesController from GetController and then passes it to any of the async methods. Each
' method returns Nothing at once when the controller is Nothing; otherwise it awaits the matching
' SDK call and forwards its arguments unchanged. Any exception is passed to
' Common.FixErrors.TrataErroAsync and swallowed, and the method then returns Nothing. Callers must
' therefore check every result for Nothing, because no exception reaches them. The class holds no
' state between calls.
Imports PagarmeApiSDK.Standard
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Controllers
Imports System.Threading

Public Class PagarMeCharges
    ''' <summary>
    ''' Builds nothing itself and hands all three values to
    ''' PagarMeClient.GetChargesTokensController. When the caller omits the password and referer
    ''' name, empty strings are sent. The controller returned here is the one every other method in
    ''' this class expects as its first argument.
    ''' </summary>
    Public Shared Function GetController(basicAuthUserName As [String], Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As IChargesController
        Return PagarMeClient.GetChargesTokensController(basicAuthUserName, basicAuthPassword, serviceRefererName)
    End Function

    ''' <summary>
    ''' The status is required, and the two creation dates are optional Nullable(Of DateTime)
    ''' values. When they are left as Nothing, they reach the SDK with no value rather than as
    ''' DateTime.MinValue.
    ''' </summary>
    Public Shared Async Function GetChargesSummaryAsync(chargesController As IChargesController, status As String, Optional createdSince? As DateTime = Nothing, Optional createdUntil? As DateTime = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargesSummaryResponse)
        ' Starting from Nothing means that every exit other than a successful await returns
        ' Nothing, whether it is the guard below or the Catch block.
        Dim responseBody As GetChargesSummaryResponse = Nothing

        Try

            ' A missing controller returns Nothing without calling the service or logging
            ' anything. To the caller this looks the same as a failed call.
            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.GetChargesSummaryAsync(status, createdSince, createdUntil, cancellationToken)


        Catch ex As Exception
            ' Catching Exception also catches the OperationCanceledException that a cancelled
            ' token raises, so cancellation comes back as Nothing rather than an exception. The
            ' class and method names passed here label the error and should be updated if the
            ' method is renamed.
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "GetChargesSummaryAsync", ex, True, "", False, "XX")
        End Try

        ' This is reached with the SDK's response on success, or with Nothing after the Catch
        ' block has run.
        Return responseBody
    End Function

    ''' <summary>
    ''' Retries an existing charge by its id. The idempotency key is optional and is forwarded
    ''' exactly as given, including Nothing.
    ''' </summary>
    Public Shared Async Function RetryChargeAsync(chargesController As IChargesController, chargeId As [String], Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            ' The chargeId is not checked here. A Nothing or empty id is sent to the SDK, and any
            ' exception it raises ends in the Catch block.
            responseBody = Await chargesController.RetryChargeAsync(chargeId, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "RetryChargeAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' The cancel request body is optional. When it is Nothing, that value goes to the SDK as is,
    ''' and no default request is built here.
    ''' </summary>
    Public Shared Async Function CancelChargeAsync(chargesController As IChargesController, chargeId As [String], Optional request As CreateCancelChargeRequest = Nothing, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.CancelChargeAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "CancelChargeAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Unlike most other methods, the request here is required. It is still not validated, so a
    ''' Nothing request reaches the SDK and any resulting exception is absorbed.
    ''' </summary>
    Public Shared Async Function CreateChargeAsync(chargesController As IChargesController, request As CreateChargeRequest, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.CreateChargeAsync(request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "CreateChargeAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Confirms payment on a charge. It follows the same pattern: an optional request body, an
    ''' optional idempotency key, and a Nothing result on any failure.
    ''' </summary>
    Public Shared Async Function ConfirmPaymentAsync(chargesController As IChargesController, chargeId As [String], Optional request As CreateConfirmPaymentRequest = Nothing, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.ConfirmPaymentAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "ConfirmPaymentAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Sends a metadata update for one charge. The request parameter is required, but it is not
    ''' checked before the call.
    ''' </summary>
    Public Shared Async Function UpdateChargeMetadataAsync(chargesController As IChargesController, chargeId As [String], request As UpdateMetadataRequest, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.UpdateChargeMetadataAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "UpdateChargeMetadataAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Changes the payment method of a charge. The request and the key are forwarded unchanged.
    ''' </summary>
    Public Shared Async Function UpdateChargePaymentMethodAsync(chargesController As IChargesController, chargeId As [String], request As UpdateChargePaymentMethodRequest, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.UpdateChargePaymentMethodAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "UpdateChargePaymentMethodAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' The page and size parameters are nullable. For example, page 2 with size 10 is forwarded as
    ''' those numbers, while leaving both as Nothing sends the call with no paging values.
    ''' </summary>
    Public Shared Async Function GetChargeTransactionsAsync(chargesController As IChargesController, chargeId As [String], Optional page? As Integer = Nothing, Optional size? As Integer = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargeTransactionsResponse)
        Dim responseBody As ListChargeTransactionsResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.GetChargeTransactionsAsync(chargeId, page, size, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "GetChargeTransactionsAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Updates a charge's due date from the given request. Failures return Nothing in the same way
    ''' as the other update wrappers.
    ''' </summary>
    Public Shared Async Function UpdateChargeDueDateAsync(chargesController As IChargesController, chargeId As [String], request As UpdateChargeDueDateRequest, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.UpdateChargeDueDateAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "UpdateChargeDueDateAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Every filter is optional and is forwarded by position. Because code, status, paymentMethod,
    ''' customerId and orderId are all strings, swapping two of them in the call below would still
    ''' compile, so their order must match the SDK method's parameter order.
    ''' </summary>
    Public Shared Async Function GetChargesAsync(chargesController As IChargesController, Optional page? As Integer = Nothing, Optional size? As Integer = Nothing, Optional code As [String] = Nothing, Optional status As [String] = Nothing, Optional paymentMethod As [String] = Nothing, Optional customerId As [String] = Nothing, Optional orderId As [String] = Nothing, Optional createdSince? As DateTime = Nothing, Optional createdUntil? As DateTime = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ListChargesResponse)
        Dim responseBody As ListChargesResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.GetChargesAsync(page, size, code, status, paymentMethod, customerId, orderId, createdSince, createdUntil, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "GetChargesAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' The capture request is optional. Passing Nothing leaves the request body to the SDK, and the
    ''' result is the updated charge or Nothing on failure.
    ''' </summary>
    Public Shared Async Function CaptureChargeAsync(chargesController As IChargesController, chargeId As [String], Optional request As CreateCaptureChargeRequest = Nothing, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.CaptureChargeAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "CaptureChargeAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Replaces the card on a charge. The request parameter is required and is passed through
    ''' unchecked.
    ''' </summary>
    Public Shared Async Function UpdateChargeCardAsync(chargesController As IChargesController, chargeId As [String], request As UpdateChargeCardRequest, Optional idempotencyKey As [String] = Nothing, Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.UpdateChargeCardAsync(chargeId, request, idempotencyKey, cancellationToken)


        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "UpdateChargeCardAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' This is the only method here that takes neither a request body nor an idempotency key, just
    ''' the charge id and the token.
    ''' </summary>
    Public Shared Async Function GetChargeAsync(chargesController As IChargesController, chargeId As [String], Optional cancellationToken As CancellationToken = Nothing) As Task(Of GetChargeResponse)
        Dim responseBody As GetChargeResponse = Nothing

        Try

            If chargesController Is Nothing Then Return responseBody

            responseBody = Await chargesController.GetChargeAsync(chargeId, cancellationToken)


        Catch ex As Exception
            ' As in every other method, the exception is reported and discarded, so a charge that
            ' is not found or a network error both end as a Nothing result.
            Common.FixErrors.TrataErroAsync("PagarMeCharges", "GetChargeAsync", ex, True, "", False, "XX")
        End Try

        Return responseBody
    End Function

End Class
