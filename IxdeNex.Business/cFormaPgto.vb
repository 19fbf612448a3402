' Describes a payment method as a data contract. The full constructor sets the identity fields and
' the priority. Unless off-type is disabled, it also records one off-type mode together with its
' detail.
Imports System.Runtime.Serialization

<DataContract>
Public Class cFormaPgto

    <DataMember>
    Public Property sigla As String

    <DataMember>
    Public Property descricao As String

    <DataMember>
    Public Property restExtra As String

    <DataMember>
    Public Property offTypeModes As New List(Of String)

    <DataMember>
    Public Property offTypeNodesDetails As New List(Of String)

    <DataMember>
    Public Property paymentList As New cFormaPgtoPaymentList

    ''' <summary>
    ''' This field has no DataMember, so the priority is left out of serialization.
    ''' </summary>
    Public Prioridade As Integer

    Public Sub New()

    End Sub

    Public Sub New(Sigla As String, Descricao As String, RestExtra As String, Prioridade As Integer, DisableOFFType As Boolean, OffTypeValue As String, OffTypeDetail As String)
        Me.sigla = Sigla
        Me.descricao = Descricao
        Me.restExtra = RestExtra
        Me.Prioridade = Prioridade
        ' The value and its detail are added together, which keeps both lists index-aligned. Both
        ' lists start empty here, so at most one pair is added.
        If Not DisableOFFType AndAlso Not offTypeModes.Contains(OffTypeValue) Then
            offTypeModes.Add(OffTypeValue)
            offTypeNodesDetails.Add(OffTypeDetail)
        End If
    End Sub

End Class
