' Helpers shared by the stand-ins (not a stand-in itself): the journal of what they were sent, the test's payment
' approval switch and distance arithmetic.

''' <summary>
''' What the stand-ins were sent, by kind ("sms", "fcm", "chatapi", ...): kept in memory for GET /_test/journal/{kind}
''' and appended as one JSON line per item to RUNDIR/{kind}.jsonl.
''' </summary>
Public Module Journal

    Public RunDir As String = "."
    Private ReadOnly Items As New Dictionary(Of String, List(Of JObject))(StringComparer.OrdinalIgnoreCase)

    Public Sub Add(kind As String, item As JObject)
        item("receivedUtc") = Date.UtcNow.ToString("o", CultureInfo.InvariantCulture)
        SyncLock Items
            If Not Items.ContainsKey(kind) Then Items(kind) = New List(Of JObject)
            Items(kind).Add(item)
            File.AppendAllText(Path.Combine(RunDir, kind & ".jsonl"), item.ToString(Newtonsoft.Json.Formatting.None) & vbLf)
        End SyncLock
    End Sub

    Public Function GetAll(kind As String) As JArray
        SyncLock Items
            If Not Items.ContainsKey(kind) Then Return New JArray()
            Return New JArray(Items(kind).Select(Function(i) i.DeepClone()))
        End SyncLock
    End Function

End Module

''' <summary>
''' The payment stand-ins refuse every charge unless a test armed an approval with POST /_test/approve
''' ({"gateway":"stone"|"tucompra","count":n}); each approved charge uses one up.
''' </summary>
Public Module Approvals

    Private ReadOnly Armed As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Sub Arm(gateway As String, count As Integer)
        SyncLock Armed
            Armed(gateway) = Math.Max(0, count)
        End SyncLock
    End Sub

    Public Function Take(gateway As String) As Boolean
        SyncLock Armed
            If Not Armed.ContainsKey(gateway) OrElse Armed(gateway) <= 0 Then Return False
            Armed(gateway) -= 1
            Return True
        End SyncLock
    End Function

End Module

Public Module Geo

    ''' <summary>Road distance is taken as the great-circle distance times this factor.</summary>
    Public Const RoadFactor As Double = 1.3
    ''' <summary>Average car speed in km/h without traffic; with traffic the time grows by TrafficFactor.</summary>
    Public Const SpeedKmh As Double = 30.0
    Public Const TrafficFactor As Double = 1.25

    ''' <summary>Great-circle distance in meters (haversine).</summary>
    Public Function HaversineMeters(lat1 As Double, lng1 As Double, lat2 As Double, lng2 As Double) As Double
        Const R As Double = 6371000.0
        Dim dLat = (lat2 - lat1) * Math.PI / 180.0
        Dim dLng = (lng2 - lng1) * Math.PI / 180.0
        Dim a = Math.Sin(dLat / 2) ^ 2 + Math.Cos(lat1 * Math.PI / 180.0) * Math.Cos(lat2 * Math.PI / 180.0) * Math.Sin(dLng / 2) ^ 2
        Return 2 * R * Math.Asin(Math.Min(1.0, Math.Sqrt(a)))
    End Function

    Public Function RoadMeters(lat1 As Double, lng1 As Double, lat2 As Double, lng2 As Double) As Integer
        Return CInt(Math.Round(HaversineMeters(lat1, lng1, lat2, lng2) * RoadFactor))
    End Function

    Public Function DriveSeconds(meters As Double) As Integer
        Return CInt(Math.Round(meters / (SpeedKmh * 1000.0 / 3600.0)))
    End Function

    Public Function TrafficSeconds(meters As Double) As Integer
        Return CInt(Math.Round(DriveSeconds(meters) * TrafficFactor))
    End Function

    ''' <summary>Reads a coordinate written with a point or (pt-BR) a comma as decimal separator.</summary>
    Public Function TryParseCoordinate(text As String, ByRef value As Double) As Boolean
        If String.IsNullOrWhiteSpace(text) Then Return False
        Return Double.TryParse(text.Trim().Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, value) AndAlso Math.Abs(value) <= 180
    End Function

    ''' <summary>Reads "lat,lng" (both with points as decimal separators).</summary>
    Public Function TryParseLatLng(text As String, ByRef lat As Double, ByRef lng As Double) As Boolean
        If String.IsNullOrWhiteSpace(text) Then Return False
        Dim parts = text.Split(","c)
        If parts.Length <> 2 Then Return False
        Return Double.TryParse(parts(0).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, lat) AndAlso
               Double.TryParse(parts(1).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, lng) AndAlso
               Math.Abs(lat) <= 90 AndAlso Math.Abs(lng) <= 180
    End Function

    Public Function Inv(value As Double) As String
        Return value.ToString(CultureInfo.InvariantCulture)
    End Function

    Public Function Digits(text As String) As String
        Return New String(If(text, "").Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    ''' <summary>Luhn check of a card number (13 to 19 digits).</summary>
    Public Function IsValidCardNumber(number As String) As Boolean
        Dim d = If(number, "").Trim()
        If d.Length < 13 OrElse d.Length > 19 OrElse Not d.All(Function(c) Char.IsDigit(c)) Then Return False
        Dim sum = 0
        For i = 0 To d.Length - 1
            Dim n = AscW(d(d.Length - 1 - i)) - 48
            If i Mod 2 = 1 Then
                n *= 2
                If n > 9 Then n -= 9
            End If
            sum += n
        Next
        Return sum Mod 10 = 0
    End Function

    ''' <summary>True when month/year (2- or 4-digit year) is the current month or later.</summary>
    Public Function IsNotExpired(month As Integer, year As Integer) As Boolean
        If year < 100 Then year += 2000
        If month < 1 OrElse month > 12 Then Return False
        Dim now = Date.UtcNow
        Return year > now.Year OrElse (year = now.Year AndAlso month >= now.Month)
    End Function

End Module
