Imports System.Globalization
Imports System.Net.Http
Imports Newtonsoft.Json.Linq

''' <summary>
''' Car route between two points through HERE's routing HTTP API. The address comes from the
''' setting HereMaps_RoutingAddress (for example .../routing/7.2/calculateroute.json).
''' </summary>
Public Class cHereMaps

    Private Shared ReadOnly Client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(10)}

    Public Loaded As Boolean = False

    ''' <summary>
    ''' Fastest car route with traffic, departing now. Distance is in meters and TrafficTime in
    ''' seconds. On any failure Loaded stays False and the result is the -1 marker.
    ''' </summary>
    Public Function CalculateRoute(latitude As Double, longitude As Double, latitudeDestino As Double, longitudeDestino As Double, appId As String, appCode As String) As cHereMapsResult
        Loaded = False
        Try
            Dim Address As String = System.Configuration.ConfigurationManager.AppSettings("HereMaps_RoutingAddress")
            If String.IsNullOrEmpty(Address) Then Return New cHereMapsResult(-1)

            Dim Url As String = Address & If(Address.Contains("?"), "&", "?") &
                "app_id=" & Uri.EscapeDataString(If(appId, "")) &
                "&app_code=" & Uri.EscapeDataString(If(appCode, "")) &
                "&waypoint0=" & Uri.EscapeDataString("geo!" & latitude.ToString(CultureInfo.InvariantCulture) & "," & longitude.ToString(CultureInfo.InvariantCulture)) &
                "&waypoint1=" & Uri.EscapeDataString("geo!" & latitudeDestino.ToString(CultureInfo.InvariantCulture) & "," & longitudeDestino.ToString(CultureInfo.InvariantCulture)) &
                "&mode=" & Uri.EscapeDataString("fastest;car;traffic:enabled") &
                "&departure=now"

            Dim Json As JObject = JObject.Parse(Client.GetStringAsync(Url).GetAwaiter().GetResult())
            Dim Summary As JToken = Json.SelectToken("response.route[0].summary")
            If Summary IsNot Nothing AndAlso Summary("distance") IsNot Nothing Then
                Dim Distance As Double = Summary("distance").Value(Of Double)()
                Dim TrafficTime As Double = If(Summary("trafficTime") IsNot Nothing, Summary("trafficTime").Value(Of Double)(), Summary("travelTime").Value(Of Double)())
                Loaded = True
                Return New cHereMapsResult(Distance, TrafficTime)
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cHereMaps", "CalculateRoute", ex, True, "Lat: " & latitude & " - Lng: " & longitude & " / LatDest: " & latitudeDestino & " - LngDest: " & longitudeDestino, False, "XX")
        End Try
        Return New cHereMapsResult(-1)
    End Function

End Class
