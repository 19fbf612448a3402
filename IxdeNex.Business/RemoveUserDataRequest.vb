' Defines the wire shapes for a remove-user-data call: a request with token and deleteToken, and a
' result with status, code, message and extra string fields.
Imports System.Runtime.Serialization

<DataContract()>
Public Class RemoveUserDataResult
    <DataMember(Name:="success")>
    Public Property Success As Boolean
    <DataMember(Name:="code")>
    Public Property Code As Integer
    <DataMember(Name:="d")>
    Public Property D As String
    ''' <summary>
    ''' Unlike D, D1 and D2 start as empty strings.
    ''' </summary>
    <DataMember(Name:="d1")>
    Public Property D1 As String = ""
    <DataMember(Name:="d2")>
    Public Property D2 As String = ""
    <DataMember(Name:="message")>
    Public Property Message As String
End Class
<DataContract()>
Public Class RemoveUserDataRequest
    <DataMember(Name:="token")>
    Public Property Token As String
    <DataMember(Name:="deleteToken")>
    Public Property DeleteToken As String
End Class
