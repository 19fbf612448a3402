Imports System.Runtime.Serialization

''' <summary>
''' Moves the ride corridaId from the stored card userCardIDentifier to newUserCardIDentifier.
''' </summary>
<DataContract()>
Public Class cChangeCredicardRequest
    <DataMember()> Public Property token As String
    <DataMember()> Public Property corridaId As Integer
    <DataMember()> Public Property userCardIDentifier As String
    <DataMember()> Public Property newUserCardIDentifier As String
End Class
