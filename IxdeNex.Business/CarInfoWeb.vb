' Serializable car description whose four string members default to empty strings rather than
' Nothing.
Imports System.Runtime.Serialization

<DataContract>
Public Class CarInfoWeb


    <DataMember(Name:="marca")>
    Public Property Marca As String = ""
    ''' <summary>
    ''' Wire names differ in case: Modelo and Placa start uppercase, while marca and fullInfo do
    ''' not.
    ''' </summary>
    <DataMember(Name:="Modelo")>
    Public Property Modelo As String = ""
    <DataMember(Name:="Placa")>
    Public Property Placa As String = ""
    <DataMember(Name:="fullInfo")>
    Public Property FullInfo As String = ""
End Class
