''' <summary>
''' Data holder for a subscription linked to a client and a company. If they are never set,
''' data_assinatura reads 1900-01-01, and the discounted value and id_pagamento_pagarme read zero.
''' </summary>
Public Class AssinaturaDoClientePagarMe
    Public Property id_pagarme As String
    Public Property id_cliente As Integer
    Public Property id_empresa As Integer
    Public Property tipo_pagamento As String
    Public Property qtd_parcelas_do_credito As Integer
    Public Property data_assinatura As DateTime = #1900-01-01#
    Public Property nome_assinatura As String
    Public Property valor_descontando_subsidios_do_meio As Decimal = 0D
    Public Property id_pagamento_pagarme As Integer = 0
    Public Property status_second_pagarme As String


End Class
