Imports System.Runtime.Serialization

<DataContract()>
Public Class cRemoveCredicardRequest
    <DataMember()> Public Property token As String
    ''' <summary>
    ''' A string, as GetUserCardList stores UserCardIDentifier from row(3).ToString.
    ''' </summary>
    <DataMember()> Public Property userCardIDentifier As String
End Class
