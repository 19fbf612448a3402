''' <summary>
''' Parses latitude and longitude text into doubles and flags whether the position is usable. Loaded
''' marks that parsing ran, and IsValid requires both coordinates to be nonzero.
''' </summary>
Public Class cGPSPosition

    Public Property Latitude As Double

    Public Property Longitude As Double

    Public Loaded As Boolean

    Public IsValid As Boolean

    Public Sub New()

    End Sub

    Public Sub New(vLatitude As String, vLongitude As String)
        Try

            If (Not String.IsNullOrEmpty(vLatitude)) AndAlso (Not String.IsNullOrEmpty(vLongitude)) Then
                ' Dots become commas, so parsing expects a comma decimal separator in the current
                ' culture. For example, "-23.5" becomes "-23,5".
                If vLatitude.Contains(".") Then vLatitude = vLatitude.Replace(".", ",")
                If vLongitude.Contains(".") Then vLongitude = vLongitude.Replace(".", ",")
                If IsNumeric(vLatitude) AndAlso IsNumeric(vLongitude) Then
                    Latitude = CDbl(vLatitude)
                    Longitude = CDbl(vLongitude)
                End If
            End If
            ' Loaded is set even when the inputs were empty or non-numeric, which leaves both
            ' coordinates at 0.
            Loaded = True
            ' A point with either coordinate exactly 0, such as one on the equator, counts as
            ' invalid.
            If Latitude <> 0 AndAlso Longitude <> 0 Then IsValid = True

        Catch ex As Exception

        End Try
    End Sub
End Class
