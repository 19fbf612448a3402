Imports System.Runtime.Serialization

''' <summary>
''' Extends the syroLor.Service request of the same name and adds the camelCase wire fields below.
''' </summary>
<DataContract()>
Public Class GetSmartbotFormaPgtoListRequest
    Inherits IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListRequest

    Sub New()

    End Sub

    ''' <summary>
    ''' The wire name is "codGarnevio", and clients must send it exactly.
    ''' </summary>
    <DataMember(Name:="codGarnevio")>
    Public Property CodGarnevio As String
    <DataMember(Name:="appToken")>
    Public Property AppToken As String
    <DataMember(Name:="appUID")>
    Public Property AppUID As String


End Class
