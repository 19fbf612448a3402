' Wraps the Pagar.me SDK tokens controller in shared helpers that catch its exceptions instead of
' passing them on. A caller first builds a controller with GetController, then hands it to
' CreateTokenAsync or GetTokenAsync along with the public key. Both helpers return Nothing when
' the controller is Nothing or the call fails, so callers must test the result.
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Controllers
Imports PagarMe.Standard.Bll.PagarMeClient

Public Class PagarMeTokens

    ''' <summary>
    ''' Get Tokens Controller Instance
    ''' </summary>
    ''' <returns>Tokens Controller instance</returns>
    Public Shared Function GetController(
            ByVal basicAuthUserName As String,
            Optional ByVal basicAuthPassword As String = "",
            Optional ByVal serviceRefererName As String = "") As ITokensController

        ' Credentials are passed straight through, and the optional password and referer default
        ' to empty strings rather than Nothing.
        Return PagarMeClient.GetClientTokensController(
                    basicAuthUserName, basicAuthPassword, serviceRefererName)

    End Function


    ''' <summary>
    ''' Creates a Token based on the given options.
    ''' </summary>
    ''' <returns>Returns the GetTokenResponse response from the API call.</returns>
    Public Shared Async Function CreateTokenAsync(
            ordersController As ITokensController,
            publicKey As String,
            request As CreateTokenRequest,
            Optional idempotencyKey As String = Nothing,
         Optional cancellationToken As System.Threading.CancellationToken = Nothing) _
          As Task(Of GetTokenResponse)
        Dim response As GetTokenResponse = Nothing

        Try
            ' With a Nothing controller no request is made and response stays Nothing, which the
            ' caller cannot tell apart from a failed call.
            If ordersController IsNot Nothing Then
                response = Await ordersController.CreateTokenAsync(
                                                     publicKey,
                                                     request,
                                                     idempotencyKey,
                                                     cancellationToken)
            End If
        Catch ex As Exception
            ' The error is reported here instead of rethrown, so the method finishes normally and
            ' returns response, which is still Nothing because the assignment never happened.
            Common.FixErrors.TrataErroAsync("PagarMeTokens",
                                            "CreateTokenAsync",
                                            ex, True, "", False, "XX")
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Gets an existing token returns an instance of GetTokenResponse.
    ''' </summary>
    ''' <returns>Returns the GetTokenResponse response from the API call.</returns>
    Public Shared Async Function GetTokenAsync(
            ordersController As ITokensController,
            id As String,
            publicKey As String,
            Optional cancellationToken As System.Threading.CancellationToken = Nothing) _
          As Task(Of GetTokenResponse)
        Dim response As GetTokenResponse = Nothing

        Try
            ' This is the same guard as in CreateTokenAsync: a Nothing controller yields a Nothing
            ' result.
            If ordersController IsNot Nothing Then
                response = Await ordersController.GetTokenAsync(
                                                     id,
                                                     publicKey,
                                                     cancellationToken)
            End If
        Catch ex As Exception
            ' Lookup errors are reported here and reach the caller only as a Nothing result.
            Common.FixErrors.TrataErroAsync("PagarMeTokens",
                                            "GetTokenAsync",
                                            ex, True, "", False, "XX")
        End Try

        Return response
    End Function

End Class
