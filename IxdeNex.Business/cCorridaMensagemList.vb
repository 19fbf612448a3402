Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The chat messages of one ride (cCorrida.corridaMensagemList, cResponse.M).
''' </summary>
<CollectionDataContract()>
Public Class cCorridaMensagemList
    Inherits List(Of cCorridaMensagem)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces the list with the messages of ride CorridaId whose id is above MensagemId (the
    ''' last one the caller already has). Each message carries CorridaIdSource, the ride id the
    ''' app knows. On a failed call or an exception the list is left as it was.
    ''' </summary>
    Public Sub LoadInfo(CorridaId As Integer, CorridaIdSource As Integer, MensagemId As Integer)
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim Results As New List(Of Object)
        Try
            Params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, CorridaId))
            Params.Add(DA.CreateInParam("@MensagemID", SqlDbType.Int, MensagemId))

            If DA.ExecReaderProcedure("usp_IxdeNex_GetDispatchMessage_Select", Params, Results, False) Then
                Me.Clear()
                If Results IsNot Nothing Then
                    ' Columns by position: MensagemID, Mensagem, DataHora, Origem.
                    For Each row In Results
                        Me.Add(New cCorridaMensagem(row(0), CorridaIdSource, row(1), row(2).ToString, row(3)))
                    Next
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cCorridaMensagemList", "LoadInfo", ex, True, "CorridaID: " & CorridaId & " / MensagemID: " & MensagemId, False, "XX")
        Finally
            DA.Dispose()
        End Try
    End Sub

End Class
