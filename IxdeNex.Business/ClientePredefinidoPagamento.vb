''' <summary>
''' Data holder for a client's name, email, company id and codaceso.
''' </summary>
Public Class ClientePredefinidoPagamento
    Public Property nome As String
    Public Property email As String
    Public Property empresa_id As Integer
    Public Property codaceso As Integer
End Class
