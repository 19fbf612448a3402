Imports System.Globalization
Imports DVO.Core.DataAccess

''' <summary>
''' Ride request helpers used by the service part: reverse geocoding, the areas of a trip, the
''' open-ride check, e-tickets, the dispatch ride number, transmit data, coop and company
''' lookups (see db/despacho.sql, db/corridas.sql and db/lugares.sql).
''' </summary>
Partial Public Module Modulo

#Region " Settings (ride request) "

    ''' <summary>Address of the reverse geocoder (svcGeocoding.ISSGeocoding).</summary>
    Public SSGeocoding_Address As String = GetAppSetting("SSGeocoding_Address")
    ''' <summary>Application id sent to the reverse geocoder with each GetAddress.</summary>
    Public SSGeocoding_AppID As String = GetAppSetting("SSGeocoding_AppID")

#End Region

#Region " Geocoding and areas "

    ''' <summary>
    ''' The address at Lat/Lng from the reverse geocoder at SSGeocoding_Address (10 s); AppID
    ''' and CodCli (coop code) go with the request. The coordinates are sent in invariant form
    ''' ("-23.55"). Nothing when the address is not set, the call fails or nothing is found.
    ''' </summary>
    Public Function GetAddress(Lat As Double, Lng As Double, AppID As String, CodCli As String) As svcGeocoding.Response
        Try
            Dim svc As svcGeocoding.SSGeocodingClient = New RSEndpoint(Of svcGeocoding.SSGeocodingClient)(SSGeocoding_Address, 10).service
            If svc Is Nothing Then Return Nothing
            Return svc.GetAddress(Lat.ToString(CultureInfo.InvariantCulture), Lng.ToString(CultureInfo.InvariantCulture), AppID, CodCli)
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "GetAddress", ex, True, "Lat: " & Lat & " / Lng: " & Lng & " / CodCli: " & CodCli, False, "XX")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The areas (PaID) of the origin and the destination of a trip in cooperative codGarnevio,
    ''' asked of the dispatch server (GetPaIdFromCoop, 12 s; the code is sent in hex like the other
    ''' request-plus-codGarnevio calls). Never Nothing: when the call fails or the server does not
    ''' report Success, PAIdOrigin and PAIdDestiny are -1 (unknown).
    ''' </summary>
    Public Function GetPaIdFromCoop(codGarnevio As String, Latitude As Double, Longitude As Double, LatitudeDestino As Double, LongitudeDestino As Double) As syroLor.Service.GetPaIdFromCoopResponse
        Dim result As New syroLor.Service.GetPaIdFromCoopResponse With {.PAIdOrigin = -1, .PAIdDestiny = -1}
        Try
            Dim svc As syroLor.Service.ServiceClient = SetEndPoint_Landavio(LandavioSVC_Address, False, 12)
            If svc Is Nothing Then Return result
            Dim rnd As New Random
            Dim key As Integer = rnd.Next(10000)
            Dim request As New syroLor.Service.GetPaIdFromCoopRequest With {
                .originLatitude = Latitude,
                .originLongitude = Longitude,
                .destinyLatitude = LatitudeDestino,
                .destinyLongitude = LongitudeDestino,
                .token = GenerateServiceKey(key, 2),
                .tokenSalt = key.ToString(CultureInfo.InvariantCulture)
            }
            Dim response As syroLor.Service.GetPaIdFromCoopResponse = svc.GetPaIdFromCoop(request, Conv.StringToHex(If(codGarnevio, "")))
            If response IsNot Nothing Then
                If response.Success Then Return response
                result.Code = response.Code
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "GetPaIdFromCoop", ex, True, "CodGarnevio: " & codGarnevio, False, "XX")
        End Try
        Return result
    End Function

#End Region

#Region " Ride request "

    ''' <summary>
    ''' The open ride (waiting, given to a car or transmitted: FlgStatus A, P or T) of the account
    ''' logged in with session sToken in cooperative sCodCoopSS (any cooperative when empty), the
    ''' latest one. Found: C = -8, V = its CorridaID, D/D1/D2 the message. None (or the lookup
    ''' failed): C = 0, V = "".
    ''' </summary>
    Public Function validaCorridaEmAberto(sToken As String, sCodCoopSS As String) As cResponseDefault
        Dim ret As New cResponseDefault With {.C = 0, .V = "", .D = "", .D1 = "", .D2 = ""}
        If String.IsNullOrEmpty(sToken) Then Return ret
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, If(sCodCoopSS, "").Trim))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetCorridaEmAberto_Select", Params, Rows, False) Then
                If Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(0)) Then
                    ret.C = -8
                    ret.V = CStr(Rows(0)(0))
                    ret.D = "Você já possui uma corrida em aberto."
                    ret.D1 = "You already have an open ride."
                    ret.D2 = "Usted ya tiene una carrera abierta."
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "validaCorridaEmAberto", ex, True, "CodGarnevio: " & sCodCoopSS, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Records the ride number Numcham that the dispatch server gave to ride CorridaID. Returns 1
    ''' done, 0 no such ride or Numcham not a number, -1 error.
    ''' </summary>
    Public Function setNumchamCorrida(CorridaID As Integer, Numcham As String) As Integer
        Dim value As Integer
        If Not Integer.TryParse(If(Numcham, "").Trim, NumberStyles.Integer, CultureInfo.InvariantCulture, value) Then Return 0
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim pRet As IDbDataParameter = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            Params.Add(pRet)
            Params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, CorridaID))
            Params.Add(DA.CreateInParam("@Numcham", SqlDbType.Int, value))
            If DA.ExecProcedure("usp_IxdeNex_SetNumchamCorrida_Update", Params, False) Then
                Return CInt(pRet.Value)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "setNumchamCorrida", ex, True, "CorridaID: " & CorridaID & " / Numcham: " & Numcham, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Ride CorridaID was passed on to ride CorridaIDSource (of another cooperative), whose car
    ''' took it: records on CorridaID the transmit data of CorridaIDSource (its cooperative, car
    ''' and last position) through setTransmitDispatch. Returns setTransmitDispatch's result, 0
    ''' when CorridaIDSource has no car yet, -1 on error.
    ''' </summary>
    Public Function setTransmitDispatchWithSource(CorridaID As Integer, CorridaIDSource As Integer) As Integer
        Dim DA As New DataAccess(TXONSQLConnection)
        Dim Rows As New List(Of Object)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, CorridaIDSource))
            If Not DA.ExecReaderProcedure("usp_IxdeNex_GetTransmitDispatch_Select", Params, Rows, False) Then Return -1
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "setTransmitDispatchWithSource", ex, True, "CorridaID: " & CorridaID & " / CorridaIDSource: " & CorridaIDSource, False, "XX")
            Return -1
        Finally
            DA.Dispose()
        End Try
        If Rows Is Nothing OrElse Rows.Count = 0 Then Return 0
        Dim row As Object() = Rows(0)
        Dim Titulo As String = If(IsDBNull(row(1)), "", CStr(row(1)))
        If String.IsNullOrEmpty(Titulo) Then Return 0
        Return setTransmitDispatch(CorridaID, If(IsDBNull(row(0)), "", CStr(row(0))), Titulo, If(IsDBNull(row(2)), "", CStr(row(2))), If(IsDBNull(row(3)), "", CStr(row(3))), False)
    End Function

    ''' <summary>
    ''' Payment code as the cooperative's dispatch system takes it: the app's card code "CS"
    ''' becomes "32" (the reverse of GetFormaPGTOString); any other value comes back trimmed.
    ''' Nothing gives "".
    ''' </summary>
    Public Function FormaPgtoToSgcoop(FormaPgto As String) As String
        If FormaPgto Is Nothing Then Return ""
        Dim value As String = FormaPgto.Trim
        If value = "CS" Then Return "32"
        Return value
    End Function

#End Region

#Region " E-ticket "

    ''' <summary>
    ''' Looks up e-ticket ETicket of cooperative CodGarnevio for company CodigoEmpresa ("-1" or
    ''' empty: any company). True when it exists and is available (Status "A"): CodigoEmpresaETicket
    ''' and SenhaETicket get its company code and password, LimitePeriodo its limit period.
    ''' Otherwise False with the reason in Mensagem.
    ''' </summary>
    Public Function consultaETicket(CodGarnevio As String, CodigoEmpresa As String, ETicket As String, ByRef CodigoEmpresaETicket As String, ByRef SenhaETicket As String, ByRef Mensagem As String, ByRef LimitePeriodo As String) As Boolean
        Dim row As Object() = Nothing
        If Not GetETicket(CodGarnevio, CodigoEmpresa, ETicket, row, Mensagem) Then Return False
        CodigoEmpresaETicket = If(IsDBNull(row(0)), "", CStr(row(0)))
        SenhaETicket = If(IsDBNull(row(1)), "", CStr(row(1)))
        LimitePeriodo = If(IsDBNull(row(3)), "", CStr(row(3)))
        Mensagem = ""
        Return True
    End Function

    ''' <summary>
    ''' Checks the password Senha the passenger gave for e-ticket ETicket of cooperative
    ''' CodGarnevio and company CodigoEmpresa ("-1" or empty: any company). True only when the
    ''' e-ticket is still available, has a password, and both Senha and SenhaETicket (the one from
    ''' consultaETicket) are that password. Otherwise False with the reason in Mensagem.
    ''' </summary>
    Public Function validaETicket(CodGarnevio As String, CodigoEmpresa As String, ETicket As String, Senha As String, SenhaETicket As String, ByRef Mensagem As String) As Boolean
        If String.IsNullOrEmpty(Senha) Then
            Mensagem = "Senha do E-Ticket não informada."
            Return False
        End If
        Dim row As Object() = Nothing
        If Not GetETicket(CodGarnevio, CodigoEmpresa, ETicket, row, Mensagem) Then Return False
        Dim stored As String = If(IsDBNull(row(1)), "", CStr(row(1)))
        If stored = "" OrElse Not String.Equals(Senha, stored, StringComparison.Ordinal) OrElse Not String.Equals(SenhaETicket, stored, StringComparison.Ordinal) Then
            Mensagem = "Senha do E-Ticket inválida."
            Return False
        End If
        Mensagem = ""
        Return True
    End Function

    ''' <summary>
    ''' Sets the status of e-ticket ETicket of cooperative CodGarnevio ("A" available). True when
    ''' the e-ticket exists and was updated.
    ''' </summary>
    Public Function mudaStatusEticket(CodGarnevio As String, ETicket As String, Status As String) As Boolean
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim pRet As IDbDataParameter = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            Params.Add(pRet)
            Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, If(CodGarnevio, "").Trim))
            Params.Add(DA.CreateInParam("@ETicket", SqlDbType.VarChar, If(ETicket, "").Trim))
            Params.Add(DA.CreateInParam("@Status", SqlDbType.VarChar, If(Status, "")))
            If DA.ExecProcedure("usp_IxdeNex_MudaStatusETicket_Update", Params, False) Then
                Return pRet.Value IsNot Nothing AndAlso Not IsDBNull(pRet.Value) AndAlso CInt(pRet.Value) = 1
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "mudaStatusEticket", ex, True, "CodGarnevio: " & CodGarnevio & " / ETicket: " & ETicket, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The available e-ticket row (CodigoEmpresa, Senha, Status, LimitePeriodo); False with the
    ''' reason in Mensagem when it is not found, not available or the lookup failed.
    ''' </summary>
    Private Function GetETicket(CodGarnevio As String, CodigoEmpresa As String, ETicket As String, ByRef row As Object(), ByRef Mensagem As String) As Boolean
        If String.IsNullOrEmpty(CodGarnevio) OrElse String.IsNullOrEmpty(ETicket) OrElse ETicket.Trim = "" Then
            Mensagem = "E-Ticket não informado."
            Return False
        End If
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio.Trim))
            Params.Add(DA.CreateInParam("@CodigoEmpresa", SqlDbType.VarChar, If(CodigoEmpresa, "").Trim))
            Params.Add(DA.CreateInParam("@ETicket", SqlDbType.VarChar, ETicket.Trim))
            If Not DA.ExecReaderProcedure("usp_IxdeNex_ConsultaETicket_Select", Params, Rows, False) Then
                Mensagem = "Não foi possível consultar o E-Ticket."
                Return False
            End If
            If Rows Is Nothing OrElse Rows.Count = 0 Then
                Mensagem = "E-Ticket não encontrado."
                Return False
            End If
            row = Rows(0)
            If IsDBNull(row(2)) OrElse CStr(row(2)) <> "A" Then
                Mensagem = "E-Ticket não disponível para uso."
                Return False
            End If
            Return True
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "GetETicket", ex, True, "CodGarnevio: " & CodGarnevio & " / ETicket: " & ETicket, False, "XX")
            Mensagem = "Não foi possível consultar o E-Ticket."
            Return False
        Finally
            DA.Dispose()
        End Try
    End Function

#End Region

#Region " Cooperatives and companies "

    ''' <summary>The code (CodigoSS) of cooperative CooperativaID; "" when unknown.</summary>
    Public Function findCoopCode(CooperativaID As Integer) As String
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@CooperativaID", SqlDbType.Int, CooperativaID))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetCooperativaCode_Select", Params, Rows, False) Then
                If Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(0)) Then Return CStr(Rows(0)(0))
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "findCoopCode", ex, True, "CooperativaID: " & CooperativaID, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return ""
    End Function

    ''' <summary>The CooperativaID of cooperative code CodGarnevio; 0 when unknown.</summary>
    Public Function findCoopID(CodGarnevio As String) As Integer
        If String.IsNullOrEmpty(CodGarnevio) Then Return 0
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio.Trim))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetCooperativaID", Params, Rows, False) Then
                If Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(0)) Then Return CInt(Rows(0)(0))
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "findCoopID", ex, True, "CodGarnevio: " & CodGarnevio, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return 0
    End Function

    ''' <summary>The CooperativaID of cooperative code CodGarnevio; 0 when unknown (as findCoopID).</summary>
    Public Function findIDCoop(CodGarnevio As String) As Integer
        Return findCoopID(CodGarnevio)
    End Function

    ''' <summary>
    ''' The name of company (Empresa) CompanyID, or "Empresa não encontrada." when there is none
    ''' or the lookup failed.
    ''' </summary>
    Public Function findIDBusiness(CompanyID As Integer) As String
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@Full", SqlDbType.Bit, 0))
            Params.Add(DA.CreateInParam("@List", SqlDbType.Bit, 0))
            Params.Add(DA.CreateInParam("@CODE", SqlDbType.VarChar, CompanyID.ToString(CultureInfo.InvariantCulture)))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetBusiness_Select", Params, Rows, False) Then
                If Rows IsNot Nothing AndAlso Rows.Count > 0 AndAlso Not IsDBNull(Rows(0)(1)) Then Return CStr(Rows(0)(1))
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "findIDBusiness", ex, True, "CompanyID: " & CompanyID, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return "Empresa não encontrada."
    End Function

    ''' <summary>
    ''' True when code CodGarnevio is a group of cooperatives (its rides go through the group
    ''' dispatch, getTaxiPostGrupo). False for a single cooperative, an unknown code or a failed
    ''' lookup.
    ''' </summary>
    Public Function EGrupo(CodGarnevio As String) As Boolean
        If String.IsNullOrEmpty(CodGarnevio) Then Return False
        Dim DA As New DataAccess(TXONSQLConnection)
        Try
            Dim Params As New List(Of IDbDataParameter)
            Dim Rows As New List(Of Object)
            Params.Add(DA.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio.Trim))
            If DA.ExecReaderProcedure("usp_IxdeNex_GetCoopGrupo_Select", Params, Rows, False) Then
                Return Rows IsNot Nothing AndAlso Rows.Count > 0
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Modulo", "EGrupo", ex, True, "CodGarnevio: " & CodGarnevio, False, "XX")
        Finally
            DA.Dispose()
        End Try
        Return False
    End Function

#End Region

End Module
