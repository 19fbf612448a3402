Imports System.Runtime.Serialization

''' <summary>
''' The position (latitude, longitude) to send to email. An empty lang is taken as "pt-br".
''' </summary>
<DataContract()>
Public Class cLocationToEmailRequest
    <DataMember()> Public Property token As String
    <DataMember()> Public Property email As String
    <DataMember()> Public Property lang As String
    <DataMember()> Public Property latitude As Double
    <DataMember()> Public Property longitude As Double
End Class
