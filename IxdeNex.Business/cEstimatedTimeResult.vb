Imports System.Runtime.Serialization

''' <summary>
''' Same envelope shape as cParametersResult, with the estimated time and distance of a route
''' as result. result stays Nothing until it is assigned.
''' </summary>
<DataContract()>
Public Class cEstimatedTimeResult
    <DataMember()> Public Property success As Boolean
    <DataMember()> Public Property code As Integer
    <DataMember()> Public Property d As String
    <DataMember()> Public Property d1 As String = ""
    <DataMember()> Public Property d2 As String = ""
    <DataMember()> Public Property message As String
    <DataMember()> Public Property result As cEstimatedTime
End Class
