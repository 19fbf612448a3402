Imports DVO.Core.DataAccess

''' <summary>
''' A coop's own fare settings (by codGarnevio), used when the dispatch service has no area
''' configuration for a point. Loaded tells whether the coop has them.
''' </summary>
Public Class cAreaInfo

    Public Property Bandeirada As Double
    Public Property Bandeira1 As Double
    Public Property Bandeira2 As Double
    Public Property FormulaKM As Integer
    Public Property TempoParado As Double
    Public Property ValorMin As Double
    Public Property ValorMinOffType As Double
    Public Property ValorHora As Double
    Public Property ValorMinDiscount As Double
    Public Property OFFTypeIDBlock As String
    Public Property UnidadeEspera As Integer
    Public Property DistanciaUnidadeEspera As Integer
    Public Property AdicionalNoturno As Double

    Public Loaded As Boolean = False

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the fare settings of the coop codGarnevio. Errors are logged and leave Loaded
    ''' False.
    ''' </summary>
    Public Sub New(codGarnevio As String)
        Dim dao As New DataAccess(TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim Result As New List(Of Object)
        Try
            params.Add(dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, codGarnevio))

            If dao.ExecReaderProcedure("usp_IxdeNex_GetAreaInfo", params, Result, False, Nothing) Then
                For Each row In Result
                    Bandeirada = row(0)
                    Bandeira1 = row(1)
                    Bandeira2 = row(2)
                    FormulaKM = row(3)
                    TempoParado = row(4)
                    ValorMin = row(5)
                    ValorMinOffType = row(6)
                    ValorHora = row(7)
                    ValorMinDiscount = row(8)
                    OFFTypeIDBlock = IIf(IsDBNull(row(9)), "", row(9))
                    UnidadeEspera = row(10)
                    DistanciaUnidadeEspera = row(11)
                    AdicionalNoturno = row(12)
                    Loaded = True
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cAreaInfo", "New", ex, True, "CodGarnevio: " & codGarnevio, False, "XX")
        Finally
            dao.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The area configuration of a point from the dispatch service. When the service has none
    ''' (Code other than 1) and the coop has its own fares, those are returned as Code 2 with
    ''' PA "XX", as in getParameters.
    ''' </summary>
    Public Shared Function GetAreaInfoFromCoop(codGarnevio As String, latitude As Double, longitude As Double, area As String) As syroLor.Service.AreaInfoResult
        Dim Result As syroLor.Service.AreaInfoResult = Nothing
        Try
            Dim ixdeNex = SetEndPoint_Landavio(LandavioSVC_Address, False, 10)
            Dim vRnd = New Random().Next(10000)
            Result = ixdeNex.GetAreaInfo(GenerateServiceKey(vRnd, 2), vRnd, codGarnevio, latitude, longitude, area)
        Catch e As Exception
            'WCAPI não respondendo
        End Try
        If Result Is Nothing Then Result = New syroLor.Service.AreaInfoResult
        If Result.Code <> 1 Then
            Dim ClienteConfig As New cAreaInfo(codGarnevio)
            If ClienteConfig.Loaded Then
                Result.Code = 2
                Result.PA = "XX"
                Result.Sucess = True
                Result.Config = New syroLor.Service.cSSPAConfig With {
                    .Bandeirada = ClienteConfig.Bandeirada,
                    .Bandeira1 = ClienteConfig.Bandeira1,
                    .Bandeira2 = ClienteConfig.Bandeira2,
                    .FormulaKM = ClienteConfig.FormulaKM,
                    .TempoParado = ClienteConfig.TempoParado,
                    .ValorMin = ClienteConfig.ValorMin,
                    .ValorMinOffType = ClienteConfig.ValorMinOffType,
                    .ValorHora = ClienteConfig.ValorHora,
                    .ValorMinDiscount = ClienteConfig.ValorMinDiscount,
                    .OFFTypeIDBlock = ClienteConfig.OFFTypeIDBlock,
                    .UnidadeEspera = ClienteConfig.UnidadeEspera,
                    .DistanciaUnidadeEspera = ClienteConfig.DistanciaUnidadeEspera,
                    .AdicionalNoturno = ClienteConfig.AdicionalNoturno
                }
            End If
        End If
        Return Result
    End Function

End Class
