Imports System.Runtime.Serialization

''' <summary>
''' Exposes the syroLor.Service response under this namespace as a data contract.
''' </summary>
<DataContract()>
Public Class GetSyroLorDiscountAllowedRequestResponse
    Inherits IxdeNex.Business.syroLor.Service.GetSyroLorDiscountAllowedRequestResponse

    Sub New()

    End Sub

End Class
