Imports System.Runtime.Serialization

''' <summary>
''' Same envelope shape as cParametersResult, with the payment methods as result. result stays
''' Nothing until it is assigned.
''' </summary>
<DataContract()>
Public Class cFormaPgtoListResult
    <DataMember()> Public Property success As Boolean
    <DataMember()> Public Property code As Integer
    <DataMember()> Public Property d As String
    <DataMember()> Public Property d1 As String = ""
    <DataMember()> Public Property d2 As String = ""
    <DataMember()> Public Property message As String
    <DataMember()> Public Property result As cFormaPgtoList
End Class
