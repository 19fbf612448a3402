Imports System.Runtime.Serialization

''' <summary>
''' code: 200 sent, 400 bad request, 401 invalid token, 0 until answered.
''' </summary>
<DataContract()>
Public Class cLocationToEmailResult
    <DataMember()> Public Property success As Boolean
    <DataMember()> Public Property code As Integer
    <DataMember()> Public Property message As String
    <DataMember()> Public Property d As String
End Class
