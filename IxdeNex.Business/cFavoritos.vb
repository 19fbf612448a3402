' Holds one saved favorite address with its coordinates, title, type and creation time, and marks
' each property for data contract serialization. The full constructor turns the creation Date into
' fixed-pattern text, so datainc holds a string rather than a Date.
Imports System.Runtime.Serialization

Public Class cFavoritos
    Const ConnectionTimeout = 10
    <DataMember()> Public Property favoritoID As Integer
    <DataMember()> Public Property titulo As String
    <DataMember()> Public Property rua As String
    <DataMember()> Public Property numero As String
    <DataMember()> Public Property complemento As String
    <DataMember()> Public Property referencia As String
    <DataMember()> Public Property bairro As String
    <DataMember()> Public Property cidade As String
    <DataMember()> Public Property estado As String
    <DataMember()> Public Property latitude As Double
    <DataMember()> Public Property longitude As Double
    <DataMember()> Public Property datainc As String
    <DataMember()> Public Property favoritoTypeId As Integer
    ''' <summary>
    ''' Leaves the IDs at 0, the coordinates at 0.0 and the text fields at Nothing.
    ''' </summary>
    Sub New()
    End Sub
    Sub New(favoritoID As Integer, rua As String, numero As String, complemento As String, referencia As String, bairro As String, cidade As String, estado As String, latitude As Double, longitude As Double, datainc As Date, titulo As String, favoritoTypeId As Integer)
        Me.favoritoID = favoritoID
        Me.rua = rua
        Me.numero = numero
        Me.complemento = complemento
        Me.referencia = referencia
        Me.bairro = bairro
        Me.cidade = cidade
        Me.estado = estado
        Me.latitude = latitude
        Me.longitude = longitude
        ' The pattern gives a two-digit day and month and a 24-hour clock, so 3 PM appears as 15;
        ' the slash follows the current culture's date separator.
        Me.datainc = Format(datainc, "dd/MM/yyyy HH:mm:ss")
        Me.titulo = titulo
        Me.favoritoTypeId = favoritoTypeId
    End Sub
    Public Sub close()

    End Sub

End Class
