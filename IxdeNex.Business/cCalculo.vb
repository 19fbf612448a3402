''' <summary>
''' Computes the great-circle distance between two latitude/longitude points using the spherical law
''' of cosines. Distance converts the degrees to radians with deg2rad, takes the arc cosine through
''' acos, turns the angle back to degrees with rad2deg and scales it by 60 × 1.1515 to get miles.
''' acos is built from Atan, with ±1 handled separately. Unit "K" (any case) multiplies by 1.609344
''' and "N" by 0.8684. Any other unit, or any exception, returns 0.
''' </summary>
Public Class cCalculo


	Public Function Distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, Optional ByVal unit As String = "K") As Double
		Try
			Dim a = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * (Math.Cos(deg2rad(lon1 - lon2)))
			a = acos(a)
			a = rad2deg(a)
			Dim miles As Double = a * 60 * 1.1515
			Dim dist As Double = 0
			Select Case UCase(unit)
				Case "K"

					dist = miles * 1.609344
				Case "N"
					dist = miles * 0.8684
			End Select
			Return dist
		Catch ex As Exception
			Return 0
		End Try

	End Function


	Friend Function acos(ByVal rad As Double) As Double
		Dim fc As Double
		If (Math.Abs(rad) <> 1) Then fc = Math.PI / 2 - Math.Atan(rad / Math.Sqrt(1 - rad * rad))
		If rad = -1 Then fc = Math.PI
		Return fc
	End Function

	'::  This function converts decimal degrees to radians             :::
	Friend Function deg2rad(ByVal deg) As Double
		Return (deg * Math.PI / 180.0)
	End Function

	'::  This function converts radians to decimal degrees             :::
	Friend Function rad2deg(ByVal rad) As Double
		Return (rad * 180.0 / Math.PI)
	End Function

End Class
