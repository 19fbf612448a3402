' Keeps an in-memory list of service areas, each with a polygon of latitude/longitude vertices,
' and answers which area contains a point. LoadInfoAsync refreshes the list incrementally from the
' database: it adds or updates areas changed since LastUpdateDatePA and drops areas missing from
' the active-ID list. It then reads vertices into PontosTemp and swaps them into Pontos under
' lockPAList. GetAreas turns areas changed after a given time into pipe-separated lines.
' EstaNoPoligono, GetPaIDFromLatLng and GetAreaInfoWithLatLng run the same even-odd crossing test
' over the polygons, and the last also builds a parameter and configuration reply.
Imports DVO.Core.DataAccess
Imports IxdeNex.Business.syroLor

Public Class cSSPAList
    Inherits List(Of cSSPA)
    Public Property LastUpdateDatePA As Date
    Public Property LastUpdateDateConfig As Date
    ''' <summary>
    ''' Taken by GetPA, GetAreas and by LoadInfoAsync while it removes inactive areas or swaps a
    ''' polygon's vertex list, so readers that take it never see a vertex list half refilled.
    ''' </summary>
    Public lockPAList As New Object

    Private LastLoadInfo As DateTime
    Private Const MinLoadInfoRefresh As Integer = 30
    Private _Loaded As Boolean
    Public ReadOnly Property Loaded As Boolean
        Get
            Return _Loaded
        End Get
    End Property
    Private _Running As Boolean
    Public ReadOnly Property Running As Boolean
        Get
            Return _Running
        End Get
    End Property
    Private _PAIDListFull As Object
    Public Property PAIDListFull As Object
        Get
            Return _PAIDListFull
        End Get
        Set(value As Object)
            _PAIDListFull = value
        End Set
    End Property

    Private _UpdateThreadTime As Integer = 30000

    Public Property UpdateThreadTime As Integer
        Get
            Return _UpdateThreadTime
        End Get
        Set(value As Integer)
            _UpdateThreadTime = value
        End Set
    End Property

    ''' <summary>
    ''' Emptied at the start of every LoadInfoAsync run.
    ''' </summary>
    Public RemovePAList As New List(Of Integer)

    Public Started As Boolean = False

    ''' <summary>
    ''' Stamps the UTC time and raises Running; Running stays True until the Finally block of
    ''' LoadInfoAsync lowers it, whether the load succeeded or not.
    ''' </summary>
    Public Sub SetLastLoadInfo()
        Me.LastLoadInfo = Date.UtcNow
        _Running = True
    End Sub

    ''' <summary>
    ''' Scans a snapshot array and takes no lock itself; returns Nothing when no area has the ID and
    ''' the first one when several do.
    ''' </summary>
    Private Function GetPAFromID(ID As Integer) As cSSPA
        Return Me.ToArray().Where(Function(i) i.ID = ID).Select(Function(i) i).FirstOrDefault()
    End Function

    Public Function GetPA(PA As String) As cSSPA
        SyncLock lockPAList
            ' Both sides are lowered, so "abc" finds an area stored as "ABC"; the first match wins
            ' and Nothing comes back when none matches.
            Return Me.ToArray().Where(Function(i) i.PA.ToLower() = PA.ToLower()).Select(Function(i) i).FirstOrDefault()
        End SyncLock
    End Function

    ''' <summary>
    ''' Builds one of three replies: NONE when no area is newer than DT, -1 after an error, or a
    ''' header line, one line per vertex and END*.
    ''' </summary>
    Public Function GetAreas(VTR As String, DT As Date) As System.Text.StringBuilder
        Dim ret As New System.Text.StringBuilder
        Try
            SyncLock lockPAList
                ' Milliseconds are dropped before comparing, matching the seconds-only header; an
                ' area dated 10:00:00.750 with DT 10:00:00 gives 10:00:00 > 10:00:00, which is
                ' false, so it is not sent again.
                Dim PAs = Me.ToArray().Where(Function(i) i.LastUpdateDate.AddMilliseconds(-i.LastUpdateDate.Millisecond) > DT).Select(Function(i) i)
                If PAs?.Count > 0 Then
                    'Inicio da consulta
                    ret.AppendLine("SS_" & Format(LastUpdateDatePA, "yyyyMMddHHmmss") & "*")
                    For Each P In PAs
                        For Each pontos In P.Poligono.Pontos
                            ' Each vertex line is PA|ID|PontoID|lat|lng|FillColor|* with dots in
                            ' the coordinates turned into commas, so an area with four vertices
                            ' yields four lines.
                            ret.AppendLine(P.PA.Trim() & "|" & P.ID & "|" & pontos.PontoID & "|" & pontos.Latitude.ToString().Replace(".", ",") & "|" & pontos.Longitude.ToString().Replace(".", ",") & "|" & P.Poligono.FillColor & "|*")
                        Next
                    Next

                    'Fim da consulta
                    ret.AppendLine("END*")
                Else
                    ret.AppendLine("NONE")
                End If
            End SyncLock
        Catch ex As Exception
            ' Partial output is discarded so the caller gets only -1.
            ret.Clear()
            ret.AppendLine("-1")
            Common.FixErrors.TrataErroAsync("cSSPAList", "GetAreas", ex, True, "", False, "XX")
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Função que avalia se as coordenadas fornecidas estão dentro dos poligonos da PA
    ''' </summary>
    ''' <param name="lat"></param>
    ''' <param name="lng"></param>
    ''' <returns></returns>
    Public Function EstaNoPoligono(ByRef lat As Double, ByRef lng As Double, Optional ByVal SArea As String = "XX") As String
        ' Returns SArea unless a polygon contains the point, and then the PA name of the first
        ' such polygon in list order; latitude is treated as x and longitude as y.
        Dim xpont, ypont As Double
        Dim xpont1, ypont1, xpont2, ypont2 As Double
        Dim j, i, nvert, inc As Integer
        Dim dentro As Boolean
        Dim PAx As String
        EstaNoPoligono = SArea

        Try
            With Me
                xpont = lat
                ypont = lng


                ' percorre todos os poligonos
                For i = 0 To .Count - 1
                    PAx = .Item(i).PA
                    'quantidade de vertex do poligono
                    nvert = .Item(i).Poligono.Pontos.Count - 1
                    dentro = False


                    ' primeiro ponto do poligono
                    For j = 0 To nvert
                        inc = j + 1

                        ' The string goes back to Double through the current culture, so its dot
                        ' becomes that culture's decimal separator first.
                        xpont1 = .Item(i).Poligono.Pontos(j).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont1 = .Item(i).Poligono.Pontos(j).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)


                        ' segundo ponto do poligono
                        If (inc > nvert) Then
                            ' The last vertex pairs with vertex 0, closing the polygon; with 4
                            ' vertices the edges are 0-1, 1-2, 2-3 and 3-0.
                            inc = 0
                        End If

                        xpont2 = .Item(i).Poligono.Pontos(inc).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont2 = .Item(i).Poligono.Pontos(inc).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)


                        ' http://www.realtimerendering.com/resources/GraphicsGems/gemsiv/ptpoly_haines/ptinpoly.c
                        ' x,y esta entre os vertices do Poligono? entra ou nao entra
                        If (xpont1 < xpont And xpont2 >= xpont) Or (xpont2 < xpont And xpont1 >= xpont) Then
                            ' The edge's y at the point's x is compared with the point's y. For
                            ' the square (0,0),(0,10),(10,10),(10,0) and point (5,5), edge 1-2
                            ' gives y=10, not below 5, and edge 3-0 gives y=0 < 5, so the flag
                            ' flips once and ends True.
                            If (ypont1 + (xpont - xpont1) / (xpont2 - xpont1) * (ypont2 - ypont1) < ypont) Then
                                ' toggle da variavel de controle
                                If (dentro = True) Then
                                    dentro = False
                                Else
                                    dentro = True
                                End If
                            End If
                        End If

                    Next

                    ' An odd number of crossings means inside, and the search stops at the first
                    ' containing polygon.
                    If (dentro = True) Then
                        EstaNoPoligono = PAx
                        Exit For
                    End If

                Next
            End With

        Catch ex As Exception
            ' The error is logged with the coordinates and the function still returns whatever it
            ' holds, SArea or a name already found.
            Common.FixErrors.TrataErroAsync("cSSPAList", "EstaNoPoligono", ex, True, "Lat: " & lat & " - Lng: " & lng & "Area: " & SArea, False, "XX")
        End Try
    End Function

    Public Function GetAreaInfoWithLatLng(ParametersRequest As cParametersRequest, WebSiteAddress As String) As cParametersResult
        ' code starts at -1, so an exception before Status is copied returns -1.
        Dim ReturnValue As New cParametersResult With {.code = -1}
        Dim PA As cSSPA = Nothing
        Try
            Dim DEntro As Boolean
            ' A named area skips the polygon test: it is looked up by name and counts as inside
            ' only when it exists.
            If Not String.IsNullOrEmpty(ParametersRequest.area) Then
                PA = Me.GetPA(ParametersRequest.area)
                If PA IsNot Nothing Then
                    DEntro = True
                End If
            Else
                Dim xpont, ypont, xpont1, ypont1, xpont2, ypont2 As Double   'Coordenadas da coleta e dos respectivos pontos do poligono
                Dim j, i, nvert, inc As Integer 'Variaveis usada nas repetições loop de i poligonos, count de J pontos do poligono, var do inc do prox ponto
                Dim iPoint As String          'Variavel usada para nomear os poligonos por Index
                Dim resultado As Boolean    'Variavel que guarda se o ponto esta ou nao dentro do poligono 'de cada poligono

                xpont = ParametersRequest.latitude
                ypont = ParametersRequest.longitude

                'Recorre por todos os poligonos
                For i = 0 To Me.Count - 1
                    ' PA keeps the last polygon examined even when none contains the point, which
                    ' is why both PA and DEntro are checked before its ID is used.
                    PA = Me.Item(i)
                    iPoint = PA.PA
                    nvert = PA.Poligono.Pontos.Count - 1    'quantidade de vertex do poligono
                    resultado = False

                    'Percorre todos os pontos do poligono
                    For j = 0 To nvert
                        inc = j + 1

                        xpont1 = PA.Poligono.Pontos.Item(j).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont1 = PA.Poligono.Pontos.Item(j).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)


                        'Proximo Ponto
                        If (inc > nvert) Then
                            inc = 0
                        End If

                        xpont2 = PA.Poligono.Pontos.Item(inc).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont2 = PA.Poligono.Pontos.Item(inc).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

                        ' http://www.realtimerendering.com/resources/GraphicsGems/gemsiv/ptpoly_haines/ptinpoly.c
                        ' x,y esta entre os vertices do Poligono? entra ou nao entra
                        If (xpont1 < xpont And xpont2 >= xpont) Or (xpont2 < xpont And xpont1 >= xpont) Then
                            If (ypont1 + (xpont - xpont1) / (xpont2 - xpont1) * (ypont2 - ypont1) < ypont) Then
                                ' toggle da variavel de controle
                                If (resultado = True) Then
                                    resultado = False
                                Else
                                    resultado = True
                                End If
                            End If
                        End If
                    Next
                    If (resultado = True) Then
                        DEntro = True
                        Exit For
                    End If
                Next
            End If

            ReturnValue.result = New cParameters(TXONSQLConnection)
            ' PAID stays 0 and PAName empty when no area matched, and LoadInfo receives that 0.
            Dim PAID As Integer = 0
            Dim PAName As String = ""
            If PA IsNot Nothing Then
                If DEntro Then
                    PAID = PA.ID
                    PAName = PA.PA
                End If
            End If
            ReturnValue.result.LoadInfo(ParametersRequest.codGarnevio, PAID, ParametersRequest.codEmpresa, ParametersRequest.lang, WebSiteAddress)
            ReturnValue.result.Area = PAName
            ' When the parameters could not be loaded the reply drops result and returns at once
            ' with code -1.
            If ReturnValue.result.Loaded = False Then
                ReturnValue.code = -1
                ReturnValue.message = "Erro ao obter dados"
                ReturnValue.result = Nothing
                Return ReturnValue
            End If

            Dim ixdeNex = SetEndPoint_Landavio(LandavioSVC_Address, False, 10)
            Dim rnd = New Random
            Try
                ' The same random number, 0 to 9999, goes into GenerateServiceKey and as its own
                ' argument, so each call carries a fresh key.
                Dim vRnd = rnd.Next(10000)
                ReturnValue.result.AreaInfo = ixdeNex.GetAreaInfo(GenerateServiceKey(vRnd, 2), vRnd, ParametersRequest.codGarnevio, ParametersRequest.latitude, ParametersRequest.longitude, ParametersRequest.area)
            Catch e As Exception
                'WCAPI não respondendo
            End Try
            ' Any code other than 1 falls back to the configuration stored for codGarnevio; when
            ' that exists the reply becomes code 2 with area XX and its values copied field by
            ' field.
            If ReturnValue.result.AreaInfo.Code <> 1 Then
                'Verifica se tem configuração por cliente
                Dim _ClienteConfig As New cAreaInfo(ParametersRequest.codGarnevio)
                If _ClienteConfig.Loaded Then
                    ReturnValue.result.AreaInfo.Code = 2
                    ReturnValue.result.AreaInfo.PA = "XX"
                    ReturnValue.result.AreaInfo.Sucess = True
                    ReturnValue.result.AreaInfo.Config = New syroLor.Service.cSSPAConfig
                    ReturnValue.result.AreaInfo.Config.Bandeirada = _ClienteConfig.Bandeirada
                    ReturnValue.result.AreaInfo.Config.Bandeira1 = _ClienteConfig.Bandeira1
                    ReturnValue.result.AreaInfo.Config.Bandeira2 = _ClienteConfig.Bandeira2
                    ReturnValue.result.AreaInfo.Config.FormulaKM = _ClienteConfig.FormulaKM
                    ReturnValue.result.AreaInfo.Config.TempoParado = _ClienteConfig.TempoParado
                    ReturnValue.result.AreaInfo.Config.ValorMin = _ClienteConfig.ValorMin
                    ReturnValue.result.AreaInfo.Config.ValorMinOffType = _ClienteConfig.ValorMinOffType
                    ReturnValue.result.AreaInfo.Config.ValorHora = _ClienteConfig.ValorHora
                    ReturnValue.result.AreaInfo.Config.ValorMinDiscount = _ClienteConfig.ValorMinDiscount
                    ReturnValue.result.AreaInfo.Config.OFFTypeIDBlock = _ClienteConfig.OFFTypeIDBlock
                    ReturnValue.result.AreaInfo.Config.UnidadeEspera = _ClienteConfig.UnidadeEspera
                    ReturnValue.result.AreaInfo.Config.DistanciaUnidadeEspera = _ClienteConfig.DistanciaUnidadeEspera
                    ReturnValue.result.AreaInfo.Config.AdicionalNoturno = _ClienteConfig.AdicionalNoturno
                End If
            End If
            ' The reply code comes from result.Status, not from AreaInfo.Code.
            ReturnValue.code = ReturnValue.result.Status
            If ReturnValue.code > 0 Then
                ReturnValue.success = True

                ' Inside an area, Status 1 reads OK and 2 OK/DEFAULT, other positive values leave
                ' the message unchanged; outside every area the code is forced to 3 with DEFAULT.
                If DEntro Then
                    Select Case ReturnValue.code
                        Case 1
                            ReturnValue.message = "OK"
                        Case 2
                            ReturnValue.message = "OK/DEFAULT"
                        Case Else
                    End Select
                Else
                    ReturnValue.code = 3
                    ReturnValue.message = "DEFAULT"
                End If

            Else
                ' A Status of 0 or less keeps that code and blanks CodGarnevio and Parametros.
                ReturnValue.message = "NONE"
                ReturnValue.result.CodGarnevio = ""
                ReturnValue.result.Parametros = ""
            End If

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cSSPAList", "GetAreaInfoWithLatLng", ex, True, "Lat: " & ParametersRequest.latitude & " - Lng: " & ParametersRequest.longitude, False, "XX")
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns the ID of the named area, or else of the first polygon containing the point, and 0
    ''' when none matches or an error is caught.
    ''' </summary>
    Public Function GetPaIDFromLatLng(ByRef latitude As Double, ByRef longitude As Double, Optional ByVal Area As String = "") As Integer
        Dim PA As cSSPA = Nothing
        Try
            Dim DEntro As Boolean
            If Not String.IsNullOrEmpty(Area) Then
                PA = Me.GetPA(Area)
                If PA IsNot Nothing Then
                    DEntro = True
                End If
            Else
                Dim xpont, ypont, xpont1, ypont1, xpont2, ypont2 As Double   'Coordenadas da coleta e dos respectivos pontos do poligono
                Dim j, i, nvert, inc As Integer 'Variaveis usada nas repetições loop de i poligonos, count de J pontos do poligono, var do inc do prox ponto
                Dim resultado As Boolean    'Variavel que guarda se o ponto esta ou nao dentro do poligono 'de cada poligono

                xpont = latitude
                ypont = longitude

                'Recorre por todos os poligonos
                For i = 0 To Me.Count - 1
                    PA = Me.Item(i)
                    ' Area is overwritten with each polygon's name, so the error log names the
                    ' area being tested.
                    Area = PA.PA
                    nvert = PA.Poligono.Pontos.Count - 1    'quantidade de vertex do poligono
                    resultado = False

                    'Percorre todos os pontos do poligono
                    For j = 0 To nvert
                        inc = j + 1

                        xpont1 = PA.Poligono.Pontos.Item(j).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont1 = PA.Poligono.Pontos.Item(j).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)


                        'Proximo Ponto
                        If (inc > nvert) Then
                            inc = 0
                        End If

                        xpont2 = PA.Poligono.Pontos.Item(inc).Latitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                        ypont2 = PA.Poligono.Pontos.Item(inc).Longitude.ToString().Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

                        ' http://www.realtimerendering.com/resources/GraphicsGems/gemsiv/ptpoly_haines/ptinpoly.c
                        ' x,y esta entre os vertices do Poligono? entra ou nao entra
                        If (xpont1 < xpont And xpont2 >= xpont) Or (xpont2 < xpont And xpont1 >= xpont) Then
                            If (ypont1 + (xpont - xpont1) / (xpont2 - xpont1) * (ypont2 - ypont1) < ypont) Then
                                ' toggle da variavel de controle
                                If (resultado = True) Then
                                    resultado = False
                                Else
                                    resultado = True
                                End If
                            End If
                        End If
                    Next
                    If (resultado = True) Then
                        DEntro = True
                        Exit For
                    End If
                Next
            End If

            ' PA holds the last polygon examined even without a match, so DEntro decides whether
            ' its ID is returned.
            If PA IsNot Nothing Then
                If DEntro Then
                    Return PA.ID
                End If
            End If

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cSSPAList", "GetPaIDFromLatLng", ex, True, "Lat: " & latitude & " - Lng: " & longitude & "Area: " & Area, False, "XX")


        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Three steps that must stay in this order: read changed area rows, remove inactive areas,
    ''' then read the vertices of the new or changed areas. LastUpdateDatePA and Loaded change only
    ''' when the area procedure succeeds.
    ''' </summary>
    Public Async Function LoadInfoAsync() As Task
        Dim da As New DataAccess(False)
        Dim PADataReader As New List(Of Object)
        Dim Params As New List(Of IDbDataParameter)
        Dim sql = New System.Text.StringBuilder
        Try
            RemovePAList.Clear()

            ' Collects the IDs of areas added or updated in this run.
            Dim PAIdSListRemove As New List(Of Integer)

            da.SetConnection(TXONSQLConnection, Common.App.AppName)

            ' Filled by the procedure with the comma-separated IDs of the active areas; its size
            ' caps that list at 4000 characters.
            Dim vPAIDActiveList = da.CreateOutPutParam("@PAIDActiveList", SqlDbType.VarChar, 4000)
            Params.Add(vPAIDActiveList)
            ' CDate(Nothing) is the default Date, so while LastUpdateDatePA is unset every area is
            ' asked for from DataAccess.MinValueDateTime.
            Params.Add(da.CreateInParam("@LastUpdateDate", SqlDbType.DateTime, IIf(LastUpdateDatePA = CDate(Nothing), DataAccess.MinValueDateTime, LastUpdateDatePA)))

            'Carrega as areas ativas na base
            If Await da.ExecReaderProcedureAsync("usp_IxdeNex_GetAreasList", Params, PADataReader).ConfigureAwait(False) Then

                Dim PA As cSSPA
                Dim LastUpdateDateRead As Date = LastUpdateDatePA
                For Each iPA In PADataReader
                    ' Columns 0 to 13 feed the cSSPA constructor or SetMe in the same order;
                    ' column 0 is the area ID.
                    PA = GetPAFromID(iPA(0))
                    ' A new area, or one whose stored date (column 7) is not older than the copy in
                    ' memory, is queued so its vertices are read again below. An area read again
                    ' after a load whose vertices were not read has the same date.
                    If PA Is Nothing Then
                        'Funçao para inserção e update da tabela na memória
                        Me.Add(New cSSPA(iPA(0), iPA(1), iPA(2), iPA(3), iPA(4), iPA(5), iPA(6), iPA(7), iPA(8), iPA(9), iPA(10), iPA(11), iPA(12), iPA(13)))
                        PAIdSListRemove.Add(iPA(0))
                    ElseIf PA.LastUpdateDate <= iPA(7) Then
                        PA.SetMe(iPA(0), iPA(1), iPA(2), iPA(3), iPA(4), iPA(5), iPA(6), iPA(7), iPA(8), iPA(9), iPA(10), iPA(11), iPA(12), iPA(13))
                        ' PontosTemp is emptied so the vertex rows read below number from 1 again.
                        PA.Poligono.PontosTemp.Clear()
                        PAIdSListRemove.Add(iPA(0))
                    End If
                    ' LastUpdateDatePA moves up to the newest date seen once the vertices are read
                    ' below; it becomes the starting point of the next load and the header of GetAreas.
                    If LastUpdateDateRead < iPA(7) Then
                        LastUpdateDateRead = iPA(7)
                    End If
                Next

                ' An empty or missing list removes nothing, so an empty output never wipes the
                ' areas.
                If vPAIDActiveList IsNot Nothing AndAlso Not String.IsNullOrEmpty(Convert.ToString(vPAIDActiveList.Value)) Then
                    SyncLock lockPAList
                        'Remove as PA desativada
                        Dim RemoveL = Me.ToArray().Select(Function(i) i).Where(Function(i) Not vPAIDActiveList.Value.ToString().Split(",").Contains(CStr(i.ID)))
                        ' RemoveL enumerates the snapshot array, so removing from the list inside
                        ' this loop does not disturb the enumeration.
                        For Each Rm In RemoveL
                            Me.Remove(Rm)
                        Next
                    End SyncLock
                End If

                ' Skipped when nothing was added or changed; the watermark still moves to the
                ' newest date read.
                If PAIdSListRemove.Count > 0 Then
                    PADataReader.Clear()
                    sql.Clear()
                    sql.AppendLine("SELECT PaID, Latitude, Longitude FROM Poligono ")
                    ' The IDs come from an Integer list, so the IN clause holds only numbers and
                    ' commas.
                    sql.AppendLine("WHERE PaID IN (" & String.Join(",", PAIdSListRemove) & ") ")
                    ' Row order sets vertex order: each row gets PontoID = PontosTemp.Count + 1,
                    ' so rows for one area arriving as A, B, C become points 1, 2 and 3, and the
                    ' polygon's edges follow that order.
                    sql.AppendLine("ORDER BY PAID, PontoID, POLIID ")

                    If Await da.ExecReaderSQLCommandAsync(sql.ToString(), PADataReader).ConfigureAwait(False) Then

                        For Each iPA In PADataReader
                            Dim PAPontos As cSSPA = GetPAFromID(iPA(0))
                            ' Rows whose ID is no longer in the list are skipped by the
                            ' null-conditional call.
                            PAPontos?.Poligono.PontosTemp.Add(New cSSPonto(iPA(1), iPA(2), PAPontos.Poligono.PontosTemp.Count + 1))
                        Next

                        For Each IDPA In PAIdSListRemove
                            Dim PAAtualizar As cSSPA = GetPAFromID(IDPA)
                            If PAAtualizar IsNot Nothing Then
                                ' Vertices are built in PontosTemp outside the lock and copied in
                                ' while holding it, so the lock covers only the swap.
                                SyncLock lockPAList
                                    PAAtualizar.Poligono.Pontos.Clear()
                                    For Each Pnt In PAAtualizar.Poligono.PontosTemp
                                        PAAtualizar.Poligono.Pontos.Add(Pnt)
                                    Next
                                End SyncLock
                                PAAtualizar.Poligono.PontosTemp.Clear()
                            End If
                        Next
                    Else
                        ' The vertices were not read: the same areas are read again next time.
                        LastUpdateDateRead = LastUpdateDatePA
                    End If
                End If
                ' Set after the vertex step, so a failed vertex read leaves the watermark where it
                ' was.
                LastUpdateDatePA = LastUpdateDateRead

                _Loaded = True
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cSSPAList", "LoadInfo", ex, True, "", False, "XX")
        Finally
            ' Runs whether the load succeeded, failed or threw: the connection is disposed,
            ' buffers cleared and Running returns to False.
            If da IsNot Nothing Then da.Dispose()
            PADataReader?.Clear()
            sql?.Clear()
            _Running = False
        End Try
    End Function
End Class
