' Carries an account's name, email, password, cellphone, codes and active flag as a data contract
' with lowercase JSON-style member names.
Imports System.Runtime.Serialization

<DataContract>
Public Class AccountValidateAndEditRequest
    <DataMember(Name:="name")> Public Property Name As String
    <DataMember(Name:="email")> Public Property Email As String
    <DataMember(Name:="password")> Public Property Password As String
    <DataMember(Name:="cellphone")> Public Property Cellphone As String
    ''' <summary>
    ''' Code is an Integer, while CodigoSS keeps its value as a string.
    ''' </summary>
    <DataMember(Name:="code")> Public Property Code As Integer
    <DataMember(Name:="codigoSS")> Public Property CodigoSS As String
    <DataMember(Name:="active")> Public Property Active As Boolean

    Public Sub New()

    End Sub

End Class
