' Carries the login and codGarnevio wire fields, which both default to empty strings.
Imports System.Runtime.Serialization

<DataContract()>
Public Class RecoveryUserPasswordWithParamsRequest

    <DataMember(Name:="login")>
    Public Property Login As String = ""
    <DataMember(Name:="codGarnevio")>
    Public Property CodGarnevio As String = ""

End Class
