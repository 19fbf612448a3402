Imports System.Runtime.Serialization

<DataContract()>
Public Class InfoDispatchWebResponse
    <DataMember(Name:="success")>
    Public Property Success As Boolean
    <DataMember(Name:="returnCode")>
    Public Property ReturnCode As String
    <DataMember(Name:="description")>
    Public Property Description As String

    <DataMember(Name:="corrida")>
    Public Property Corrida As CorridaWeb
    <DataMember(Name:="linkSmsFollowDriver")>
    Public Property LinkSmsFollowDriver As Integer
    <DataMember(Name:="layout")>
    Public Property Layout As String
    ''' <summary>
    ''' Corrida starts as an empty CorridaWeb, so a response built in code always carries a ride
    ''' object, even when only success, returnCode and description are filled.
    ''' </summary>
    Public Sub New()
        Corrida = New CorridaWeb
    End Sub
End Class
