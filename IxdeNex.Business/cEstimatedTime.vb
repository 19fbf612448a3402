' Fills in the estimated travel time and distance for a trip by asking one of two routing
' providers, chosen by the request's source value. The results go into the serializable
' properties. Build the object with a request, then call LoadInfo. Loaded becomes True only when
' the chosen provider reports success.
Imports System.Runtime.Serialization

<DataContract>
Public Class cEstimatedTime

    <DataMember>
    Public Property Tempo As Integer

    <DataMember>
    Public Property Distancia As Integer

    <DataMember>
    Public Property Tempo_Text As String

    <DataMember>
    Public Property Distancia_Text As String

    ''' <summary>
    ''' This field is not serialized. It stays False if the source is neither 1 nor 2, if the
    ''' provider does not load, or if an exception is swallowed.
    ''' </summary>
    Public Loaded As Boolean = False

    Private ETR As cEstimatedTimeRequest

    Public Sub New()

    End Sub

    ''' <summary>
    ''' With the parameterless constructor ETR stays Nothing, so LoadInfo throws inside its Try and
    ''' quietly leaves Loaded False.
    ''' </summary>
    Public Sub New(ByRef EstimatedTimeRequest As cEstimatedTimeRequest)
        ETR = EstimatedTimeRequest
    End Sub

    Public Sub LoadInfo()
        ' Any exception ends loading silently. Properties assigned before the failure keep their
        ' values.
        Try
            Select Case ETR.source
                Case 1 'Google
                    Dim Dist As New cDistanceMatrixService(ETR.latitude, ETR.longitude, ETR.latitudeDestino, ETR.longitudeDestino, True, DistanceMatrix_TravelMode.DRIVING)
                    If Dist.Loaded = True Then
                        Distancia = Dist.Response.Distance_Value
                        Distancia_Text = Dist.Response.Distance_Text
                        ' The time comes from the in-traffic duration, not the plain duration.
                        Tempo = Dist.Response.Duration_In_Traffic_Value
                        Tempo_Text = Dist.Response.Duration_In_Traffic_Text
                        Loaded = True
                    End If
                Case 2 'Here
                    Dim Here As New cHereMaps
                    Dim AppId As Tuple(Of String, String) = Get_Here_AppIdAndCode()
                    Dim Result As New cHereMapsResult
                    Result = Here.CalculateRoute(ETR.latitude, ETR.longitude, ETR.latitudeDestino, ETR.longitudeDestino, AppId.Item1, AppId.Item2)
                    If Here.Loaded = True Then
                        ' CInt converts the values to Integer, rounding any fractional value.
                        ' Unlike source 1, the text fields here are the raw numbers turned into
                        ' strings, not text supplied by the provider.
                        Distancia = CInt(Result.Distance)
                        Distancia_Text = Result.Distance.ToString
                        Tempo = CInt(Result.TrafficTime)
                        Tempo_Text = Result.TrafficTime.ToString
                        Loaded = True
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
