Imports System.Runtime.Serialization

''' <summary>
''' Serialized body of the card-list call; token is its only member.
''' </summary>
<DataContract()>
Public Class cCredicardListRequest
    <DataMember()> Public Property token As String
End Class
