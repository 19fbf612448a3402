' Fills the list with cRadio objects from the usp_IxdeNex_GetRadios stored procedure, filtered by
' CodGarnevio and PaID, on the connection string given to the constructor. LoadInfo builds each
' cRadio from the first four columns of a returned row and sets Loaded only when at least one row
' comes back.
Imports System.Runtime.Serialization
Imports DVO.Core
Imports DVO.Core.DataAccess

<CollectionDataContract()>
Public Class cRadioList
    Inherits List(Of cRadio)
    Dim lockLoadInfo As New Object
    Dim Loading As Boolean = False
    Dim ConnectionString As String
    Public Loaded As Boolean = False

    Sub New()

    End Sub

    Sub New(ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    Public Sub LoadInfo(CodGarnevio As String, LastUpdateDate As Date, PaID As Integer)
        ' A call made while another load is running returns at once without waiting on the lock,
        ' so it adds no rows.
        If Loading = True Then Exit Sub
        SyncLock lockLoadInfo
            Loading = True
            Dim DA As New DataAccess(False)
            Dim Results As New List(Of Object)
            Dim Params As New List(Of IDbDataParameter)
            Dim ResultsPA As New List(Of Object)
            Try
                If LastUpdateDate = Nothing Then LastUpdateDate = DataAccess.MinValueDateTime
                DA.SetConnection(ConnectionString, Common.App.AppName)
                Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))

                Params.Add(DA.CreateInParam("@PaID", SqlDbType.Int, PaID))

                If DA.ExecReaderProcedure("usp_IxdeNex_GetRadios", Params, Results, False) Then
                    If Results IsNot Nothing AndAlso Results.Count > 0 Then
                        For i = 0 To Results.Count - 1
                            ' Rows are appended to the existing items and never replace them, so
                            ' each successful call adds its rows again.
                            Me.Add(New cRadio(Results(i)(0), Results(i)(1), Results(i)(2), Results(i)(3)))
                        Next
                        Loaded = True
                    End If
                End If
            Catch ex As Exception
                Common.FixErrors.TrataErroAsync("cRadioList", "LoadInfo", ex, True, "Erro ao carregar a lista de radios", False)
            Finally
                If DA IsNot Nothing Then
                    DA.Dispose()
                    DA = Nothing
                End If
                Results = Nothing
                ' Reset in Finally so that a load that throws still lets later calls run.
                Loading = False
            End Try
        End SyncLock
    End Sub

End Class
