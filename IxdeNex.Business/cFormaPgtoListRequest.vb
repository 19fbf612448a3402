Imports System.Runtime.Serialization

''' <summary>
''' Coordinates default to 0.0; an origin of 0/0 is treated by the caller as "not sent".
''' </summary>
<DataContract()>
Public Class cFormaPgtoListRequest
    <DataMember()> Public Property token As String
    <DataMember()> Public Property codGarnevio As String
    <DataMember()> Public Property lang As String
    <DataMember()> Public Property latitude As Double
    <DataMember()> Public Property longitude As Double
    <DataMember()> Public Property latitudeDestino As Double
    <DataMember()> Public Property longitudeDestino As Double
    <DataMember()> Public Property carType As Integer
End Class
