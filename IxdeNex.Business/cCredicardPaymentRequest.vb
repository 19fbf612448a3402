' Holds a card payment request: token, ride ID, card identifier, value as a string, force flag,
' location and CPF.
Imports System.Runtime.Serialization

Public Class cCredicardPaymentRequest
    <DataMember()> Public Property token As String
    <DataMember()> Public Property corridaID As String
    <DataMember()> Public Property userCardIDentifier As String
    <DataMember()> Public Property value As String
    <DataMember()> Public Property forcePayment As Integer
    ''' <summary>
    ''' Latitude and longitude start at zero when no position is supplied.
    ''' </summary>
    <DataMember()> Public Property latitude As Double = 0
    <DataMember()> Public Property longitude As Double = 0
    <DataMember()> Public Property cpf As String
End Class
