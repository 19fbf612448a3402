''' <summary>
''' Data holder for a postal address used with Pagar.me payments, with field names kept in
''' snake_case.
''' </summary>
Public Class EnderecoClienteParaPagamentoPagarMe
    Public Property postal_code As String
    Public Property line_1 As String
    Public Property state As String
    Public Property city As String
    Public Property country As String
End Class
