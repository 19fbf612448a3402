' Loads two lookup lists, required fields and restrictions, from SQL Server stored procedures into
' data-contract collections. Each collection inherits List of its item type. LoadInfo connects
' with the string given to the constructor, runs a procedure with input parameters and an @Status
' output parameter, maps each returned row to an item by column position, and records Status and
' Loaded. Errors go to Common.FixErrors.TrataErroAsync instead of being thrown, so callers check
' Loaded.
Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' One row of usp_IxdeNex_GetRequiredFields: Id, Nome, Valor and Tipo are columns 0 to 3, in that
''' order.
''' </summary>
<DataContract()> _
Public Class cRequiredField

    <DataMember()> _
    Public Property Id() As Integer

    <DataMember()> _
    Public Property Nome() As String

    <DataMember()> _
    Public Property Valor() As String

    <DataMember()> _
    Public Property Tipo() As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nome As String, ByVal Valor As String, ByVal Tipo As String)
        Me.Id = Id
        Me.Nome = Nome
        Me.Valor = Valor
        Me.Tipo = Tipo
    End Sub
End Class

<CollectionDataContract()>
Public Class cRequiredFields
    Inherits List(Of cRequiredField)

    Public Status As Integer = -1
    ''' <summary>
    ''' Set only by the second constructor; LoadInfo connects with it.
    ''' </summary>
    Private ConnectionString As String
    Public Loaded As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Appends rows without clearing the list, so calling LoadInfo twice on one instance duplicates
    ''' every field.
    ''' </summary>
    Public Sub LoadInfo(CodGarnevio As String, CodEmpresa As String)
        Dim Dao As New DVO.Core.DataAccess.DataAccess(False)
        Dim lista As New List(Of Object)
        Dim Params As New List(Of IDbDataParameter)
        Dim ParamsIN As New List(Of Object)
        Try
            Dao.SetConnection(ConnectionString, Common.App.AppName)

            Params.Add(Dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            Params.Add(Dao.CreateInParam("@CodEmpresa", SqlDbType.VarChar, CodEmpresa))

            Dim StaParam As IDbDataParameter = Dao.CreateOutPutParam("@Status", SqlDbType.Int, 0)
            Params.Add(StaParam)

            ' Items are added only when the procedure call reports success and lista is not
            ' Nothing. Status is read from the output parameter after the rows are copied.
            If Dao.ExecReaderProcedure("usp_IxdeNex_GetRequiredFields", Params, lista) Then
                If Not lista Is Nothing Then
                    For i = 0 To lista.Count - 1
                        ' Columns are converted implicitly to the constructor's types. A null or
                        ' non-numeric Id throws and lands in the Catch, and the rows added so far
                        ' are kept.
                        Add(New cRequiredField(lista(i)(0), lista(i)(1), lista(i)(2), lista(i)(3)))
                    Next
                    Status = StaParam.Value
                    Loaded = True
                End If
            End If
        Catch ex As Exception
            ' Errors are reported and not rethrown, which leaves Loaded False and Status at -1.
            Common.FixErrors.TrataErroAsync("cRequiredFieldsList", "LoadInfo", ex, True, "Erro ao carregar a lista de Campos Obrigatórios", False, "XX")
        Finally
            ' Runs on every path, so the data access object is disposed whether the load succeeds
            ' or fails.
            If Dao IsNot Nothing Then
                Dao.Dispose()
                Dao = Nothing
            End If
            lista = Nothing
        End Try
    End Sub

End Class

<DataContract()> _
Public Class cRestriction

    <DataMember()> _
    Public Property Id() As Integer

    <DataMember()> _
    Public Property Nome() As String

    <DataMember()> _
    Public Property Restricao() As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nome As String, ByVal Restricao As String)
        Me.Id = Id
        Me.Nome = Nome
        Me.Restricao = Restricao
    End Sub
End Class

<CollectionDataContract()>
Public Class cRestrictions
    Inherits List(Of cRestriction)

    Public Status As Integer = -1
    Private ConnectionString As String
    Public Loaded As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Same flow as cRequiredFields.LoadInfo, with PaID and a language tag as extra inputs. Rows
    ''' are appended without clearing the list.
    ''' </summary>
    Public Sub LoadInfo(CodGarnevio As String, PaID As Integer, Lang As String)
        Dim Dao As New DVO.Core.DataAccess.DataAccess(False)
        Dim lista As New List(Of Object)
        Dim Params As New List(Of IDbDataParameter)
        Dim ParamsIN As New List(Of Object)
        Try
            Dao.SetConnection(ConnectionString, Common.App.AppName)

            Params.Add(Dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            Params.Add(Dao.CreateInParam("@PaID", SqlDbType.Int, PaID))
            Params.Add(Dao.CreateInParam("@LanguageTag", SqlDbType.VarChar, Lang))

            Dim StaParam As IDbDataParameter = Dao.CreateOutPutParam("@Status", SqlDbType.Int, 0)
            Params.Add(StaParam)

            If Dao.ExecReaderProcedure("usp_IxdeNex_GetRestrictions", Params, lista) Then
                If Not lista Is Nothing Then
                    For i = 0 To lista.Count - 1
                        ' CInt and CStr convert explicitly. A DBNull column makes them throw,
                        ' which ends the loop in the Catch with the earlier rows kept.
                        Add(New cRestriction(CInt(lista(i)(0)), CStr(lista(i)(1)), CStr(lista(i)(2)))) ' Restricao
                    Next
                    ' Reached only after every row converts; Loaded then becomes True.
                    Status = CInt(StaParam.Value)
                    Loaded = True
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cRestrictionsList", "LoadInfo", ex, True, "Erro ao carregar a lista de Parametros", False, "XX")
        Finally
            If Dao IsNot Nothing Then
                Dao.Dispose()
                Dao = Nothing
            End If
            lista = Nothing
        End Try
    End Sub

End Class
