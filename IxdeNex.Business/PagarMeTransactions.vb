' Wraps the Pagar.me SDK transactions controller in shared helpers that follow the same pattern as
' the token helpers. A caller builds a controller with GetController, then passes it to
' GetTransactionAsync with the transaction id. The lookup returns Nothing both when no controller
' is supplied and when the call throws, so callers cannot tell these cases apart without checking
' their own inputs.
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Controllers
Imports PagarMe.Standard.Bll.PagarMeClient

Public Class PagarMeTransactions

    ''' <summary>
    ''' Get Transaction Controller Instance
    ''' </summary>
    ''' <returns>Transactions Controller instance</returns>
    Public Shared Function GetController(
            ByVal basicAuthUserName As String,
            Optional ByVal basicAuthPassword As String = "",
            Optional ByVal serviceRefererName As String = "") As ITransactionsController

        ' The controller comes from the client's customers-transactions factory, and the
        ' credentials pass through unchanged.
        Return PagarMeClient.GetCustomersTransactionsController(
                    basicAuthUserName, basicAuthPassword, serviceRefererName)

    End Function


    ''' <summary>
    ''' Gets an existing transaction Returns an instance of GetTransactionResponse
    ''' </summary>
    ''' <param name="transactionId">Required parameter: ID of the transaction.</param>
    ''' <returns>Returns the GetTransactionResponse response from the API call.</returns>
    Public Shared Async Function GetTransactionAsync(
            transactionsController As ITransactionsController,
            transactionId As String,
         Optional cancellationToken As System.Threading.CancellationToken = Nothing) _
          As Task(Of GetTransactionResponse)
        Dim response As GetTransactionResponse = Nothing

        Try
            ' Skipping the call on a Nothing controller leaves response as Nothing.
            If transactionsController IsNot Nothing Then
                response = Await transactionsController.GetTransactionAsync(
                                                     transactionId,
                                                     cancellationToken)
            End If
        Catch ex As Exception
            ' The exception is reported, not rethrown, so execution continues to the return.
            Common.FixErrors.TrataErroAsync("PagarMeTransactions",
                                            "GetTransactionAsync",
                                            ex, True, "", False, "XX")
        End Try

        Return response
    End Function

End Class
