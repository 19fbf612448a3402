Imports System.Runtime.Serialization

''' <summary>
''' Wire contract for one ride message. The short DataMember names are the serialized keys; for
''' example, the message text travels as "m" and the ride id as "ci".
''' </summary>
<DataContract()>
Public Class CorridaMensagemWeb
    <DataMember(Name:="mi")>
    Public Property MI As Integer
    <DataMember(Name:="ci")>
    Public Property CI As Integer
    <DataMember(Name:="m")>
    Public Property M As String
    <DataMember(Name:="dh")>
    Public Property DH As String ' DateTime
    <DataMember(Name:="mo")>
    Public Property MO As String ' int

    Public Sub New()

    End Sub

    Public Sub New(MensagemId As Integer, CorridaId As Integer, Mensagem As String, DataHora As String, Origem As Integer)
        Me.MI = MensagemId
        Me.CI = CorridaId
        Me.M = Mensagem
        Me.DH = DataHora
        ' Origem is an Integer but MO is a String, so the value is converted implicitly; for
        ' example, 3 is stored as "3". DH likewise keeps the date-time as the text passed in.
        Me.MO = Origem
    End Sub
End Class


''' <summary>
''' Collection contract, so a list of messages serializes as a collection of CorridaMensagemWeb
''' items.
''' </summary>
<CollectionDataContract()>
Public Class CorridaMensagemWebList
    Inherits List(Of CorridaMensagemWeb)

End Class
