Imports System.Runtime.Serialization

''' <summary>
''' A log line sent by a coop's dispatch server (SetLogInfo).
''' </summary>
<DataContract()>
Public Class SetLogRequest

    <DataMember()>
    Public Property Token As String

    <DataMember()>
    Public Property CodGarnevio As String

    <DataMember()>
    Public Property Info As String

End Class
