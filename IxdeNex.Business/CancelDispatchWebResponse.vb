' Serializable result of cancelling a dispatch: a success flag, return code and description, sent
' under the camelCase names given in each DataMember.
Imports System.Runtime.Serialization

<DataContract()>
Public Class CancelDispatchWebResponse

    <DataMember(Name:="success")>
    Public Property Success As Boolean
    <DataMember(Name:="returnCode")>
    Public Property ReturnCode As String
    <DataMember(Name:="description")>
    Public Property Description As String

End Class
