Imports System.Runtime.Serialization

''' <summary>
''' Exposes the syroLor.Service response under this namespace as a data contract.
''' </summary>
<DataContract()>
Public Class GetSmartbotFormaPgtoListResponse
    Inherits IxdeNex.Business.syroLor.Service.GetSmartbotFormaPgtoListResponse


    Sub New()

    End Sub


End Class
