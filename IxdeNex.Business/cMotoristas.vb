''' <summary>
''' Holds a point's identifier and its latitude and longitude, with cSSPontoList as a plain list of
''' such points.
''' </summary>
Public Class cSSPonto

    Public Property PontoID As Int32
    Public Property Latitude As Double
    Public Property Longitude As Double

    Public Sub New(ByVal Latitude As Double, Longitude As Double, PontoID As Int32)
        Me.PontoID = PontoID
        Me.Latitude = Latitude
        Me.Longitude = Longitude
    End Sub


End Class

Public Class cSSPontoList
    Inherits List(Of cSSPonto)

End Class
