Imports System.Runtime.Serialization

<DataContract()>
Public Class Position
    ''' <summary>
    ''' DataMember is given no Name here, so the serialized keys are the property names as written,
    ''' such as "Lat" and "Titulo".
    ''' </summary>
    <DataMember()>
    Public Property Lat As String
    <DataMember()>
    Public Property Lng As String
    <DataMember()>
    Public Property Datetime As DateTime
    <DataMember()>
    Public Property Titulo As String
    <DataMember()>
    Public Property Status As String

    ''' <summary>
    ''' The short form leaves Titulo and Status as Nothing. Coordinates are kept as the strings
    ''' given and are never parsed.
    ''' </summary>
    Public Sub New(Lat As String, Lng As String, Datetime As DateTime)
        Me.Lat = Lat
        Me.Lng = Lng
        Me.Datetime = Datetime
    End Sub

    Public Sub New(Lat As String, Lng As String, Datetime As DateTime, titulo As String, status As String)
        Me.Lat = Lat
        Me.Lng = Lng
        Me.Datetime = Datetime
        Me.Titulo = titulo
        Me.Status = status
    End Sub
End Class
