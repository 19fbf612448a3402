' Stand-in for the reverse-geocoding service (SOAP contract svcGeocoding.ISSGeocoding): coordinates in, street address
' out. It knows the places a test told it with POST /_test/geocoding/place and answers GetAddress with the nearest
' one within 1 km; farther from every known place the answer is zeroResults. Without an AppID it is requestDenied.
' Only GetAddress is served; the other operations answer NotSupportedException.

Imports G = IxdeNex.Business.svcGeocoding

''' <summary>A known address at Lat/Lng.</summary>
Public Class GeoPlace
    Public Lat As Double
    Public Lng As Double
    Public Street As String = ""
    Public HouseNumber As String = ""
    Public District As String = ""
    Public City As String = ""
    Public State As String = ""
    Public Country As String = "BR"
    Public Zip As String = ""
End Class

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, AddressFilterMode:=AddressFilterMode.Any)>
Public Class GeocodingServer
    Implements G.ISSGeocoding

    Private Const MaxMeters As Double = 1000
    Private Shared ReadOnly Places As New List(Of GeoPlace)

    Public Shared Function TellPlace(json As JObject) As JObject
        Dim p = json.ToObject(Of GeoPlace)()
        SyncLock Places
            Places.Add(p)
        End SyncLock
        Return JObject.FromObject(p)
    End Function

    Public Function GetAddress(Lat As String, Lng As String, AppID As String, CodCli As String) As G.Response Implements G.ISSGeocoding.GetAddress
        Dim la As Double, ln As Double
        Dim answer As New G.Response With {.address = New G.Address With {.street = "", .houseNumber = "", .district = "", .address = "", .addressFull = "", .zip = "",
            .city = New G.City With {.name = "", .state = "", .country = ""}, .provider = G.MapProvider.None}}
        Dim a = answer.address
        If String.IsNullOrWhiteSpace(AppID) Then
            a.requestDenied = True
            a.responseStatus = "REQUEST_DENIED"
            Return answer
        End If
        If Not TryParseCoordinate(Lat, la) OrElse Not TryParseCoordinate(Lng, ln) Then
            a.responseStatus = "INVALID_REQUEST"
            Return answer
        End If
        answer.point = New G.Point With {.y = Inv(la), .x = Inv(ln), .y4 = la.ToString("0.0000", CultureInfo.InvariantCulture), .x4 = ln.ToString("0.0000", CultureInfo.InvariantCulture)}
        a.point = answer.point
        Dim p As GeoPlace
        SyncLock Places
            p = Places.Where(Function(x) HaversineMeters(la, ln, x.Lat, x.Lng) <= MaxMeters).OrderBy(Function(x) HaversineMeters(la, ln, x.Lat, x.Lng)).FirstOrDefault()
        End SyncLock
        If p Is Nothing Then
            a.zeroResults = True
            a.responseStatus = "ZERO_RESULTS"
            Return answer
        End If
        a.street = p.Street
        a.houseNumber = p.HouseNumber
        a.district = p.District
        a.zip = p.Zip
        a.city = New G.City With {.name = p.City, .state = p.State, .country = p.Country}
        a.address = p.Street & If(String.IsNullOrEmpty(p.HouseNumber), "", ", " & p.HouseNumber)
        a.addressFull = a.address & " - " & p.District & ", " & p.City & " - " & p.State & If(String.IsNullOrEmpty(p.Zip), "", ", " & p.Zip)
        a.ok = True
        a.loaded = True
        a.responseStatus = "OK"
        Return answer
    End Function

    Public Function Online() As Boolean Implements G.ISSGeocoding.Online

        Throw New NotSupportedException()

    End Function
    Public Function OnlineAsync() As Task(Of Boolean) Implements G.ISSGeocoding.OnlineAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetKeyStatus(key As String) As String Implements G.ISSGeocoding.GetKeyStatus
        Throw New NotSupportedException()
    End Function
    Public Function GetKeyStatusAsync(key As String) As Task(Of String) Implements G.ISSGeocoding.GetKeyStatusAsync
        Throw New NotSupportedException()
    End Function
    Public Function ReloadKeysBalance(token As String, fromLocalProvider As Boolean) As String Implements G.ISSGeocoding.ReloadKeysBalance
        Throw New NotSupportedException()
    End Function
    Public Function ReloadKeysBalanceAsync(token As String, fromLocalProvider As Boolean) As Task(Of String) Implements G.ISSGeocoding.ReloadKeysBalanceAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetServicePath(token As String) As String Implements G.ISSGeocoding.GetServicePath
        Throw New NotSupportedException()
    End Function
    Public Function GetServicePathAsync(token As String) As Task(Of String) Implements G.ISSGeocoding.GetServicePathAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressAsync(Lat As String, Lng As String, AppID As String, CodCli As String) As Task(Of G.Response) Implements G.ISSGeocoding.GetAddressAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressWithName(Lat As String, Lng As String, AppID As String, CodCli As String, Username As String) As G.Response Implements G.ISSGeocoding.GetAddressWithName
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressWithNameAsync(Lat As String, Lng As String, AppID As String, CodCli As String, Username As String) As Task(Of G.Response) Implements G.ISSGeocoding.GetAddressWithNameAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddress(Lat As String, Lng As String, AppID As String, CodCli As String) As String Implements G.ISSGeocoding.GetOnlyAddress
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddressAsync(Lat As String, Lng As String, AppID As String, CodCli As String) As Task(Of String) Implements G.ISSGeocoding.GetOnlyAddressAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddressFull(Lat As String, Lng As String, AppID As String, CodCli As String) As String Implements G.ISSGeocoding.GetOnlyAddressFull
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddressFullAsync(Lat As String, Lng As String, AppID As String, CodCli As String) As Task(Of String) Implements G.ISSGeocoding.GetOnlyAddressFullAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressToGarnevioService(Lat As String, Lng As String, AppID As String, CodCli As String) As String Implements G.ISSGeocoding.GetAddressToGarnevioService
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressToGarnevioServiceAsync(Lat As String, Lng As String, AppID As String, CodCli As String) As Task(Of String) Implements G.ISSGeocoding.GetAddressToGarnevioServiceAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetLimitFromCodSS(AppID As String, CodCli As String, Username As String) As Integer Implements G.ISSGeocoding.GetLimitFromCodSS
        Throw New NotSupportedException()
    End Function
    Public Function GetLimitFromCodSSAsync(AppID As String, CodCli As String, Username As String) As Task(Of Integer) Implements G.ISSGeocoding.GetLimitFromCodSSAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressWithNamePost(Lat As String, Lng As String, AppID As String, CodCli As String, Username As String) As G.Response Implements G.ISSGeocoding.GetAddressWithNamePost
        Throw New NotSupportedException()
    End Function
    Public Function GetAddressWithNamePostAsync(Lat As String, Lng As String, AppID As String, CodCli As String, Username As String) As Task(Of G.Response) Implements G.ISSGeocoding.GetAddressWithNamePostAsync
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddressFullWithLowPrecision(Lat As String, Lng As String, AppID As String, CodCli As String, WithLowPrecision As Boolean) As String Implements G.ISSGeocoding.GetOnlyAddressFullWithLowPrecision
        Throw New NotSupportedException()
    End Function
    Public Function GetOnlyAddressFullWithLowPrecisionAsync(Lat As String, Lng As String, AppID As String, CodCli As String, WithLowPrecision As Boolean) As Task(Of String) Implements G.ISSGeocoding.GetOnlyAddressFullWithLowPrecisionAsync
        Throw New NotSupportedException()
    End Function

End Class
