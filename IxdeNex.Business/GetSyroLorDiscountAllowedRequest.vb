Imports System.Runtime.Serialization

''' <summary>
''' Extends the syroLor.Service request of the same name with the codGarnevio wire field.
''' </summary>
<DataContract()>
Public Class GetSyroLorDiscountAllowedRequest
    Inherits IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequest


    Sub New()

    End Sub

    <DataMember(Name:="codGarnevio")>
    Public Property CodGarnevio As String

End Class
