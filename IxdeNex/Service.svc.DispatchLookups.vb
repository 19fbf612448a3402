Imports System.Data.SqlClient
Imports DVO.Core.DataAccess
Imports System.Data
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' Asks the remote service for callback data for a ride and returns its string, or "" when the
    ''' call throws.
    ''' </summary>
    Public Function GetCallback(CodGarnevio As String, CorridaID As Integer, Origin As Integer) As String Implements IService_API.GetCallback
        Dim ReturnData As String = ""
        Dim svc As syroLor.Service.ServiceClient = Nothing

        Try
            ' Builds a client for the configured address; the numeric last argument varies between
            ' methods (12 here, 10 and 30 below).
            svc = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 12)
            ' The service key is generated from CorridaID, and CorridaID is also sent next to the
            ' key, so the remote side receives the value the key was built from.
            ReturnData = svc.GetCallBack(Modulo.GenerateServiceKey(CorridaID, 2), CorridaID, CodGarnevio, CorridaID, Origin)
        Catch ex As Exception
            ' The error is reported asynchronously with the ride id as context, and the caller
            ' only sees "".
            ReturnData = ""
            Common.FixErrors.TrataErroAsync("Service", "GetCallback", ex, True, "CorridaID: " & CorridaID, False, "XX")
        Finally
            ' svc starts as Nothing, so if SetEndPoint_Landavio itself throws, CloseClient is
            ' still reached with Nothing.
            CloseClient(svc)
        End Try

        Return ReturnData
    End Function

    Public Function GetNameCompany(CodGarnevio As String, CodEmpresa As String) As String Implements IService_API.GetNameCompany
        Dim ReturnData = ""
        Dim svc As syroLor.Service.ServiceClient = Nothing

        Try

            svc = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 10)
            Dim rnd = New Random
            ' A random number from 0 to 9999 seeds the key and is sent next to it, where
            ' GetCallback uses the ride id.
            Dim rndNumber As Integer = rnd.Next(10000)

            ReturnData = svc.GetNameCompany(Modulo.GenerateServiceKey(rndNumber, 2), rndNumber, CodGarnevio, CodEmpresa)

        Catch ex As Exception
            ' On failure, the empty string set at the start is returned.
            Common.FixErrors.TrataErroAsync("Service", "GetNameCompany", ex, True, "CodEmpresa: " & CodEmpresa, False, "XX")

        Finally
            CloseClient(svc)
        End Try

        Return ReturnData
    End Function

    ''' <summary>
    ''' Returns the companies matching Filter, or Nothing when anything throws, because the catch is
    ''' empty.
    ''' </summary>
    Public Function GetListNameCompany(CodGarnevio As String, Filter As String) As syroLor.Service.ListCompany Implements IService_API.GetListNameCompany
        Dim ReturnData As syroLor.Service.ListCompany = Nothing
        Dim svc As syroLor.Service.ServiceClient = Nothing

        Try

            svc = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 30)
            Dim rnd = New Random
            Dim rndNumber As Integer = rnd.Next(10000)
            ReturnData = svc.GetListCompany(Modulo.GenerateServiceKey(rndNumber, 2), rndNumber, CodGarnevio, Filter)

        Catch ex As Exception

        Finally
            CloseClient(svc)
        End Try

        Return ReturnData
    End Function

    ''' <summary>
    ''' Loads car and driver data for the vehicle and cooperative, then overlays the driver's latest
    ''' position from the remote service.
    ''' </summary>
    Function getInfoDispatchPoolTask(sVTR As String, sCodCoopSS As String) As Business.cCarsInfo Implements IService_API.getInfoDispatchPoolTask
        ' No Try surrounds this method, so an exception from the data load or the remote call
        ' reaches the caller.
        Dim client As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 30)

        Dim cCars As cCarsInfo = New cCarsInfo

        Call cCars.GetCarInfoWithDriverInfo(sVTR, sCodCoopSS)

        ' The position is typed as Object, so its _lat, _lng and _datetime members are resolved
        ' late, at run time.
        Dim cnPos As Object = client.GetDriverPosition(cCars.MotoristaID)

        If Not cnPos Is Nothing Then
            ' Only latitude and longitude are copied onto the car; the timestamp stays in
            ' Position.
            Dim cPosition As Position = New Position(cnPos._lat, cnPos._lng, cnPos._datetime)

            If Not cPosition Is Nothing Then
                cCars.Latitude = cPosition.Lat
                cCars.Longitude = cPosition.Lng
            End If
        End If

        Return cCars
    End Function

    ''' <summary>
    ''' Gives the same result as getInfoDispatchPoolTask, but looks the car up by pool ticket and
    ''' swallows remote failures, leaving the coordinates unset.
    ''' </summary>
    Public Function getInfoVtrPoolTask(sTicketPool As Integer) As Business.cCarsInfo Implements IService_API.getInfoVtrPoolTask
        Dim cCars As cCarsInfo = New cCarsInfo

        ' The data load runs before the client is created, so MotoristaID is already filled for
        ' the position request.
        Call cCars.GetCarInfoWithDriverInfo(sTicketPool)

        Dim client As syroLor.Service.ServiceClient = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 30)
        Dim callBackPosition As syroLor.Service.Position = Nothing

        Try
            callBackPosition = client.GetDriverPosition(cCars.MotoristaID)
        Catch ex As Exception

        Finally
            ' The client is closed before the result is used; callBackPosition is already held
            ' locally by then.
            CloseClient(client)
        End Try

        If Not callBackPosition Is Nothing Then
            Dim cPosition As Position = New Position(callBackPosition._Lat, callBackPosition._Lng, callBackPosition._Datetime)

            If Not cPosition Is Nothing Then
                cCars.Latitude = cPosition.Lat
                cCars.Longitude = cPosition.Lng
            End If
        End If

        Return cCars
    End Function

    Public Function getLastOSTask(sToken As String, sCodCoopSS As String) As Business.cResponse Implements IService_API.getLastOSTask
        '/*
        '   C é o indice de controle da resposta
        '   Se 1 = Operação executada com sucesso
        '   Se -1 = Token inválido
        '   Se -2 = Servidor OFFLine
        '   Se -3 = Erro no processamento do sql
        '*/

        Dim DB As New DataAccess(Modulo.TXONSQLConnection)
        Dim PA As New List(Of IDbDataParameter)
        Dim cRetorno As cResponse = New cResponse
        Dim dt As New List(Of Object)
        Dim dtaStatus As DataAccess.DataAccessStatus

        Try
            ' An empty cooperative code is reported the same way as an invalid token, with C = -1.
            If Not String.IsNullOrEmpty(sCodCoopSS) AndAlso Modulo.ValidToken(sToken) = 1 Then
                PA.Add(DB.CreateInParam("@Token", SqlDbType.VarChar, sToken))
                PA.Add(DB.CreateInParam("@Coop", SqlDbType.VarChar, sCodCoopSS))

                If DB.ExecReaderProcedure("usp_IxdeNex_GetLastOS_Select", PA, dt, False, dtaStatus) Then
                    ' Each row overwrites V, so when several rows come back the last one wins.
                    For Each Row In dt
                        cRetorno.C = 1
                        cRetorno.D = "Sucesso!"
                        cRetorno.D1 = "Success!"
                        cRetorno.D2 = "¡Éxito!"
                        cRetorno.V = Row(0)
                    Next

                    ' Code 2, meaning no rows were found, is not in the list above.
                    If dt.Count = 0 Then
                        cRetorno.C = 2
                        cRetorno.D = "Nenhuma corrida encontrada."
                        cRetorno.D1 = "No running found."
                        cRetorno.D2 = "Ninguna carrera encontrada."
                    End If
                Else
                    cRetorno.C = -3
                    cRetorno.D = ""
                    cRetorno.D1 = ""
                    cRetorno.D2 = ""
                    cRetorno.V = "Problemas ao buscar última corrida"
                End If
            Else
                cRetorno.C = -1
                cRetorno.D = "A sessão expirou"
                cRetorno.D1 = "Session expired"
                cRetorno.D2 = "La sesión ha caducado"
            End If
        Catch ex As Exception
            cRetorno.C = -2
            cRetorno.D = "Serviço do site OffLine"
            cRetorno.D1 = "OffLine site service"
            cRetorno.D2 = "Servicio del sitio OffLine"
        End Try

        Return cRetorno
    End Function

    ''' <summary>
    ''' Takes a ride off the last-dispatch list; there is no token check and no Try, so a database
    ''' exception reaches the caller.
    ''' </summary>
    Function setRemoveDispatchTask(sCorrida As String) As cResponse Implements IService_API.setRemoveDispatchTask
        Dim DB As New DataAccess(Modulo.TXONSQLConnection)
        Dim PA As New List(Of IDbDataParameter)
        Dim cRetorno As cResponse = New cResponse
        Dim dtaStatus As DataAccess.DataAccessStatus

        PA.Clear()

        PA.Add(DB.CreateInParam("@CorridaID", SqlDbType.VarChar, sCorrida))

        If DB.ExecProcedure("usp_IxdeNex_SetRemoveListLastDispatch_Update", PA, False, dtaStatus) Then
            cRetorno.C = 1
            cRetorno.D = "Solicitação removida da lista com sucesso!"
            cRetorno.D1 = "Request successfully removed from the list!"
            cRetorno.D2 = "¡Solicitud quitada de la lista con éxito!"
        Else
            cRetorno.C = -1
            cRetorno.D = "Não foi possível remover a solicitação!"
            cRetorno.D1 = "Could not remove request!"
            cRetorno.D2 = "No se pudo quitar la solicitud!"
        End If

        Return cRetorno
    End Function

    ''' <summary>
    ''' Returns up to 10 recent rides for the cooperative since sLastUpdateDate; errors come back as
    ''' a single cCorridaSimple carrying errorNumber and erro.
    ''' </summary>
    Public Function getLastCorridaTask(sToken As String, sLastUpdateDate As String, sCodCoopSS As String) As List(Of Business.cCorridaSimple) Implements IService_API.getLastCorridaTask
        Dim DB As New DataAccess(Modulo.TXONSQLConnection)
        Dim cRetorno As cCorridaSimple = New cCorridaSimple
        Dim ListaCorridas As List(Of Business.cCorridaSimple) = New List(Of Business.cCorridaSimple)

        ' A null or empty date becomes "1900-01-01", so the whole history qualifies.
        sLastUpdateDate = IIf(RSModule.IfNullReturnEmptyString(sLastUpdateDate) = "", "1900-01-01", sLastUpdateDate)

        Try
            If Not String.IsNullOrEmpty(sCodCoopSS) AndAlso Modulo.ValidToken(sToken) = 1 Then
                Dim PA As New List(Of IDbDataParameter)
                Dim dt As New List(Of Object)
                Dim dtaStatus As DataAccess.DataAccessStatus

                PA.Clear()

                PA.Add(DB.CreateInParam("@Token", SqlDbType.VarChar, sToken))
                PA.Add(DB.CreateInParam("@QtdLinhas", SqlDbType.Int, 10))
                ' SqlDbType.Date keeps only the day; CDate on text it cannot parse throws inside
                ' the Try and yields errorNumber "-2".
                PA.Add(DB.CreateInParam("@DataRef", SqlDbType.Date, CDate(sLastUpdateDate)))
                PA.Add(DB.CreateInParam("@Coop", SqlDbType.VarChar, sCodCoopSS))

                If DB.ExecReaderProcedure("usp_IxdeNex_GetCorridas_Select", PA, dt, False, dtaStatus) Then
                    For Each Row In dt
                        ' Twenty-five columns are mapped by position onto the cCorridaSimple
                        ' constructor.
                        ListaCorridas.Add(New Business.cCorridaSimple(Row(0), Row(1), Row(2), Row(3), Row(4), Row(5), Row(6), Row(7), Row(8), Row(9), Row(10), Row(11), Row(12), Row(13), Row(14), Row(15), Row(16), Row(17), Row(18), Row(19), Row(20), Row(21), Row(22), Row(23), Row(24)))
                    Next

                    ' The codes match getLastOSTask but are strings: "2" for none, "-3" for a
                    ' failed query, "-1" for a missing cooperative or an expired session, and "-2"
                    ' for an exception.
                    If dt.Count = 0 Then
                        cRetorno.errorNumber = "2"
                        cRetorno.erro = "Nenhuma OS encontrada!"
                        ListaCorridas.Add(cRetorno)
                    End If
                Else
                    cRetorno.errorNumber = "-3"
                    cRetorno.erro = "Problemas ao buscar ultima OS"
                    ListaCorridas.Add(cRetorno)
                End If
            Else
                If String.IsNullOrEmpty(sCodCoopSS) Then
                    cRetorno.errorNumber = "-1"
                    cRetorno.erro = "Cliente não cadastrado"
                    ListaCorridas.Add(cRetorno)
                Else
                    cRetorno.errorNumber = "-1"
                    cRetorno.erro = "Sessão expirou"
                    ListaCorridas.Add(cRetorno)
                End If
            End If
        Catch ex As Exception
            cRetorno.errorNumber = "-2"
            cRetorno.erro = "Serviço do site OFFLine"
            ListaCorridas.Add(cRetorno)
        End Try

        Return ListaCorridas
    End Function

#Region "ServicoMobile"

    ''' <summary>
    ''' Builds six made-up vehicles with random coordinates as one single-quoted, JSON-like string
    ''' in V; nothing is read from the database.
    ''' </summary>
    Function carListFakeTask() As Business.cResponse Implements IService_API.carListFakeTask
        Dim cr As cResponse = New cResponse

        Dim cnt As Integer = 5
        Dim lat1, lng1 As String
        Dim rnd = New Random
        Dim sb As New Text.StringBuilder

        sb.Append("{")
        ' The loop runs from 1 to cnt + 1, which gives six entries for cnt = 5.
        For i As Integer = 1 To cnt + 1
            ' Random.Next excludes its upper bound, so the integer part is always 40 and the
            ' fraction is eight zero-padded digits, for example 40.00012345.
            lat1 = rnd.Next(40, 41) & "." & Format(rnd.Next(0, 99999999), "00000000")
            lng1 = rnd.Next(40, 41) & "." & Format(rnd.Next(0, 99999999), "00000000")
            ' This is true only on the last pass (i = 6), which is the only entry written without
            ' a trailing comma.
            If i + 1 > cnt + 1 Then
                sb.Append("'VTR':'" & Format(i, "00#") & "','lat':'" & lat1 & "','lng':'" & lng1 & "'")
            Else
                sb.Append("'VTR':'" & Format(i, "00#") & "','lat':'" & lat1 & "','lng':'" & lng1 & "',")
            End If
        Next

        sb.Append("}")
        cr.V = sb.ToString

        Return cr
    End Function

    ''' <summary>
    ''' Ignores sToken and returns a fixed JsonUserInfo with only Name filled.
    ''' </summary>
    Public Function getUserInfoTask(sToken As String) As Business.JsonUserInfo Implements IService_API.getUserInfoTask
        Return New Business.JsonUserInfo() With {.Name = "Marcos Andrade"}
    End Function

    Public Function getUserInfoSimpleTask(sToken As String) As Business.JsonUserInfo Implements IService_API.getUserInfoSimpleTask
        Dim cUsr As JsonUserInfo = New JsonUserInfo

        Try
            ' The user is always loaded as an Android device, whatever the caller is.
            cUsr.LoadInfo(sToken, Modulo.DeviceType.Android, "", Nothing)
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("Service", "getUserInfoSimpleTask", ex, True, "", False, "XX")
        End Try

        ' The user is returned only when LoadInfo marked it Loaded; otherwise the result is
        ' Nothing.
        Return IIf(cUsr.Loaded, cUsr, Nothing)
    End Function

    ''' <summary>
    ''' Returns a fully loaded cUser for the token, or Nothing when its constructor throws.
    ''' </summary>
    Public Function getUserInfoCompleteTask(sToken As String) As Business.cUser Implements IService_API.getUserInfoCompleteTask
        Dim cUsr As cUser = Nothing

        Try
            cUsr = New cUser(sToken, True)
        Catch ex As Exception
            cUsr = Nothing
        End Try

        Return cUsr
    End Function

    Public Function getListCoopsTask() As List(Of cCoop) Implements IService_API.getListCoopsTask
        Dim DB As New DataAccess(Modulo.TXONSQLConnection)
        Dim cCoops As New List(Of cCoop)

        Dim PA As New List(Of IDbDataParameter)
        Dim dt As New List(Of Object)
        Dim dtStatus As DataAccess.DataAccessStatus

        Try
            PA.Clear()

            PA.Add(DB.CreateInParam("@Full", SqlDbType.Bit, 1))
            PA.Add(DB.CreateInParam("@CodeSS", SqlDbType.VarChar, ""))

            If DB.ExecReaderProcedure("usp_IxdeNex_GetCooperativa_Select", PA, dt, False, dtStatus) Then
                For Each Row In dt
                    cCoops.Add(New cCoop(Row(0), Row(1), Row(2), Row(3), Row(4), Row(5), Row(6), Row(7), Row(8), Row(9), Row(10), Row(11), Row(12), Row(13), Row(14), Row(15), Row(16)))
                Next
            End If
        Catch ex As Exception
            Dim cCoop As New cCoop()
            cCoop.errorNumber = -1
            cCoop.errorDescription = "Não foi possível montar a lista de cooperativas."
            cCoops.Add(cCoop)
        End Try

        Return cCoops
    End Function

#End Region

End Class
