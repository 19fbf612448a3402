' Builds Pagar.me SDK clients from basic-auth credentials and a referer name, and hands out the
' SDK's orders, tokens, customers, transactions and charges controllers. Each controller getter
' builds a brand-new client through GetClient and returns one controller property from it. Nothing
' is cached or shared between calls. Every exception is passed to FixErrors.TrataErroAsync and not
' rethrown, so each method returns Nothing on failure and callers must check for it.
Imports IxdeNex.Business.Common
Imports PagarmeApiSDK.Standard
Imports PagarmeApiSDK.Standard.Authentication
Imports PagarmeApiSDK.Standard.Controllers

Public Class PagarMeClient

    ''' <summary>
    ''' Chains the SDK builders: the credentials are wrapped in a BasicAuthModel, the referer name
    ''' is added, then Build is called. The result is Nothing if any step throws.
    ''' </summary>
    Public Shared Function GetClient(basicAuthUserName As String, basicAuthPassword As String, serviceRefererName As String) As PagarmeApiSDKClient

        Dim client As PagarmeApiSDKClient = Nothing

        Try

            client = New PagarmeApiSDKClient.Builder().BasicAuthCredentials(New BasicAuthModel.Builder(basicAuthUserName, basicAuthPassword
            ).Build()).ServiceRefererName(serviceRefererName
            ).Build()

        Catch ex As Exception

            ' The error is reported here and swallowed, so client stays Nothing and the caller
            ' gets Nothing back.
            FixErrors.TrataErroAsync("PagarMeClient", "GetClient", ex, True, "", False, "XX")

        End Try

        Return client

    End Function

    ''' <summary>
    ''' The password and referer default to empty strings, which are passed to the builder
    ''' unchanged. A new client is built on every call, so repeated calls never reuse credentials or
    ''' connections.
    ''' </summary>
    Public Shared Function GetClientOrdersController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As IOrdersController

        Dim orderController As IOrdersController = Nothing

        Try

            Dim client As PagarmeApiSDKClient = GetClient(basicAuthUserName, basicAuthPassword, serviceRefererName)

            ' GetClient returns Nothing after its own error handling, so this guard keeps the
            ' result Nothing instead of raising a null reference here.
            If client IsNot Nothing Then
                orderController = client.OrdersController
            End If

        Catch ex As Exception

            FixErrors.TrataErroAsync("PagarMeClient", "GetClientOrdersController", ex, True, "", False, "XX")

        End Try

        Return orderController

    End Function

    ''' <summary>
    ''' Follows the same pattern as GetClientOrdersController, returning a fresh client's
    ''' TokensController, or Nothing on failure.
    ''' </summary>
    Public Shared Function GetClientTokensController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As ITokensController

        Dim tokensController As ITokensController = Nothing

        Try

            Dim client As PagarmeApiSDKClient = GetClient(basicAuthUserName, basicAuthPassword, serviceRefererName)

            If client IsNot Nothing Then
                tokensController = client.TokensController
            End If

        Catch ex As Exception

            FixErrors.TrataErroAsync("PagarMeClient", "GetClientTokensController", ex, True, "", False, "XX")

        End Try

        Return tokensController

    End Function

    ''' <summary>
    ''' Returns a fresh client's CustomersController rather than a tokens controller, or Nothing if
    ''' the client could not be built.
    ''' </summary>
    Public Shared Function GetCustomersTokensController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As ICustomersController

        Dim customersController As ICustomersController = Nothing

        Try

            Dim client As PagarmeApiSDKClient = GetClient(basicAuthUserName, basicAuthPassword, serviceRefererName)

            If client IsNot Nothing Then
                customersController = client.CustomersController
            End If

        Catch ex As Exception

            FixErrors.TrataErroAsync("PagarMeClient", "GetCustomersTokensController", ex, True, "", False, "XX")

        End Try

        Return customersController

    End Function

    ''' <summary>
    ''' Returns a fresh client's TransactionsController, or Nothing when GetClient fails.
    ''' </summary>
    Public Shared Function GetCustomersTransactionsController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As ITransactionsController

        Dim transactionsController As ITransactionsController = Nothing

        Try

            Dim client As PagarmeApiSDKClient = GetClient(basicAuthUserName, basicAuthPassword, serviceRefererName)

            If client IsNot Nothing Then
                transactionsController = client.TransactionsController
            End If

        Catch ex As Exception

            FixErrors.TrataErroAsync("PagarMeClient", "GetCustomersTransactionsController", ex, True, "", False, "XX")

        End Try

        Return transactionsController

    End Function

    ''' <summary>
    ''' Returns a fresh client's ChargesController. GetClient handles its own errors, so this Try
    ''' only catches failures raised while reading the controller.
    ''' </summary>
    Public Shared Function GetChargesTokensController(basicAuthUserName As String, Optional basicAuthPassword As String = "", Optional serviceRefererName As String = "") As IChargesController

        Dim chargesController As IChargesController = Nothing

        Try

            Dim client As PagarmeApiSDKClient = GetClient(basicAuthUserName, basicAuthPassword, serviceRefererName)

            If client IsNot Nothing Then
                chargesController = client.ChargesController
            End If

        Catch ex As Exception

            FixErrors.TrataErroAsync("PagarMeClient", "GetChargesTokensController", ex, True, "", False, "XX")

        End Try

        Return chargesController

    End Function


End Class
