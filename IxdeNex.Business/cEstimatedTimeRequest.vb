Imports System.Runtime.Serialization

''' <summary>
''' Request of getEstimatedTime. source chooses the routing provider: 1 = Google, 2 = Here.
''' </summary>
<DataContract()>
Public Class cEstimatedTimeRequest

    <DataMember()>
    Public Property token As String

    <DataMember()>
    Public Property source As Integer

    <DataMember()>
    Public Property latitude As Double

    <DataMember()>
    Public Property longitude As Double

    <DataMember()>
    Public Property latitudeDestino As Double

    <DataMember()>
    Public Property longitudeDestino As Double

End Class
