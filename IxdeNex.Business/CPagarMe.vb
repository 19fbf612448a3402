Imports System.Threading
Imports PagarmeApiSDK.Standard.Models
Imports GatewayApiClient.DataContracts.EnumTypes

''' <summary>
''' Card payments through Pagar.me v5, built on the PagarMe* wrappers. The secret key of the card
''' (PagarmePrivateApiKey) is the basic-auth user name of every controller; card tokens are made
''' with the public key (PagarmePublicApiKey). The answers are given in the cEStoneResponse shape
''' the Stone payments use, so the callers treat both gateways alike: status Captured (paid) or
''' AuthorizedPendingCapture (pre-authorized) only when the gateway reports it.
''' </summary>
Public Class CPagarMe

    ''' <summary>
    ''' Makes a single-use card token from the card data. Nothing when the gateway refuses the
    ''' card or does not answer.
    ''' </summary>
    Public Shared Function CreateTokenAsync(card As cEstoneCard) As GetTokenResponse
        If card Is Nothing Then Return Nothing
        Dim body As New CreateTokenRequest With {
            .Type = "card",
            .Card = New CreateCardTokenRequest With {
                .Number = card.creditCardNumber,
                .HolderName = card.CreditCardName,
                .ExpMonth = card.ExpirationDate.Month,
                .ExpYear = card.ExpirationDate.Year,
                .Cvv = CStr(card.securityCode)
            }
        }
        Return PagarMeTokens.CreateTokenAsync(PagarMeTokens.GetController(card.PagarmePrivateApiKey), card.PagarmePublicApiKey, body, Nothing, CancellationToken.None).Result
    End Function

    ''' <summary>
    ''' Checks the card with the gateway without charging it: the gateway must accept the card
    ''' data for a token. Returns the card Loaded, or Nothing when it was not accepted.
    ''' </summary>
    Public Shared Function RequestCard(card As cEstoneCard) As cEstoneCard
        Dim token As GetTokenResponse = CreateTokenAsync(card)
        If token Is Nothing OrElse String.IsNullOrEmpty(token.Id) Then Return Nothing
        Return New cEstoneCard With {
            .Loaded = True,
            .PaymentAPIId = card.PaymentAPIId,
            .UserCardIDentifier = card.UserCardIDentifier,
            .MaskedCreditCardNumber = card.MaskedCreditCardNumber,
            .CreditCardBrand = card.CreditCardBrand,
            .CreditCardName = card.CreditCardName,
            .ExpirationDate = card.ExpirationDate,
            .IsExpiredCreditCard = card.IsExpiredCreditCard
        }
    End Function

    ''' <summary>
    ''' Creates a closed order of one item for the customer, paid by the card. preAuth True asks
    ''' for an authorization only (capture False), voided later by CancelOrder; False authorizes
    ''' and captures. success is True only when the gateway reports the charge paid (or, for a
    ''' pre-authorization, authorized and pending capture).
    ''' </summary>
    Public Shared Function PayWithCard(card As cEstoneCard, customer As CreateCustomerRequest, item As CreateOrderItemRequest, preAuth As Boolean) As cEStoneResponse
        Dim vRet As New cEStoneResponse With {.success = False, .status = CreditCardTransactionStatusEnum.WithError}
        Try
            Dim token As GetTokenResponse = CreateTokenAsync(card)
            If token Is Nothing OrElse String.IsNullOrEmpty(token.Id) Then
                vRet.ErrorMessage = "Cartão recusado pelo gateway."
                vRet.description = vRet.ErrorMessage
                vRet.StatusValue = "token_failed"
                Return vRet
            End If
            vRet.CardTokenId = token.Id

            Dim body As New CreateOrderRequest With {
                .Items = New List(Of CreateOrderItemRequest) From {item},
                .Customer = customer,
                .Payments = New List(Of CreatePaymentRequest) From {
                    New CreatePaymentRequest With {
                        .PaymentMethod = "credit_card",
                        .CreditCard = New CreateCreditCardPaymentRequest With {.CardToken = token.Id, .Capture = Not preAuth}
                    }
                },
                .Code = item.Code,
                .Closed = True
            }
            Dim order As GetOrderResponse = PagarMeOrders.CreateOrderAsync(PagarMeOrders.GetController(card.PagarmePrivateApiKey), body, Nothing, CancellationToken.None).Result
            If order Is Nothing Then
                vRet.ErrorMessage = "Sem resposta do gateway."
                vRet.description = vRet.ErrorMessage
                vRet.StatusValue = "no_answer"
                Return vRet
            End If

            vRet.OrderKeyId = order.Id
            If order.Customer IsNot Nothing Then vRet.CustomerKeyId = order.Customer.Id
            Dim charge As GetChargeResponse = If(order.Charges Is Nothing, Nothing, order.Charges.FirstOrDefault())
            Dim transaction As GetTransactionResponse = If(charge Is Nothing, Nothing, charge.LastTransaction)
            Dim transactionStatus As String = If(transaction Is Nothing, "", transaction.Status)
            Dim transactionSuccess As Boolean = transaction IsNot Nothing AndAlso transaction.Success

            If charge IsNot Nothing AndAlso charge.Status = "paid" AndAlso transactionSuccess Then
                vRet.status = CreditCardTransactionStatusEnum.Captured
            ElseIf charge IsNot Nothing AndAlso charge.Status = "pending" AndAlso transactionSuccess AndAlso transactionStatus = "authorized_pending_capture" Then
                vRet.status = CreditCardTransactionStatusEnum.AuthorizedPendingCapture
            ElseIf charge IsNot Nothing AndAlso (charge.Status = "failed" OrElse transactionStatus = "not_authorized") Then
                vRet.status = CreditCardTransactionStatusEnum.NotAuthorized
            ElseIf charge IsNot Nothing AndAlso charge.Status = "canceled" Then
                vRet.status = CreditCardTransactionStatusEnum.Voided
            End If
            vRet.success = vRet.status = If(preAuth, CreditCardTransactionStatusEnum.AuthorizedPendingCapture, CreditCardTransactionStatusEnum.Captured)

            vRet.StatusValue = If(charge Is Nothing, order.Status, charge.Status)
            vRet.description = vRet.StatusValue & If(String.IsNullOrEmpty(transactionStatus), "", " (" & transactionStatus & ")")
            If Not vRet.success Then vRet.ErrorMessage = vRet.description

        Catch ex As Exception
            vRet.ErrorMessage = ex.Message
            vRet.description = ex.Message
            Common.FixErrors.TrataErroAsync("CPagarMe", "PayWithCard", ex, True, "", False, "XX")
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Voids a pre-authorization: cancels every charge of the order that is still open. True when
    ''' the gateway cancelled them all.
    ''' </summary>
    Public Shared Function CancelOrder(orderKeyId As String, privateApiKey As String) As Boolean
        If String.IsNullOrEmpty(orderKeyId) OrElse String.IsNullOrEmpty(privateApiKey) Then Return False
        Dim order As GetOrderResponse = PagarMeOrders.GetOrderAsync(PagarMeOrders.GetController(privateApiKey), orderKeyId, CancellationToken.None).Result
        If order Is Nothing Then Return False
        Dim chargesController = PagarMeCharges.GetController(privateApiKey)
        Dim ok As Boolean = True
        For Each charge In If(order.Charges, New List(Of GetChargeResponse))
            If charge.Status <> "canceled" AndAlso charge.Status <> "failed" Then
                Dim canceled As GetChargeResponse = PagarMeCharges.CancelChargeAsync(chargesController, charge.Id, New CreateCancelChargeRequest, Nothing, CancellationToken.None).Result
                ok = ok AndAlso canceled IsNot Nothing AndAlso canceled.Status = "canceled"
            End If
        Next
        Return ok
    End Function

End Class
