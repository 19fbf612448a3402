' Holds the result of a call: a success flag, a code, a message, a result and the extra strings d,
' d1 and d2.
Imports System.Runtime.Serialization

<DataContract()>
Public Class cFCMGoogleResult

    <DataMember()> Public Property success As Boolean
    <DataMember()> Public Property code As Integer
    <DataMember()> Public Property d As String

    ''' <summary>
    ''' d1 and d2 start as empty strings, unlike d, which stays Nothing until it is set.
    ''' </summary>
    <DataMember()> Public Property d1 As String = ""
    <DataMember()> Public Property d2 As String = ""
    <DataMember()> Public Property message As String

    <DataMember()> Public Property result As String

End Class
