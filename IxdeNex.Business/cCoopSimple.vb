Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The app settings of one cooperative (versions, update rule, parameters) as the login and
''' the coop lists return them. Loaded is True only after a constructor or LoadParent found a row.
''' </summary>
<DataContract()>
Public Class cCoopSimple

    <DataMember()>
    Public Property codeSS As String
    <DataMember()>
    Public Property versaoAndroid As String = ""
    <DataMember()>
    Public Property versaoIOS As String = ""
    <DataMember()>
    Public Property obrigaAtualizacao As Integer
    <DataMember()>
    Public Property parametros As String = ""
    <DataMember()>
    Public Property tempoViatura As String = ""
    ''' <summary>Code of the cooperative that takes the rides of this one in an area (LoadParent).</summary>
    <DataMember()>
    Public Property Parent As String = ""

    <DataMember()>
    Public Property errorNumber As Integer
    <DataMember()>
    Public Property errorDescription As String

    Public Loaded As Boolean = False

    Public Sub New()

    End Sub

    ''' <summary>
    ''' One row of usp_IxdeNex_GetCooperativa_Select with @Full = 0, in column order: codeSS,
    ''' versaoAndroid, versaoIOS, obrigaAtualizacao, parametros.
    ''' </summary>
    Public Sub New(sCodeSS As String, sVersaoAndroid As String, sVersaoIOS As String, sObrigaAtualizacao As Integer, sParametros As String)
        Try
            Me.codeSS = Trim(sCodeSS)
            Me.versaoAndroid = Trim(sVersaoAndroid)
            Me.versaoIOS = Trim(sVersaoIOS)
            Me.obrigaAtualizacao = sObrigaAtualizacao
            Me.parametros = Trim(sParametros)
            Me.errorNumber = 1
            Me.errorDescription = "Sucesso!"
            Me.Loaded = True
        Catch ex As Exception
            Me.errorNumber = -3
            Me.errorDescription = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Loads the settings of the cooperative sCodeSS as seen by the session sToken ("" when no
    ''' user is logged in yet). Loaded stays False when no row comes back.
    ''' </summary>
    Public Sub New(sCodeSS As String, sToken As String)
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim Results As New List(Of Object)
        Me.codeSS = sCodeSS
        Try
            Params.Add(DA.CreateInParam("@CodeSS", SqlDbType.VarChar, sCodeSS))
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, If(sToken, "")))

            If DA.ExecReaderProcedure("usp_IxdeNex_GetCoopSimple_Select", Params, Results, False) Then
                If Results IsNot Nothing AndAlso Results.Count > 0 Then
                    ' Columns by position: codeSS, versaoAndroid, versaoIOS, obrigaAtualizacao,
                    ' parametros, tempoViatura.
                    Dim row = Results(0)
                    Me.codeSS = row(0)
                    Me.versaoAndroid = If(IsDBNull(row(1)), "", row(1))
                    Me.versaoIOS = If(IsDBNull(row(2)), "", row(2))
                    Me.obrigaAtualizacao = If(IsDBNull(row(3)), 0, row(3))
                    Me.parametros = If(IsDBNull(row(4)), "", row(4))
                    Me.tempoViatura = If(IsDBNull(row(5)), "", row(5))
                    Me.errorNumber = 1
                    Me.errorDescription = "Sucesso!"
                    Me.Loaded = True
                End If
            End If
        Catch ex As Exception
            Me.errorNumber = -3
            Me.errorDescription = ex.Message
            Common.FixErrors.TrataErroAsync("cCoopSimple", "New", ex, True, "CodeSS: " & sCodeSS, False, sCodeSS)
        Finally
            DA.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the cooperative that serves codeSS's rides in area PaID and puts its code in Parent.
    ''' Loaded is True only when one is found; otherwise Parent keeps its value.
    ''' </summary>
    Public Sub LoadParent(PaID As Integer)
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim Results As New List(Of Object)
        Me.Loaded = False
        Try
            Params.Add(DA.CreateInParam("@CodeSS", SqlDbType.VarChar, Me.codeSS))
            Params.Add(DA.CreateInParam("@PaID", SqlDbType.Int, PaID))

            If DA.ExecReaderProcedure("usp_IxdeNex_GetCoopParent_Select", Params, Results, False) Then
                If Results IsNot Nothing AndAlso Results.Count > 0 AndAlso Not IsDBNull(Results(0)(0)) AndAlso Results(0)(0) <> "" Then
                    Me.Parent = Results(0)(0)
                    Me.Loaded = True
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cCoopSimple", "LoadParent", ex, True, "CodeSS: " & Me.codeSS & " / PaID: " & PaID, False, Me.codeSS)
        Finally
            DA.Dispose()
        End Try
    End Sub

End Class
