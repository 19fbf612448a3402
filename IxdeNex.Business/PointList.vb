''' <summary>
''' Plain typed list of Point values that holds a polygon's vertices.
''' </summary>
Public Class PointList
    Inherits List(Of Point)
End Class
