Imports System.Data.SqlClient
Imports GatewayApiClient.DataContracts.EnumTypes

''' <summary>
''' Result holder with public fields. Strings default to "" and the numeric codes to 0, so unset
''' values read as empty rather than Nothing.
''' </summary>
Public Class cEStoneResponse
    Public success As Boolean
    Public returnCode As String
    Public description As String = ""
    Public orderKey As Guid
    Public uniqueSequentialNumber As Long
    Public status As CreditCardTransactionStatusEnum
    Public instantBuyKey As Guid
    Public numeroAutorizacion As Long = 0
    Public numeroTransaccion As Long = 0
    Public codigoSeguimiento As Long = 0
    Public tokenTarjeta As String = ""

    ''' <summary>
    ''' These key strings, together with StatusValue and ErrorMessage, are the only fields
    ''' SavePagarmeHistory writes to the history.
    ''' </summary>
    Public CardTokenId As String = ""
    Public OrderKeyId As String = ""
    Public CustomerKeyId As String = ""

    'Usado para salvar o histórico
    Public StatusValue As String = ""

    Public Property ErrorMessage As String = ""

End Class
