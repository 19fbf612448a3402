Imports System.Runtime.Serialization

''' <summary>
''' Request of getParameters. The area is found by name (area) or, when no name is given, by
''' the point latitude/longitude. formaPgtoList and motivoCancelamentoList ask for those lists
''' to be loaded with the parameters.
''' </summary>
<DataContract()>
Public Class cParametersRequest

    <DataMember()>
    Public Property token As String

    <DataMember()>
    Public Property codGarnevio As String

    <DataMember()>
    Public Property codEmpresa As String

    <DataMember()>
    Public Property area As String

    <DataMember()>
    Public Property lang As String

    <DataMember()>
    Public Property latitude As Double

    <DataMember()>
    Public Property longitude As Double

    <DataMember()>
    Public Property latitudeDestino As Double

    <DataMember()>
    Public Property longitudeDestino As Double

    <DataMember()>
    Public Property carType As Integer

    <DataMember()>
    Public Property formaPgtoList As Boolean

    <DataMember()>
    Public Property motivoCancelamentoList As Boolean

End Class
