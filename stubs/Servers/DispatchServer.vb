' Stand-in for the dispatch server (SOAP contract syroLor.Service.IService, the "LandavioSVC_Address" setting), the
' server that passes rides to the cooperatives' cars. It keeps in memory the rides it was sent (DispatchSyroLor,
' SetDispatchWeb) and the cars, driver positions and cooperative data a test told it about through
' POST /_test/dispatch/driver, /_test/dispatch/coop and /_test/dispatch/ride (HttpApis.vb), and answers from them.
' When started with a key (the LandavioSVC_Key setting), every call carrying Token/TokenSalt must bring the key
' Modulo.GenerateServiceKey makes: hex HMAC-SHA256 keyed with the secret over "{TokenSalt}:2:{UTC yyyyMMdd}".
' Co-op codes may come plain or hex-encoded (as Conv.StringToHex sends them); both are accepted.
' Only the operations the code calls are served; the others answer NotSupportedException.

Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports S = IxdeNex.Business.syroLor.Service

''' <summary>A car with its driver, as a test registered it; Lat/Lng/PositionUtc is the last known position.</summary>
Public Class DispatchDriver
    Public DriverID As String = ""
    Public CodGarnevio As String = ""
    Public Titulo As String = ""
    Public Name As String = ""
    Public Phone As String = ""
    Public Plate As String = ""
    Public Brand As String = ""
    Public Model As String = ""
    Public Lat As Double
    Public Lng As Double
    Public PositionUtc As Date = Date.UtcNow
    ''' <summary>"L" free, "O" busy with a ride (set by the dispatch stand-in itself).</summary>
    Public Status As String = "L"
    ''' <summary>Car type codes the car serves (the app's car type); empty serves any.</summary>
    Public CarTypes As New List(Of Integer)
    Public TaxiComum As Boolean = True
    Public TaxiCadeirante As Boolean
    Public TaxiExecutivo As Boolean
    Public TaxiMulher As Boolean
    Public TaxiCamioneta As Boolean
    Public Active As Boolean = True
End Class

''' <summary>A ride the server was sent; Status follows the app's letters (P, TA, T, Z, ZP, ZR, C, Q).</summary>
Public Class DispatchRide
    Public CorridaID As Integer
    Public RideID As String = ""
    Public Identifier As String = ""
    Public CodGarnevio As String = ""
    Public Source As String = ""
    Public Status As String = "P"
    Public DriverID As String = ""
    Public Address As String = ""
    Public AddressNumber As String = ""
    Public Neighborhood As String = ""
    Public City As String = ""
    Public Lat As Double
    Public Lng As Double
    Public Destination As String = ""
    Public LatDestiny As Double
    Public LngDestiny As Double
    Public Passenger As String = ""
    Public Phone As String = ""
    Public Payment As String = ""
    Public CarType As Integer
    Public Prog As String = "N"
    Public Price As Double
    Public PriceFull As Double
    Public Discount As Double
    Public CancelReason As String = ""
    Public Rating As Integer
    Public RatingNote As String = ""
    Public ReceivedUtc As Date = Date.UtcNow
    Public Request As JObject
End Class

Public Class DispatchCostCenter
    Public Name As String = ""
    Public Contracts As New List(Of String)
End Class

Public Class DispatchCompany
    Public Code As String = ""
    Public Name As String = ""
    Public CostCenters As New List(Of DispatchCostCenter)
End Class

''' <summary>A service area: a circle around Lat/Lng; Config is returned as the area's fare settings.</summary>
Public Class DispatchArea
    Public PAId As Integer
    Public PA As String = ""
    Public Lat As Double
    Public Lng As Double
    Public RadiusKm As Double = 5
    Public DiscountAllowed As Boolean
    Public Config As S.cSSPAConfig
End Class

Public Class DispatchPaymentType
    Public Abrev As String = ""
    Public Description As String = ""
    Public ApplicationName As String = ""
    Public OffType As Integer
    Public Order As Integer
End Class

''' <summary>What a test told the server about one cooperative.</summary>
Public Class DispatchCoop
    Public CodGarnevio As String = ""
    Public Companies As New List(Of DispatchCompany)
    Public Areas As New List(Of DispatchArea)
    Public PaymentTypes As New List(Of DispatchPaymentType)
    ''' <summary>Phones of the corporate clients whose rides the cooperative accepts (GetValidateWappa).</summary>
    Public ValidatedPhones As New List(Of String)
End Class

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, AddressFilterMode:=AddressFilterMode.Any)>
Public Class DispatchServer
    Implements S.IService

    ''' <summary>Shared secret of the service keys; "" turns the key check off.</summary>
    Public Shared ServiceKey As String = ""

    Private Shared ReadOnly Gate As New Object
    Private Shared ReadOnly Drivers As New Dictionary(Of String, DispatchDriver)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly Rides As New Dictionary(Of Integer, DispatchRide)
    Private Shared ReadOnly Coops As New Dictionary(Of String, DispatchCoop)(StringComparer.OrdinalIgnoreCase)
    Private Shared NextRideNumber As Integer = 500000
    Private Shared NextWebCorridaID As Integer = 900000

#Region " Test control (called by HttpApis) "

    ''' <summary>Adds or updates a car (key DriverID); the fields given replace the stored ones.</summary>
    Public Shared Function TellDriver(json As JObject) As JObject
        SyncLock Gate
            Dim id = CStr(json("DriverID"))
            If String.IsNullOrEmpty(id) Then Throw New ArgumentException("DriverID is required")
            Dim d As DispatchDriver = Nothing
            If Not Drivers.TryGetValue(id, d) Then d = New DispatchDriver
            JsonConvert.PopulateObject(json.ToString(), d)
            If json("Lat") IsNot Nothing OrElse json("Lng") IsNot Nothing Then d.PositionUtc = Date.UtcNow
            Drivers(id) = d
            Return JObject.FromObject(d)
        End SyncLock
    End Function

    ''' <summary>Replaces what the server knows about one cooperative.</summary>
    Public Shared Function TellCoop(json As JObject) As JObject
        Dim c = json.ToObject(Of DispatchCoop)()
        If String.IsNullOrEmpty(c.CodGarnevio) Then Throw New ArgumentException("CodGarnevio is required")
        SyncLock Gate
            Coops(c.CodGarnevio) = c
        End SyncLock
        Return JObject.FromObject(c)
    End Function

    ''' <summary>
    ''' Moves a ride on as the cooperative would: {"CorridaID", "Status", "DriverID", "Price", "PriceFull", "Discount"}.
    ''' A driver given is assigned to the ride; a final status (Z, ZP, ZR, C, Q) frees the car.
    ''' </summary>
    Public Shared Function TellRide(json As JObject) As JObject
        SyncLock Gate
            Dim r As DispatchRide = Nothing
            If json("CorridaID") Is Nothing OrElse Not Rides.TryGetValue(CInt(json("CorridaID")), r) Then Throw New ArgumentException("unknown CorridaID")
            If json("DriverID") IsNot Nothing Then
                If Not Drivers.ContainsKey(CStr(json("DriverID"))) Then Throw New ArgumentException("unknown DriverID")
                AssignDriver(r, Drivers(CStr(json("DriverID"))))
            End If
            If json("Price") IsNot Nothing Then r.Price = CDbl(json("Price"))
            If json("PriceFull") IsNot Nothing Then r.PriceFull = CDbl(json("PriceFull"))
            If json("Discount") IsNot Nothing Then r.Discount = CDbl(json("Discount"))
            If json("Status") IsNot Nothing Then SetStatus(r, CStr(json("Status")).ToUpperInvariant())
            Return JObject.FromObject(r)
        End SyncLock
    End Function

    Public Shared Function State() As JObject
        SyncLock Gate
            Return New JObject From {
                {"rides", JArray.FromObject(Rides.Values)},
                {"drivers", JArray.FromObject(Drivers.Values)},
                {"coops", JArray.FromObject(Coops.Values)}
            }
        End SyncLock
    End Function

#End Region

#Region " Rules "

    Private Shared Sub CheckKey(token As String, salt As String)
        If String.IsNullOrEmpty(ServiceKey) Then Return
        Dim seed As Integer
        If Not Integer.TryParse(salt, NumberStyles.Integer, CultureInfo.InvariantCulture, seed) Then Throw New FaultException("Invalid service key")
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(ServiceKey))
            For Each utcDay In {Date.UtcNow, Date.UtcNow.AddDays(-1), Date.UtcNow.AddDays(1)}
                Dim text = seed.ToString(CultureInfo.InvariantCulture) & ":2:" & utcDay.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                Dim expected = String.Concat(hmac.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
                If String.Equals(expected, token, StringComparison.OrdinalIgnoreCase) Then Return
            Next
        End Using
        Throw New FaultException("Invalid service key")
    End Sub

    ''' <summary>The co-op code as sent, or its hex decoding when only that names a known cooperative.</summary>
    Private Shared Function Coop(code As String) As String
        code = If(code, "").Trim()
        If KnownCoop(code) OrElse code.Length = 0 OrElse code.Length Mod 2 <> 0 OrElse Not code.All(Function(c) Uri.IsHexDigit(c)) Then Return code
        Dim decoded As New StringBuilder
        For i = 0 To code.Length - 2 Step 2
            decoded.Append(ChrW(Convert.ToInt32(code.Substring(i, 2), 16)))
        Next
        Dim text = decoded.ToString()
        If text.All(Function(c) AscW(c) >= 32 AndAlso AscW(c) < 127) Then Return text
        Return code
    End Function

    Private Shared Function KnownCoop(code As String) As Boolean
        Return Coops.ContainsKey(code) OrElse Drivers.Values.Any(Function(d) SameCoop(d.CodGarnevio, code)) OrElse Rides.Values.Any(Function(r) SameCoop(r.CodGarnevio, code))
    End Function

    Private Shared Function SameCoop(a As String, b As String) As Boolean
        Return String.Equals(If(a, "").Trim(), If(b, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function CoopData(code As String) As DispatchCoop
        Dim c As DispatchCoop = Nothing
        If Coops.TryGetValue(code, c) Then Return c
        Return New DispatchCoop With {.CodGarnevio = code}
    End Function

    Private Shared Sub AssignDriver(r As DispatchRide, d As DispatchDriver)
        If Not String.IsNullOrEmpty(r.DriverID) AndAlso Drivers.ContainsKey(r.DriverID) Then Drivers(r.DriverID).Status = "L"
        r.DriverID = d.DriverID
        d.Status = "O"
        If r.Status = "P" Then r.Status = "TA"
    End Sub

    Private Shared Sub SetStatus(r As DispatchRide, status As String)
        r.Status = status
        If {"Z", "ZP", "ZR", "C", "Q"}.Contains(status) AndAlso Not String.IsNullOrEmpty(r.DriverID) AndAlso Drivers.ContainsKey(r.DriverID) Then
            Drivers(r.DriverID).Status = "L"
        End If
    End Sub

    ''' <summary>Nearest free active car of the cooperative that serves the car type, or Nothing.</summary>
    Private Shared Function NearestFreeDriver(codGarnevio As String, lat As Double, lng As Double, carType As Integer) As DispatchDriver
        Return Drivers.Values.Where(Function(d) d.Active AndAlso d.Status = "L" AndAlso SameCoop(d.CodGarnevio, codGarnevio) AndAlso ServesCarType(d, carType)).
            OrderBy(Function(d) HaversineMeters(lat, lng, d.Lat, d.Lng)).FirstOrDefault()
    End Function

    Private Shared Function ServesCarType(d As DispatchDriver, carType As Integer) As Boolean
        Return carType <= 0 OrElse d.CarTypes Is Nothing OrElse d.CarTypes.Count = 0 OrElse d.CarTypes.Contains(carType)
    End Function

    Private Shared Function FindArea(c As DispatchCoop, lat As Double, lng As Double, name As String) As DispatchArea
        If Not String.IsNullOrEmpty(name) Then
            Dim byName = c.Areas.FirstOrDefault(Function(a) String.Equals(a.PA, name, StringComparison.OrdinalIgnoreCase))
            If byName IsNot Nothing Then Return byName
        End If
        Return c.Areas.Where(Function(a) HaversineMeters(lat, lng, a.Lat, a.Lng) <= a.RadiusKm * 1000).
            OrderBy(Function(a) HaversineMeters(lat, lng, a.Lat, a.Lng)).FirstOrDefault()
    End Function

    Private Shared Function AreaResult(a As DispatchArea) As S.AreaInfoResult
        If a Is Nothing Then Return New S.AreaInfoResult With {.Code = 0, .Sucess = False, .PA = "", .PAId = 0}
        Return New S.AreaInfoResult With {.Code = 1, .Sucess = True, .PA = a.PA, .PAId = a.PAId, .Config = a.Config}
    End Function

    Private Shared Function DriverOf(r As DispatchRide) As DispatchDriver
        Dim d As DispatchDriver = Nothing
        If Not String.IsNullOrEmpty(r.DriverID) Then Drivers.TryGetValue(r.DriverID, d)
        Return d
    End Function

    ' The dispatch server is a Brazilian server: numbers it writes as text carry decimal commas.
    Private Shared ReadOnly Brazil As CultureInfo = CultureInfo.GetCultureInfo("pt-BR")

    Private Shared Function Money(value As Double) As String
        Return value.ToString("0.00", Brazil)
    End Function

    Private Shared Function Br(value As Double) As String
        Return value.ToString(Brazil)
    End Function

    Private Shared Function EtaMinutes(d As DispatchDriver, r As DispatchRide) As Integer
        Return CInt(Math.Ceiling(TrafficSeconds(RoadMeters(d.Lat, d.Lng, r.Lat, r.Lng)) / 60.0))
    End Function

    Private Shared Function NewIdentifier(corridaID As Integer) As String
        Using md5 As MD5 = MD5.Create()
            Return String.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes("ride:" & corridaID & ":" & Date.UtcNow.Ticks)).Take(4).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

#End Region

#Region " Operations the code calls "

    Public Function Online() As Boolean Implements S.IService.Online
        Return True
    End Function

    ''' <summary>Takes a ride for the cooperative; the nearest free car of the cooperative gets it at once.</summary>
    Public Function DispatchSyroLor(DispatchSyroLorRequest As S.DispatchSyroLorRequest) As S.RespDisp Implements S.IService.DispatchSyroLor
        Dim q = DispatchSyroLorRequest
        Dim answer As New S.RespDisp With {.Request_ID = If(q Is Nothing, "", q.Req_ID), .Optional_Error = "", .Solution = New S.Solution With {.Ride_ID = "", .RespUsuario = ""}}
        Dim corridaID As Integer, lat As Double, lng As Double
        If q Is Nothing OrElse Not Integer.TryParse(q.Req_ID, corridaID) OrElse corridaID <= 0 Then
            answer.Solution.Details = "Req_ID inválido"
        ElseIf String.IsNullOrWhiteSpace(q.Req_CodGarnevio) Then
            answer.Solution.Details = "Req_CodGarnevio vazio"
        ElseIf Not TryParseCoordinate(q.Req_Lat, lat) OrElse Not TryParseCoordinate(q.Req_Lng, lng) Then
            answer.Solution.Details = "Coordenadas de partida inválidas"
        Else
            SyncLock Gate
                Dim r As DispatchRide = Nothing
                If Not Rides.TryGetValue(corridaID, r) Then
                    NextRideNumber += 1
                    r = New DispatchRide With {
                        .CorridaID = corridaID, .RideID = NextRideNumber.ToString(CultureInfo.InvariantCulture), .Identifier = NewIdentifier(corridaID),
                        .CodGarnevio = q.Req_CodGarnevio.Trim(), .Source = "DispatchSyroLor", .Address = If(q.Req_Address, ""), .AddressNumber = If(q.Req_Address_Number, ""),
                        .Neighborhood = If(q.Req_Address_Neighborhood, ""), .City = If(q.Req_Address_City, ""), .Lat = lat, .Lng = lng,
                        .Destination = If(q.Req_Destination, ""), .LatDestiny = q.Req_LatDestiny, .LngDestiny = q.Req_LngDestiny,
                        .Passenger = If(q.Req_Cust_Name, ""), .Phone = If(q.Req_Cust_Mobile, ""), .Payment = If(q.Req_FormaPgto_SyroLor, ""),
                        .CarType = q.Req_CarType, .Prog = If(String.IsNullOrEmpty(q.Req_Prog), "N", q.Req_Prog),
                        .Price = q.Req_EstimatedValueInCents / 100.0, .PriceFull = q.Req_EstimatedValueInCents / 100.0,
                        .Request = JObject.FromObject(q)}
                    Rides(corridaID) = r
                    Dim d = If(r.Prog = "S", Nothing, NearestFreeDriver(r.CodGarnevio, lat, lng, r.CarType))
                    If d IsNot Nothing Then AssignDriver(r, d)
                End If
                Dim driver = DriverOf(r)
                answer.Solution.Details = "OK"
                answer.Solution.Ride_ID = r.RideID
                If driver Is Nothing Then
                    answer.Solution.RespUsuario = "Corrida " & r.RideID & " recebida pela cooperativa.|Ride " & r.RideID & " received by the cooperative.|Carrera " & r.RideID & " recibida por la cooperativa."
                Else
                    Dim eta = EtaMinutes(driver, r)
                    answer.Solution.RespUsuario = "Táxi " & driver.Titulo & " a caminho, " & eta & " min.|Taxi " & driver.Titulo & " on the way, " & eta & " min.|Taxi " & driver.Titulo & " en camino, " & eta & " min."
                End If
            End SyncLock
        End If
        Return answer
    End Function

    ''' <summary>
    ''' "+"-separated state of a ride: titulo+lat+lng+status+price+driver name+driver phone+plate+ETA+ride number+
    ''' full price+discount|. "" when the ride is unknown to the cooperative.
    ''' </summary>
    Public Function GetCallBack(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vOrigin As Integer) As String Implements S.IService.GetCallBack
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim r As DispatchRide = Nothing
            If Not Rides.TryGetValue(vCorridaID, r) OrElse Not SameCoop(r.CodGarnevio, Coop(vCodGarnevio)) Then Return ""
            Dim d = DriverOf(r)
            Dim fields As String() = {
                If(d Is Nothing, "0", d.Titulo), If(d Is Nothing, "0", Br(d.Lat)), If(d Is Nothing, "0", Br(d.Lng)), r.Status, Money(r.Price),
                If(d Is Nothing, "", d.Name), If(d Is Nothing, "", d.Phone), If(d Is Nothing, "", d.Plate),
                If(d Is Nothing OrElse r.Status <> "TA" AndAlso r.Status <> "T", "", EtaMinutes(d, r) & " min"), r.RideID,
                Money(r.PriceFull), Money(r.Discount) & "|"}
            Return String.Join("+", fields.Select(Function(f) If(f, "").Replace("+", " ")))
        End SyncLock
    End Function

    ''' <summary>Last known position of the car DriverID; "0"/"0" when the server does not know the car.</summary>
    Public Function GetDriverPosition(DriverID As String) As S.Position Implements S.IService.GetDriverPosition
        SyncLock Gate
            Dim d As DispatchDriver = Nothing
            If DriverID Is Nothing OrElse Not Drivers.TryGetValue(DriverID, d) Then
                Return New S.Position With {._Lat = "0", ._Lng = "0", ._Datetime = Date.MinValue, ._Titulo = "000", ._Status = "", ._CodGarnevio = ""}
            End If
            Return ToPosition(d)
        End SyncLock
    End Function

    ''' <summary>The sMaxCars (1 to 30, default 10) active cars of the cooperative nearest to lat/lng, nearest first.</summary>
    Public Function GetDrivePositionAll(lat As String, lng As String, sCoopID As String, sCartype As String, sMaxCars As String) As S.Position() Implements S.IService.GetDrivePositionAll
        Dim la As Double, ln As Double, carType As Integer, max As Integer
        If Not TryParseCoordinate(lat, la) OrElse Not TryParseCoordinate(lng, ln) Then Return New S.Position() {}
        Integer.TryParse(sCartype, carType)
        If Not Integer.TryParse(sMaxCars, max) OrElse max <= 0 Then max = 10
        max = Math.Min(max, 30)
        SyncLock Gate
            Dim code = Coop(sCoopID)
            Return Drivers.Values.Where(Function(d) d.Active AndAlso (String.IsNullOrEmpty(code) OrElse SameCoop(d.CodGarnevio, code)) AndAlso ServesCarType(d, carType)).
                OrderBy(Function(d) HaversineMeters(la, ln, d.Lat, d.Lng)).Take(max).Select(Function(d) ToPosition(d)).ToArray()
        End SyncLock
    End Function

    Private Shared Function ToPosition(d As DispatchDriver) As S.Position
        Return New S.Position With {._Lat = Br(d.Lat), ._Lng = Br(d.Lng), ._Datetime = d.PositionUtc, ._Titulo = d.Titulo, ._Status = d.Status, ._CodGarnevio = d.CodGarnevio,
            ._TaxiComum = d.TaxiComum, ._TaxiCadeirante = d.TaxiCadeirante, ._TaxiExecutivo = d.TaxiExecutivo, ._TaxiMulher = d.TaxiMulher, ._TaxiCamioneta = d.TaxiCamioneta}
    End Function

    Public Function GetNameCompany(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCodEmpresa As String) As String Implements S.IService.GetNameCompany
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim c = CoopData(Coop(vCodGarnevio)).Companies.FirstOrDefault(Function(x) String.Equals(x.Code, If(vCodEmpresa, "").Trim(), StringComparison.OrdinalIgnoreCase))
            Return If(c Is Nothing, "Empresa não encontrada", c.Name)
        End SyncLock
    End Function

    ''' <summary>Companies of the cooperative whose name contains vName (all when it is empty).</summary>
    Public Function GetListCompany(Token As String, TokenSalt As Integer, vCodGarnevio As String, vName As String) As S.ListCompany Implements S.IService.GetListCompany
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        Dim list As New S.ListCompany
        SyncLock Gate
            For Each c In CoopData(Coop(vCodGarnevio)).Companies.Where(Function(x) Contains(x.Name, vName))
                list.Add(New S.Company With {.CodeCompany = c.Code, .NameCompany = c.Name})
            Next
        End SyncLock
        Return list
    End Function

    Public Function GetListCompanyCC(Token As String, TokenSalt As Integer, CodGarnevio As String, Code As String, NameCC As String) As S.cCompanyCCList Implements S.IService.GetListCompanyCC
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        Dim list As New S.cCompanyCCList
        SyncLock Gate
            For Each cc In CostCenters(CodGarnevio, Code).Where(Function(x) Contains(x.Name, NameCC))
                list.Add(New S.cCompanyCC With {.NameCC = cc.Name})
            Next
        End SyncLock
        Return list
    End Function

    Public Function GetListCompanyCCContract(Token As String, TokenSalt As Integer, CodGarnevio As String, Code As String, NameCC As String, NameCCContract As String) As S.cCompanyCCContractList Implements S.IService.GetListCompanyCCContract
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        Dim list As New S.cCompanyCCContractList
        SyncLock Gate
            For Each cc In CostCenters(CodGarnevio, Code).Where(Function(x) String.Equals(x.Name, If(NameCC, "").Trim(), StringComparison.OrdinalIgnoreCase))
                For Each k In cc.Contracts.Where(Function(x) Contains(x, NameCCContract))
                    list.Add(New S.cCompanyCCContract With {.NameCCContract = k})
                Next
            Next
        End SyncLock
        Return list
    End Function

    Private Shared Function CostCenters(codGarnevio As String, companyCode As String) As List(Of DispatchCostCenter)
        Dim c = CoopData(Coop(codGarnevio)).Companies.FirstOrDefault(Function(x) String.Equals(x.Code, If(companyCode, "").Trim(), StringComparison.OrdinalIgnoreCase))
        Return If(c Is Nothing, New List(Of DispatchCostCenter), c.CostCenters)
    End Function

    Private Shared Function Contains(text As String, part As String) As Boolean
        Return String.IsNullOrWhiteSpace(part) OrElse If(text, "").IndexOf(part.Trim(), StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>Accepts the corporate client's phone when the cooperative was told it (digits compared).</summary>
    Public Function GetValidateWappa(Token As String, TokenSalt As Integer, vCodGarnevio As String, vPhone As String) As S.cResponseString Implements S.IService.GetValidateWappa
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim phone = Digits(vPhone)
            Dim ok = phone.Length > 0 AndAlso CoopData(Coop(vCodGarnevio)).ValidatedPhones.Any(Function(p) Digits(p) = phone)
            Return New S.cResponseString With {._c = If(ok, 1, 0), ._d = If(ok, "OK", "Telefone não autorizado"), ._v = phone}
        End SyncLock
    End Function

    Public Function GetAreaInfo(Token As String, TokenSalt As Integer, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As S.AreaInfoResult Implements S.IService.GetAreaInfo
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Return AreaResult(FindArea(CoopData(Coop(vCodGarnevio)), vLat, vLng, vArea))
        End SyncLock
    End Function

    Public Function GetPaIdFromCoop(getPaIdFromCoopRequest As S.GetPaIdFromCoopRequest, codGarnevio As String) As S.GetPaIdFromCoopResponse Implements S.IService.GetPaIdFromCoop
        Dim q = getPaIdFromCoopRequest
        CheckKey(q.token, q.tokenSalt)
        SyncLock Gate
            Dim c = CoopData(Coop(codGarnevio))
            Dim origin = FindArea(c, q.originLatitude, q.originLongitude, Nothing)
            Dim destiny = FindArea(c, q.destinyLatitude, q.destinyLongitude, Nothing)
            Return New S.GetPaIdFromCoopResponse With {.Code = If(origin Is Nothing, 0, 1), .Success = origin IsNot Nothing,
                .PAIdOrigin = If(origin Is Nothing, 0, origin.PAId), .PAIdDestiny = If(destiny Is Nothing, 0, destiny.PAId)}
        End SyncLock
    End Function

    ''' <summary>Discount is allowed when both ends lie in areas of the cooperative that allow it.</summary>
    Public Function GetSyroLorDiscountAllowed(syroLorDiscountAllowedRequest As S.GetSyroLorDiscountAllowedRequest, codGarnevio As String) As S.GetSyroLorDiscountAllowedRequestResponse Implements S.IService.GetSyroLorDiscountAllowed
        Dim q = syroLorDiscountAllowedRequest
        CheckKey(q.token, q.tokenSalt)
        SyncLock Gate
            Dim c = CoopData(Coop(codGarnevio))
            Dim origin = FindArea(c, q.originLatitude, q.originLongitude, Nothing)
            Dim destiny = FindArea(c, q.destinyLatitude, q.destinyLongitude, Nothing)
            Dim allowed = origin IsNot Nothing AndAlso destiny IsNot Nothing AndAlso origin.DiscountAllowed AndAlso destiny.DiscountAllowed
            Return New S.GetSyroLorDiscountAllowedRequestResponse With {
                .success = origin IsNot Nothing, .returnCode = If(origin Is Nothing, "404", "200"),
                .description = If(origin Is Nothing, "Área de origem não atendida", If(allowed, "Desconto permitido", "Desconto não permitido")),
                .discountAllowed = allowed, .originAreaInfoResult = AreaResult(origin), .destinyAreaInfoResult = AreaResult(destiny)}
        End SyncLock
    End Function

    Public Function GetSmartbotFormaPgtoList(smartbotFormaPgtoListRequest As S.GetSmartbotFormaPgtoListRequest, codGarnevio As String) As S.GetSmartbotFormaPgtoListResponse Implements S.IService.GetSmartbotFormaPgtoList
        Dim q = smartbotFormaPgtoListRequest
        CheckKey(q.token, q.tokenSalt)
        SyncLock Gate
            Dim code = Coop(codGarnevio)
            Dim c = CoopData(code)
            Dim items = c.PaymentTypes.OrderBy(Function(p) p.Order).Select(Function(p) New S.FormaPgtoWhatsApp With {
                .Abrev = p.Abrev, .Description = p.Description, .ApplicationName = p.ApplicationName, .OffType = p.OffType, .Order = p.Order,
                .Identifier = NameGuid(code & "|" & p.Abrev)}).ToArray()
            Return New S.GetSmartbotFormaPgtoListResponse With {.value = items, .success = items.Length > 0,
                .returnCode = If(items.Length > 0, "200", "404"), .description = If(items.Length > 0, "OK", "Nenhuma forma de pagamento para a cooperativa")}
        End SyncLock
    End Function

    Private Shared Function NameGuid(text As String) As Guid
        Using md5 As MD5 = MD5.Create()
            Return New Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(text.ToUpperInvariant())))
        End Using
    End Function

    ''' <summary>
    ''' A ride asked for on the web page: the cooperative (localCode) gets it like DispatchSyroLor. description is
    ''' "{CorridaID}-{identifier}", the pair GetCorridaInfoWeb and CancelCorridaWeb take.
    ''' </summary>
    Public Function SetDispatchWeb(dispatchWebRequest As S.SetDispatchWebRequest) As S.SetDispatchWebResponse Implements S.IService.SetDispatchWeb
        Dim q = dispatchWebRequest
        CheckKey(q.token, q.tokenSalt.ToString(CultureInfo.InvariantCulture))
        If String.IsNullOrWhiteSpace(q.localCode) OrElse String.IsNullOrWhiteSpace(q.address) OrElse (q.addressLatitude = 0 AndAlso q.addressLongitude = 0) Then
            Return New S.SetDispatchWebResponse With {.success = False, .returnCode = "400", .description = "Endereço, coordenadas e cooperativa são obrigatórios"}
        End If
        SyncLock Gate
            NextWebCorridaID += 1
            NextRideNumber += 1
            Dim r As New DispatchRide With {
                .CorridaID = NextWebCorridaID, .RideID = NextRideNumber.ToString(CultureInfo.InvariantCulture), .Identifier = NewIdentifier(NextWebCorridaID),
                .CodGarnevio = Coop(q.localCode), .Source = "SetDispatchWeb", .Address = q.address, .AddressNumber = If(q.addressNumber, ""),
                .Neighborhood = If(q.neighborhood, ""), .City = If(q.city, ""), .Lat = q.addressLatitude, .Lng = q.addressLongitude,
                .Destination = If(q.destiny, ""), .LatDestiny = q.destinyLatitude, .LngDestiny = q.destinyLongitude,
                .Passenger = If(q.passenger, ""), .Phone = If(q.cellphone, q.phone), .Request = JObject.FromObject(q)}
            Rides(r.CorridaID) = r
            Dim d = NearestFreeDriver(r.CodGarnevio, r.Lat, r.Lng, 0)
            If d IsNot Nothing Then AssignDriver(r, d)
            Return New S.SetDispatchWebResponse With {.success = True, .returnCode = "200", .description = r.CorridaID & "-" & r.Identifier}
        End SyncLock
    End Function

    ''' <summary>The ride vNumcham when its cooperative and identifier match; Nothing otherwise.</summary>
    Public Function GetCorridaInfoWeb(Token As String, TokenSalt As Integer, vNumcham As Long, vIdentifier As String, vCodGarnevio As String) As S.GetCorridaInfoWebResult Implements S.IService.GetCorridaInfoWeb
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim r = WebRide(vNumcham, vIdentifier, vCodGarnevio)
            If r Is Nothing Then Return Nothing
            Dim d = DriverOf(r)
            Dim eta = If(d Is Nothing, 0, EtaMinutes(d, r))
            Return New S.GetCorridaInfoWebResult With {
                .Identifier = r.CorridaID & "-" & r.Identifier, .Status = r.Status, .Address = r.Address, .Rua = r.Address, .Numero = r.AddressNumber,
                .Bairro = r.Neighborhood, .Cidade = r.City, .Complemento = "", .Destiny = r.Destination, .Prog = r.Prog,
                .Lat = Br(r.Lat), .Lng = Br(r.Lng), .LatDestiny = Br(r.LatDestiny), .LngDestiny = Br(r.LngDestiny),
                .Titulo = If(d Is Nothing, "", d.Titulo), .DriversName = If(d Is Nothing, "", d.Name), .TelMotorista = If(d Is Nothing, "", d.Phone),
                .Placa = If(d Is Nothing, "", d.Plate), .Marca = If(d Is Nothing, "", d.Brand), .Modelo = If(d Is Nothing, "", d.Model),
                .LatVtr = If(d Is Nothing, "0", Br(d.Lat)), .LngVtr = If(d Is Nothing, "0", Br(d.Lng)), .DataGPS = If(d Is Nothing, Date.MinValue, d.PositionUtc),
                .Time = If(d Is Nothing, "", eta & " min"), .DataHoraChegada = If(d Is Nothing, Date.MinValue, Date.UtcNow.AddMinutes(eta)),
                .LinkSmsFollowDriver = If(d Is Nothing, 0, 1)}
        End SyncLock
    End Function

    Public Function CancelCorridaWeb(Token As String, TokenSalt As Integer, vNumcham As Long, vMotivo As String, vMensagem As String, vAtendente As String, vIdentifier As String, vCodGarnevio As String) As S.cResponse Implements S.IService.CancelCorridaWeb
        CheckKey(Token, TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim r = WebRide(vNumcham, vIdentifier, vCodGarnevio)
            If r Is Nothing Then Return New S.cResponse With {.C = 0, .D = "Corrida não encontrada", .D1 = "Ride not found", .D2 = "Carrera no encontrada", .V = ""}
            If {"Z", "ZP", "ZR", "C", "Q"}.Contains(r.Status) Then
                Return New S.cResponse With {.C = 0, .D = "Corrida já encerrada", .D1 = "Ride already closed", .D2 = "Carrera ya cerrada", .V = r.Status}
            End If
            r.CancelReason = Trim(vMotivo & " " & vMensagem)
            SetStatus(r, "C")
            Return New S.cResponse With {.C = 1, .D = "Corrida cancelada", .D1 = "Ride cancelled", .D2 = "Carrera cancelada", .V = r.Status}
        End SyncLock
    End Function

    Private Shared Function WebRide(numcham As Long, identifier As String, codGarnevio As String) As DispatchRide
        Dim r As DispatchRide = Nothing
        If numcham > Integer.MaxValue OrElse numcham <= 0 OrElse Not Rides.TryGetValue(CInt(numcham), r) Then Return Nothing
        If Not SameCoop(r.CodGarnevio, Coop(codGarnevio)) Then Return Nothing
        Dim given = If(identifier, "").Trim()
        If given.Contains("-") Then given = given.Substring(given.LastIndexOf("-"c) + 1)
        If Not String.Equals(given, r.Identifier, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return r
    End Function

    ''' <summary>The passenger cancelled: the ride closes with the reason and its car is free again.</summary>
    Public Function SetMotivoCancelamentoSyroLor(MotivoCancelamentoSyroLorRequest As S.MotivoCancelamentoSyroLorRequest) As S.MotivoCancelamentoSyroLorResult Implements S.IService.SetMotivoCancelamentoSyroLor
        Dim q = MotivoCancelamentoSyroLorRequest
        CheckKey(q.Token, q.TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim r As DispatchRide = Nothing
            If Not Rides.TryGetValue(q.CorridaID, r) OrElse (Not String.IsNullOrEmpty(q.CodGarnevio) AndAlso Not SameCoop(r.CodGarnevio, Coop(q.CodGarnevio))) Then
                Return New S.MotivoCancelamentoSyroLorResult With {.Code = 0, .Success = False}
            End If
            r.CancelReason = q.SyroLorMotivoCancelamentoID & ": " & q.Descricao
            If Not {"Z", "ZP", "ZR"}.Contains(r.Status) Then SetStatus(r, "C")
            Return New S.MotivoCancelamentoSyroLorResult With {.Code = 1, .Success = True}
        End SyncLock
    End Function

    ''' <summary>The passenger's rating (1 to 5) of a ride the cooperative took.</summary>
    Public Function SetAvaliacaoSyroLor(AvaliacaoSyroLorRequest As S.AvaliacaoSyroLorRequest) As S.AvaliacaoSyroLorResult Implements S.IService.SetAvaliacaoSyroLor
        Dim q = AvaliacaoSyroLorRequest
        CheckKey(q.Token, q.TokenSalt.ToString(CultureInfo.InvariantCulture))
        SyncLock Gate
            Dim r As DispatchRide = Nothing
            If Not Rides.TryGetValue(q.CorridaID, r) Then Return New S.AvaliacaoSyroLorResult With {.C = 0, .D = "Corrida não encontrada", .D1 = "Ride not found", .D2 = "Carrera no encontrada", .V = ""}
            If q.Pontuacao < 1 OrElse q.Pontuacao > 5 Then Return New S.AvaliacaoSyroLorResult With {.C = 0, .D = "Pontuação inválida", .D1 = "Invalid score", .D2 = "Puntuación inválida", .V = ""}
            r.Rating = q.Pontuacao
            r.RatingNote = If(q.Observacao, "")
            Return New S.AvaliacaoSyroLorResult With {.C = 1, .D = "Avaliação registrada", .D1 = "Rating saved", .D2 = "Evaluación registrada", .V = q.Pontuacao.ToString(CultureInfo.InvariantCulture)}
        End SyncLock
    End Function

#End Region

#Region " Operations the code does not call "

    Public Function OnlineAsync() As Task(Of Boolean) Implements S.IService.OnlineAsync

        Throw New NotSupportedException()

    End Function
    Public Function GetDriverPositionAsync(DriverID As String) As Task(Of S.Position) Implements S.IService.GetDriverPositionAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetDrivePositionAllAsync(lat As String, lng As String, sCoopID As String, sCartype As String, sMaxCars As String) As Task(Of S.Position()) Implements S.IService.GetDrivePositionAllAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetInfoTicketPool(ticket As String, os As String, coop As String) As S.cCorridaJson Implements S.IService.GetInfoTicketPool
        Throw New NotSupportedException()
    End Function
    Public Function GetInfoTicketPoolAsync(ticket As String, os As String, coop As String) As Task(Of S.cCorridaJson) Implements S.IService.GetInfoTicketPoolAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetCancelTicketPool(ticket As String, os As String, coop As String) As S.cCorridaJson Implements S.IService.SetCancelTicketPool
        Throw New NotSupportedException()
    End Function
    Public Function SetCancelTicketPoolAsync(ticket As String, os As String, coop As String) As Task(Of S.cCorridaJson) Implements S.IService.SetCancelTicketPoolAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageVehiclesInRadius(vMessage As String, vLat As Double, vLng As Double, vRadius As Double, vLivres As Integer, CodGarnevio As String, Usuario As String, vArea As String) As Boolean Implements S.IService.SetMessageVehiclesInRadius
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageVehiclesInRadiusAsync(vMessage As String, vLat As Double, vLng As Double, vRadius As Double, vLivres As Integer, CodGarnevio As String, Usuario As String, vArea As String) As Task(Of Boolean) Implements S.IService.SetMessageVehiclesInRadiusAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetUpdateDataDriving(MotoristaSendSYROLORList As S.cMotoristaSendSYROLOR()) As Boolean Implements S.IService.SetUpdateDataDriving
        Throw New NotSupportedException()
    End Function
    Public Function SetUpdateDataDrivingAsync(MotoristaSendSYROLORList As S.cMotoristaSendSYROLOR()) As Task(Of Boolean) Implements S.IService.SetUpdateDataDrivingAsync
        Throw New NotSupportedException()
    End Function
    Public Function getPendList(CodGarnevio As String, Tipo As String) As String Implements S.IService.getPendList
        Throw New NotSupportedException()
    End Function
    Public Function getPendListAsync(CodGarnevio As String, Tipo As String) As Task(Of String) Implements S.IService.getPendListAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaPend(sMsg As S.cSyroLorMsg) As String Implements S.IService.SetCorridaPend
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaPendAsync(sMsg As S.cSyroLorMsg) As Task(Of String) Implements S.IService.SetCorridaPendAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaPendCanc(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetCorridaPendCanc
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaPendCancAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetCorridaPendCancAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetChamExpira(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetChamExpira
        Throw New NotSupportedException()
    End Function
    Public Function SetChamExpiraAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetChamExpiraAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetTempo(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetTempo
        Throw New NotSupportedException()
    End Function
    Public Function SetTempoAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetTempoAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetRecusar(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetRecusar
        Throw New NotSupportedException()
    End Function
    Public Function SetRecusarAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetRecusarAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetUPDATE_HISTORICO(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetUPDATE_HISTORICO
        Throw New NotSupportedException()
    End Function
    Public Function SetUPDATE_HISTORICOAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetUPDATE_HISTORICOAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetChamUptGrupo(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetChamUptGrupo
        Throw New NotSupportedException()
    End Function
    Public Function SetChamUptGrupoAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetChamUptGrupoAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetPEND_GET(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetPEND_GET
        Throw New NotSupportedException()
    End Function
    Public Function SetPEND_GETAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetPEND_GETAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetCancela(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetCancela
        Throw New NotSupportedException()
    End Function
    Public Function SetCancelaAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetCancelaAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetQTA(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetQTA
        Throw New NotSupportedException()
    End Function
    Public Function SetQTAAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetQTAAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetPendUPT(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetPendUPT
        Throw New NotSupportedException()
    End Function
    Public Function SetPendUPTAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetPendUPTAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetApoio(codGarnevio As String, apoio As Boolean) As Integer Implements S.IService.SetApoio
        Throw New NotSupportedException()
    End Function
    Public Function SetApoioAsync(codGarnevio As String, apoio As Boolean) As Task(Of Integer) Implements S.IService.SetApoioAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetApoioPonto(codGarnevio As String, apoio As Boolean, pontoID As Integer) As S.cResponseString Implements S.IService.SetApoioPonto
        Throw New NotSupportedException()
    End Function
    Public Function SetApoioPontoAsync(codGarnevio As String, apoio As Boolean, pontoID As Integer) As Task(Of S.cResponseString) Implements S.IService.SetApoioPontoAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetApoioPontoWithUser(codGarnevio As String, apoio As Boolean, pontoID As Integer, usuario As String, area As String) As S.cResponseString Implements S.IService.SetApoioPontoWithUser
        Throw New NotSupportedException()
    End Function
    Public Function SetApoioPontoWithUserAsync(codGarnevio As String, apoio As Boolean, pontoID As Integer, usuario As String, area As String) As Task(Of S.cResponseString) Implements S.IService.SetApoioPontoWithUserAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetApoio(codGarnevio As String) As Integer Implements S.IService.GetApoio
        Throw New NotSupportedException()
    End Function
    Public Function GetApoioAsync(codGarnevio As String) As Task(Of Integer) Implements S.IService.GetApoioAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetApoioList(codGarnevio As String) As String() Implements S.IService.GetApoioList
        Throw New NotSupportedException()
    End Function
    Public Function GetApoioListAsync(codGarnevio As String) As Task(Of String()) Implements S.IService.GetApoioListAsync
        Throw New NotSupportedException()
    End Function
    Public Function SendMsgCoop(sCorridaID As Integer, sMsg As String, sCoop As String) As Boolean Implements S.IService.SendMsgCoop
        Throw New NotSupportedException()
    End Function
    Public Function SendMsgCoopAsync(sCorridaID As Integer, sMsg As String, sCoop As String) As Task(Of Boolean) Implements S.IService.SendMsgCoopAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetSEND_MSG_COOP(sMsg As S.cSyroLorMsg) As Boolean Implements S.IService.SetSEND_MSG_COOP
        Throw New NotSupportedException()
    End Function
    Public Function SetSEND_MSG_COOPAsync(sMsg As S.cSyroLorMsg) As Task(Of Boolean) Implements S.IService.SetSEND_MSG_COOPAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetAliveSyroLor(codGarnevio As String) As Boolean Implements S.IService.SetAliveSyroLor
        Throw New NotSupportedException()
    End Function
    Public Function SetAliveSyroLorAsync(codGarnevio As String) As Task(Of Boolean) Implements S.IService.SetAliveSyroLorAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageQtir11(CodGarnevio As String, vVTR As String, vMessage As String, vCorridaID As Integer, vAtendente As String, vDelete As Integer) As Integer Implements S.IService.SetMessageQtir11
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageQtir11Async(CodGarnevio As String, vVTR As String, vMessage As String, vCorridaID As Integer, vAtendente As String, vDelete As Integer) As Task(Of Integer) Implements S.IService.SetMessageQtir11Async
        Throw New NotSupportedException()
    End Function
    Public Function SetOccupied(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vOrigin As Integer) As Integer Implements S.IService.SetOccupied
        Throw New NotSupportedException()
    End Function
    Public Function SetOccupiedAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vOrigin As Integer) As Task(Of Integer) Implements S.IService.SetOccupiedAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetCallBackAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vOrigin As Integer) As Task(Of String) Implements S.IService.GetCallBackAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageFromClient(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vMensagem As String, vOrigin As Integer) As Integer Implements S.IService.SetMessageFromClient
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageFromClientAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaID As Integer, vMensagem As String, vOrigin As Integer) As Task(Of Integer) Implements S.IService.SetMessageFromClientAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageFromCoopToClient(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaMensagemList As S.clsCorridaMensagem()) As Integer Implements S.IService.SetMessageFromCoopToClient
        Throw New NotSupportedException()
    End Function
    Public Function SetMessageFromCoopToClientAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCorridaMensagemList As S.clsCorridaMensagem()) As Task(Of Integer) Implements S.IService.SetMessageFromCoopToClientAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetNameCompanyAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vCodEmpresa As String) As Task(Of String) Implements S.IService.GetNameCompanyAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetListCompanyAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vName As String) As Task(Of S.ListCompany) Implements S.IService.GetListCompanyAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetValidateWappaAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vPhone As String) As Task(Of S.cResponseString) Implements S.IService.GetValidateWappaAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetAreaInfoAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As Task(Of S.AreaInfoResult) Implements S.IService.GetAreaInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetPaIdFromCoopAsync(getPaIdFromCoopRequest As S.GetPaIdFromCoopRequest, codGarnevio As String) As Task(Of S.GetPaIdFromCoopResponse) Implements S.IService.GetPaIdFromCoopAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetDriverAccountBalance(Token As String, TokenSalt As Integer, vCodGarnevio As String, vTitulo As String) As S.cDriverAccountBalanceResult Implements S.IService.GetDriverAccountBalance
        Throw New NotSupportedException()
    End Function
    Public Function GetDriverAccountBalanceAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vTitulo As String) As Task(Of S.cDriverAccountBalanceResult) Implements S.IService.GetDriverAccountBalanceAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetDriverAccountRepasse(Token As String, TokenSalt As Integer, vCodGarnevio As String, vTitulo As String, vValor As String, vIdCredito As Integer) As S.cDriverAccountRepasseResult Implements S.IService.GetDriverAccountRepasse
        Throw New NotSupportedException()
    End Function
    Public Function GetDriverAccountRepasseAsync(Token As String, TokenSalt As Integer, vCodGarnevio As String, vTitulo As String, vValor As String, vIdCredito As Integer) As Task(Of S.cDriverAccountRepasseResult) Implements S.IService.GetDriverAccountRepasseAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaAvaliacaoDriver(CorridaAvaliacaoDriverRequest As S.cCorridaAvaliacaoDriverRequest) As S.cCorridaAvaliacaoDriverResult Implements S.IService.SetCorridaAvaliacaoDriver
        Throw New NotSupportedException()
    End Function
    Public Function SetCorridaAvaliacaoDriverAsync(CorridaAvaliacaoDriverRequest As S.cCorridaAvaliacaoDriverRequest) As Task(Of S.cCorridaAvaliacaoDriverResult) Implements S.IService.SetCorridaAvaliacaoDriverAsync
        Throw New NotSupportedException()
    End Function
    Public Function DispatchSyroLorAsync(DispatchSyroLorRequest As S.DispatchSyroLorRequest) As Task(Of S.RespDisp) Implements S.IService.DispatchSyroLorAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetAvaliacaoSyroLorAsync(AvaliacaoSyroLorRequest As S.AvaliacaoSyroLorRequest) As Task(Of S.AvaliacaoSyroLorResult) Implements S.IService.SetAvaliacaoSyroLorAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetMotivoCancelamentoSyroLorAsync(MotivoCancelamentoSyroLorRequest As S.MotivoCancelamentoSyroLorRequest) As Task(Of S.MotivoCancelamentoSyroLorResult) Implements S.IService.SetMotivoCancelamentoSyroLorAsync
        Throw New NotSupportedException()
    End Function
    Public Function SendMessageToDriver(MessageToDriverRequest As S.MessageToDriverRequest) As S.MessageToDriverResult Implements S.IService.SendMessageToDriver
        Throw New NotSupportedException()
    End Function
    Public Function SendMessageToDriverAsync(MessageToDriverRequest As S.MessageToDriverRequest) As Task(Of S.MessageToDriverResult) Implements S.IService.SendMessageToDriverAsync
        Throw New NotSupportedException()
    End Function
    Public Function ChangePaymentType(ChangePaymentTypeRequest As S.ChangePaymentTypeRequest) As S.ChangePaymentTypeResult Implements S.IService.ChangePaymentType
        Throw New NotSupportedException()
    End Function
    Public Function ChangePaymentTypeAsync(ChangePaymentTypeRequest As S.ChangePaymentTypeRequest) As Task(Of S.ChangePaymentTypeResult) Implements S.IService.ChangePaymentTypeAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetDriversInfo(getDriversInfoRequest As S.GetDriversInfoRequest) As S.GetDriversInfoResult Implements S.IService.GetDriversInfo
        Throw New NotSupportedException()
    End Function
    Public Function GetDriversInfoAsync(getDriversInfoRequest As S.GetDriversInfoRequest) As Task(Of S.GetDriversInfoResult) Implements S.IService.GetDriversInfoAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetListCompanyCCAsync(Token As String, TokenSalt As Integer, CodGarnevio As String, Code As String, NameCC As String) As Task(Of S.cCompanyCCList) Implements S.IService.GetListCompanyCCAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetListCompanyCCContractAsync(Token As String, TokenSalt As Integer, CodGarnevio As String, Code As String, NameCC As String, NameCCContract As String) As Task(Of S.cCompanyCCContractList) Implements S.IService.GetListCompanyCCContractAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetCorridaInfoWebAsync(Token As String, TokenSalt As Integer, vNumcham As Long, vIdentifier As String, vCodGarnevio As String) As Task(Of S.GetCorridaInfoWebResult) Implements S.IService.GetCorridaInfoWebAsync
        Throw New NotSupportedException()
    End Function
    Public Function CancelCorridaWebAsync(Token As String, TokenSalt As Integer, vNumcham As Long, vMotivo As String, vMensagem As String, vAtendente As String, vIdentifier As String, vCodGarnevio As String) As Task(Of S.cResponse) Implements S.IService.CancelCorridaWebAsync
        Throw New NotSupportedException()
    End Function
    Public Function UniversalPaQueue_Insert(Token As String, TokenSalt As Integer, driver As String, pa As String, codGarnevio As String) As S.cResponse Implements S.IService.UniversalPaQueue_Insert
        Throw New NotSupportedException()
    End Function
    Public Function UniversalPaQueue_InsertAsync(Token As String, TokenSalt As Integer, driver As String, pa As String, codGarnevio As String) As Task(Of S.cResponse) Implements S.IService.UniversalPaQueue_InsertAsync
        Throw New NotSupportedException()
    End Function
    Public Function UniversalPaQueue_Delete(Token As String, TokenSalt As Integer, driver As String, pa As String, codGarnevio As String) As S.cResponse Implements S.IService.UniversalPaQueue_Delete
        Throw New NotSupportedException()
    End Function
    Public Function UniversalPaQueue_DeleteAsync(Token As String, TokenSalt As Integer, driver As String, pa As String, codGarnevio As String) As Task(Of S.cResponse) Implements S.IService.UniversalPaQueue_DeleteAsync
        Throw New NotSupportedException()
    End Function
    Public Function SetDispatchWebAsync(dispatchWebRequest As S.SetDispatchWebRequest) As Task(Of S.SetDispatchWebResponse) Implements S.IService.SetDispatchWebAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetSyroLorDiscountAllowedAsync(syroLorDiscountAllowedRequest As S.GetSyroLorDiscountAllowedRequest, codGarnevio As String) As Task(Of S.GetSyroLorDiscountAllowedRequestResponse) Implements S.IService.GetSyroLorDiscountAllowedAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetSmartbotFormaPgtoListAsync(smartbotFormaPgtoListRequest As S.GetSmartbotFormaPgtoListRequest, codGarnevio As String) As Task(Of S.GetSmartbotFormaPgtoListResponse) Implements S.IService.GetSmartbotFormaPgtoListAsync
        Throw New NotSupportedException()
    End Function

#End Region

End Class
