' Holds a credit card registration: card data, holder, CPF and location as serialized members,
' plus address fields outside the contract. SetDebugValues fills those address fields and the
' birthday, and GetMaskedCreditCardNumber builds a display form of the number.
Imports System.Runtime.Serialization

<DataContract>
Public Class cCredicardRequest
    <DataMember()> Public Property token As String
    <DataMember()> Public Property creditCardBrand As Integer
    <DataMember()> Public Property creditCardNumber As String
    <DataMember()> Public Property expMonth As Integer
    <DataMember()> Public Property expYear As Integer
    <DataMember()> Public Property holderName As String
    <DataMember()> Public Property securityCode As Integer
    <DataMember()> Public Property softDescriptorText As String
    <DataMember()> Public Property cpf As String
    <DataMember()> Public Property latitude As Double
    <DataMember()> Public Property birthday As Date
    <DataMember()> Public Property longitude As Double
    ''' <summary>
    ''' These address properties have no DataMember, so the DataContract serializer neither writes
    ''' nor reads them.
    ''' </summary>
    Public Property City As String
    Public Property Complement As String
    Public Property Country As String
    Public Property District As String
    Public Property Number As String
    Public Property State As String
    Public Property Street As String
    Public Property ZipCode As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Overwrites the address and birthday with fixed sample values; card data, CPF and location
    ''' are left as they are.
    ''' </summary>
    Public Sub SetDebugValues()
        Me.City = "Rio de Janeiro"
        Me.Complement = ""
        Me.Country = "Brazil"
        Me.District = "Centro"
        Me.Number = "100"
        Me.State = "RJ"
        Me.Street = "Rua Exemplo"
        Me.ZipCode = "00000-000"
        Me.birthday = New Date(1980, 4, 4)
    End Sub

    ''' <summary>
    ''' For "1234567890123456", showOnly gives "**** 3456"; otherwise it gives "123456****3456". A
    ''' number under ten characters gives "", and a null number throws inside the Try, which also
    ''' returns "".
    ''' </summary>
    Public Function GetMaskedCreditCardNumber(showOnly As Boolean) As String
        Dim ret As String = ""
        Try
            If creditCardNumber.Length >= 10 Then
                If showOnly Then
                    ret = "**** " & creditCardNumber.Substring(creditCardNumber.Length - 4, 4)
                Else
                    ret = creditCardNumber.Substring(0, 6) & "****" & creditCardNumber.Substring(creditCardNumber.Length - 4, 4)
                End If
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function

End Class
