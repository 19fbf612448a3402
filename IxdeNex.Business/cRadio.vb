' Describes a radio entry as a data-contract type and assigns a radio to a Corrida through
' usp_IxdeNex_SetRadio. SetRadio sends both ids, reads a status number from the result rows plus
' three text output parameters, and packs them into one tuple; the parameterless constructor
' exists for serialization.
Imports System.Runtime.Serialization

<DataContract>
Public Class cRadio

    <DataMember>
    Public Property Id As Integer

    <DataMember>
    Public Property Numero As Double

    <DataMember>
    Public Property Nome As String

    <DataMember>
    Public Property Ativo As Boolean

    Sub New()
        ' Construtor padrao para o xml
    End Sub

    Sub New(Id As Integer, Numero As Double, Nome As String, Ativo As Boolean)
        Me.Id = Id
        Me.Numero = Numero
        Me.Nome = Nome
        Me.Ativo = Ativo
    End Sub

#Region "StoredProcedures"

    Public Shared Function SetRadio(CorridaId As Integer, RadioId As Integer) As Tuple(Of Integer, String, String, String)

        Dim db As New DVO.Core.DataAccess.DataAccess(TXONSQLConnection)
        Dim arrParam As New List(Of IDbDataParameter)
        Dim arrRetorno As New List(Of Object)
        Dim Retorno As Integer = -1

        ' This default of (-1, "", "", "") is what callers get on any exception, when no rows come
        ' back, when the status is -1 or lower, or when @Return's Value is Nothing.
        Dim ReturnResource As Tuple(Of Integer, String, String, String) = New Tuple(Of Integer, String, String, String)(-1, "", "", "")

        Try

            arrParam.Add(db.CreateInParam("@CorridaID", SqlDbType.Int, CorridaId))
            arrParam.Add(db.CreateInParam("@RadioID", SqlDbType.Int, RadioId))
            ' The three output parameters are read back only after the procedure runs, each sized
            ' for up to 4000 characters.
            Dim Message = db.CreateOutPutParam("@Return", SqlDbType.VarChar, arrParam, 4000)
            Dim ReturnD1 = db.CreateOutPutParam("@ReturnD1", SqlDbType.VarChar, arrParam, 4000)
            Dim ReturnD2 = db.CreateOutPutParam("@ReturnD2", SqlDbType.VarChar, arrParam, 4000)

            Dim Status As DVO.Core.DataAccess.DataAccess.DataAccessStatus

            If db.ExecReaderProcedure("usp_IxdeNex_SetRadio", arrParam, arrRetorno, False, Status) Then

                If arrRetorno IsNot Nothing AndAlso arrRetorno.Count > 0 Then

                    ' Only the first column of the last row is kept as the status.
                    For Each obj In arrRetorno
                        Retorno = obj(0)
                    Next

                    If Retorno > -1 AndAlso Message.Value IsNot Nothing Then
                        ReturnResource = New Tuple(Of Integer, String, String, String)(Retorno, IIf(Message.Value IsNot Nothing, Message.Value, ""), IIf(ReturnD1.Value IsNot Nothing, ReturnD1.Value, ""), IIf(ReturnD2.Value IsNot Nothing, ReturnD2.Value, ""))
                    End If

                End If

            End If

        Catch ex As Exception
            ' The error is logged with the Corrida id and then swallowed, so callers only ever see
            ' the default tuple on failure.
            Common.FixErrors.TrataErroAsync("cCorrida", "SetPayment", ex, True, "CorridaID: " & CorridaId, False, "XX")
        End Try

        Return ReturnResource

    End Function

#End Region


End Class
