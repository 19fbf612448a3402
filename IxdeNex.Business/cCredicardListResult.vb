Imports System.Runtime.Serialization

''' <summary>
''' Same envelope shape as cParametersResult, with the user's stored cards as result. Unlike
''' the other results, result starts as an empty list, since callers fill it in place.
''' </summary>
<DataContract()>
Public Class cCredicardListResult
    <DataMember()> Public Property success As Boolean
    <DataMember()> Public Property code As Integer
    <DataMember()> Public Property d As String
    <DataMember()> Public Property d1 As String = ""
    <DataMember()> Public Property d2 As String = ""
    <DataMember()> Public Property message As String
    <DataMember()> Public Property result As New cEstoneCardList
End Class
