Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The ride-cancellation reasons a coop offers in an area, ordered by priority, in the
''' caller's language.
''' </summary>
<CollectionDataContract()>
Public Class cMotivoCancelamentoList
    Inherits List(Of cMotivoCancelamento)

    Private ConnectionString As String
    Public Loaded As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Replaces the list with the reasons of CodGarnevio for the area PaID. Errors are logged
    ''' and leave Loaded False.
    ''' </summary>
    Public Sub LoadInfo(CodGarnevio As String, PaID As Integer, UserID As Integer, Lang As String)
        Dim Dao As New DataAccess(False)
        Dim lista As New List(Of Object)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Dao.SetConnection(ConnectionString, Common.App.AppName)

            Params.Add(Dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            Params.Add(Dao.CreateInParam("@PaID", SqlDbType.Int, PaID))
            Params.Add(Dao.CreateInParam("@UserID", SqlDbType.Int, UserID))
            Params.Add(Dao.CreateInParam("@LanguageTag", SqlDbType.VarChar, Lang))

            If Dao.ExecReaderProcedure("usp_IxdeNex_GetMotivoCancelamentoList", Params, lista) Then
                If Not lista Is Nothing Then
                    Clear()
                    ' Columns by position: id, descricao, Prioridade.
                    For i = 0 To lista.Count - 1
                        Add(New cMotivoCancelamento(CInt(lista(i)(0)), CStr(lista(i)(1)), CInt(lista(i)(2))))
                    Next
                    Loaded = True
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cMotivoCancelamentoList", "LoadInfo", ex, True, "Erro ao carregar a lista de Motivos de Cancelamento", False, "XX")
        Finally
            If Dao IsNot Nothing Then
                Dao.Dispose()
                Dao = Nothing
            End If
            lista = Nothing
        End Try
    End Sub

End Class
