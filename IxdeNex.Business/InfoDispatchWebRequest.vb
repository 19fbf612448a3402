Imports System.Runtime.Serialization

''' <summary>
''' Request contract whose serialized keys are the camelCase DataMember names; for example,
''' CorridaId travels as "corridaId". No field has a default value.
''' </summary>
<DataContract()>
Public Class InfoDispatchWebRequest
    <DataMember(Name:="corridaId")>
    Public Property CorridaId As Integer
    <DataMember(Name:="identifier")>
    Public Property Identifier As String
    <DataMember(Name:="token")>
    Public Property Token As String
    <DataMember(Name:="appUID")>
    Public Property AppUID As String
    <DataMember(Name:="localCode")>
    Public Property LocalCode As String
End Class
