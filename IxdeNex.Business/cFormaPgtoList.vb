Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The payment methods a coop offers in an area, ordered by priority. Card methods carry the
''' user's stored cards in paymentList.
''' </summary>
<CollectionDataContract()>
Public Class cFormaPgtoList
    Inherits List(Of cFormaPgto)

    Private ConnectionString As String
    Public Loaded As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Loads the methods of CodGarnevio for the area PaID (or the origin area PaIDOrigin). A
    ''' procedure row per method and off-type mode: rows of the same sigla add their mode to
    ''' one method. Errors are logged and leave Loaded False.
    ''' </summary>
    Public Sub LoadInfo(CodGarnevio As String, PaID As Integer, UserID As Integer, Lang As String, CarType As Integer, Source As String, PaIDOrigin As Integer, PaIDDestiny As Integer)
        Dim Dao As New DataAccess(False)
        Dim lista As New List(Of Object)
        Dim Params As New List(Of IDbDataParameter)
        Try
            Dao.SetConnection(ConnectionString, Common.App.AppName)

            Params.Add(Dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            Params.Add(Dao.CreateInParam("@PaID", SqlDbType.Int, PaID))
            Params.Add(Dao.CreateInParam("@UserID", SqlDbType.Int, UserID))
            Params.Add(Dao.CreateInParam("@LanguageTag", SqlDbType.VarChar, Lang))
            Params.Add(Dao.CreateInParam("@CarType", SqlDbType.Int, CarType))
            Params.Add(Dao.CreateInParam("@Source", SqlDbType.VarChar, IIf(Source Is Nothing, "", Source)))
            Params.Add(Dao.CreateInParam("@PaIDOrigin", SqlDbType.Int, PaIDOrigin))
            Params.Add(Dao.CreateInParam("@PaIDDestiny", SqlDbType.Int, PaIDDestiny))

            If Dao.ExecReaderProcedure("usp_IxdeNex_GetFormaPgtoList", Params, lista) Then
                If Not lista Is Nothing Then
                    Clear()
                    ' Columns by position: Sigla, Descricao, RestExtra, Prioridade, DisableOFFType,
                    ' OffTypeValue, OffTypeDetail.
                    For i = 0 To lista.Count - 1
                        Dim Sigla As String = lista(i)(0)
                        Dim OffTypeValue As String = IIf(IsDBNull(lista(i)(5)), "", lista(i)(5))
                        Dim OffTypeDetail As String = IIf(IsDBNull(lista(i)(6)), "", lista(i)(6))
                        Dim DisableOFFType As Boolean = CBool(lista(i)(4)) OrElse String.IsNullOrEmpty(OffTypeValue)
                        Dim Forma As cFormaPgto = Me.FirstOrDefault(Function(f) f.sigla = Sigla)
                        If Forma Is Nothing Then
                            Add(New cFormaPgto(Sigla, lista(i)(1), IIf(IsDBNull(lista(i)(2)), "", lista(i)(2)), lista(i)(3), DisableOFFType, OffTypeValue, OffTypeDetail))
                        ElseIf Not DisableOFFType AndAlso Not Forma.offTypeModes.Contains(OffTypeValue) Then
                            Forma.offTypeModes.Add(OffTypeValue)
                            Forma.offTypeNodesDetails.Add(OffTypeDetail)
                        End If
                    Next
                    Sort(Function(a, b) a.Prioridade.CompareTo(b.Prioridade))
                    ' Card payment ("CS", or its code "32") lists the user's stored cards.
                    If UserID > 0 Then
                        For Each Forma In Me.Where(Function(f) f.sigla = "CS" OrElse f.sigla = "32")
                            Forma.paymentList.CL.GetUserCardList(UserID, CodGarnevio)
                        Next
                    End If
                    Loaded = Count > 0
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cFormaPgtoList", "LoadInfo", ex, True, "Erro ao carregar a lista de Formas de Pagamento", False, "XX")
        Finally
            If Dao IsNot Nothing Then
                Dao.Dispose()
                Dao = Nothing
            End If
            lista = Nothing
        End Try
    End Sub

End Class
