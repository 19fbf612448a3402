''' <summary>
''' Data holder linking a client and a company to a Pagar.me card id and customer id, with expiry
''' month and year kept as strings.
''' </summary>
Public Class CartaoDoClientePagarMe
    Public Property id_cliente As Integer
    Public Property id_empresa As Integer
    Public Property id_cartao_pagarme As String
    Public Property id_cliente_pagarme As String
    Public Property nome_impresso_no_cartao As String
    Public Property validade_mes As String
    Public Property validade_ano As String
    Public Property final_cartao As String

End Class
