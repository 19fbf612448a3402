' Maps a product's id, redirect URL and editable-billing-address flag to snake_case keys for
' DataContract serialization.
Imports System.Runtime.Serialization

<DataContract>
Public Class ProductPagarme
    <DataMember(Name:="id")>
    Public Property id As String

    <DataMember(Name:="redirect_url")>
    Public Property redirectURL As String

    <DataMember(Name:="billing_address_editable")>
    Public Property billingAddressEditable As Boolean
End Class
