Imports System.Runtime.Serialization

''' <summary>
''' Result of the stored-card operations (add, look up, remove, change). code carries the
''' procedure's @Return value (-1 until it answers) and d, d1, d2 the message in Portuguese,
''' English and Spanish. eStoneCard starts as an empty card so callers can fill it in place.
''' </summary>
<DataContract()>
Public Class cEStoneResult

    <DataMember()>
    Public Property success As Boolean

    <DataMember()>
    Public Property code As Integer

    <DataMember()>
    Public Property message As String

    <DataMember()>
    Public Property d As String

    <DataMember()>
    Public Property d1 As String

    <DataMember()>
    Public Property d2 As String

    <DataMember()>
    Public Property eStoneCard As New cEstoneCard

End Class
