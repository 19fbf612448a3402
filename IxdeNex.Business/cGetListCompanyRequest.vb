' Defines two lookup requests keyed by codGarnevio and code. The second one adds a contract name
' to the cost-center name.
Imports System.Runtime.Serialization

''' <summary>
''' The contract name starts with a lowercase "c", so the wire name differs from the class name.
''' </summary>
<DataContract(Name:="cGetListCompanyCCRequest")>
Public Class CGetListCompanyCCRequest

    <DataMember(Name:="codGarnevio")> Public Property CodGarnevio As String
    <DataMember(Name:="code")> Public Property Code As String
    <DataMember(Name:="nameCC")> Public Property NameCC As String

    Public Sub New()
    End Sub
End Class
''' <summary>
''' This has the same three members as the class above, plus nameCCContract.
''' </summary>
<DataContract(Name:="cGetListCompanyCCContractRequest")>
Public Class CGetListCompanyCCContractRequest

    <DataMember(Name:="codGarnevio")> Public Property CodGarnevio As String
    <DataMember(Name:="code")> Public Property Code As String
    <DataMember(Name:="nameCC")> Public Property NameCC As String
    <DataMember(Name:="nameCCContract")> Public Property NameCCContract As String

    Public Sub New()
    End Sub
End Class
