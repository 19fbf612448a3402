''' <summary>
''' Represents a latitude/longitude point and provides the edge-crossing test behind the
''' point-in-polygon check. Each new point starts with PointID 1, because the field begins at zero
''' on every instance.
''' </summary>
Public Class Point
    Private _PointID As Integer
    Public Property PointID() As Integer
        Get
            Return _PointID
        End Get
        Set(Value As Integer)
            _PointID = Value
        End Set
    End Property

    Private _Latitude As Double
    Public Property Latitude() As Double
        Get
            Return _Latitude
        End Get
        Set(ByVal Value As Double)
            _Latitude = Value
        End Set
    End Property

    Private _Longitude As Double
    Public Property Longitude() As Double
        Get
            Return _Longitude
        End Get
        Set(ByVal Value As Double)
            _Longitude = Value
        End Set
    End Property

    Public Sub New(ByVal Latitude As Double, ByVal Longitude As Double)
        PointID += 1
        Me.Latitude = Latitude
        Me.Longitude = Longitude
    End Sub

    Public Function Crosses(ByVal pi As Point, ByVal pj As Point) As Boolean
        Dim result As Boolean

        ' Ray-casting test: true when edge pi–pj straddles this point's longitude and this
        ' latitude lies below the edge's latitude there. Example: pi=(0,0), pj=(10,10), point
        ' (2,5) gives edge latitude 5, and 2<5 is true. AndAlso ensures the division only runs
        ' when the longitudes differ.
        If (((pj.Longitude > Longitude) <> (pi.Longitude > Longitude)) AndAlso (Latitude < (((pi.Latitude - pj.Latitude) * (Longitude - pj.Longitude)) / (pi.Longitude - pj.Longitude) + pj.Latitude))) Then
            result = True
        Else
            result = False
        End If

        Return result
    End Function
End Class
