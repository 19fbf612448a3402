' Stand-in for the gateway client library GatewayApiClient (namespace GatewayApiClient.DataContracts.EnumTypes),
' which NuGet does not serve: only the two enums the code uses. The values are the library's own numbers, because
' the code assigns and compares them as integers and stores them in the database.

Namespace GatewayApiClient.DataContracts.EnumTypes

    Public Enum CreditCardTransactionStatusEnum
        AuthorizedPendingCapture = 1
        NotAuthorized = 2
        ChargebackPreview = 3
        RefundPreview = 4
        DepositPreview = 5
        Captured = 6
        PartialCapture = 7
        Refunded = 8
        Voided = 9
        Deposited = 10
        OpenedPendindAuth = 11
        Chargedback = 12
        PendingVoid = 13
        Invalid = 14
        PartialAuthorize = 15
        PartialRefunded = 16
        OverCapture = 17
        PartialVoid = 18
        PendingRefund = 19
        UnScheduled = 20
        WithError = 99
    End Enum

    ' Numbered as in the library (there Amex = 4 and Diners = 5), since the brand travels as an integer.
    Public Enum CreditCardBrandEnum
        Visa = 1
        Mastercard = 2
        AmericanExpress = 4
        DinersClub = 5
    End Enum

End Namespace
