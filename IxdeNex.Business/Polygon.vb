' Holds a named polygon with an active flag, a last-update date and its vertex list, and tests
' whether a point lies inside it. Contains walks every edge, pairing each vertex with the one
' before it, and relies on Point.Crosses to report each crossing.
Imports System.ServiceModel

Public Class Polygon
    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _Active As Boolean
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal value As Boolean)
            _Active = value
        End Set
    End Property

    Private _Points As New PointList
    Public Property Points() As PointList
        Get
            Return _Points
        End Get
        Set(ByVal value As PointList)
            _Points = value
        End Set
    End Property

    Private _LastUpdateDate As Date
    Public Property LastUpdateDate() As Date
        Get
            Return _LastUpdateDate
        End Get
        Set(ByVal value As Date)
            _LastUpdateDate = value
        End Set
    End Property

    Public Sub New(ByVal Name As String, ByVal Active As Boolean, ByVal Points As PointList, ByVal LastUpdateDate As Date)
        Me.Name = Name
        Me.Active = Active
        Me.Points = Points
        Me.LastUpdateDate = LastUpdateDate
    End Sub

    Public Function Contains(ByVal p As Point) As Boolean
        Dim result As Boolean
        ' j starts at the last vertex, so the first edge checked is the closing edge. With 4
        ' vertices, the pairs are (3,0), (0,1), (1,2), (2,3).
        Dim j As Integer = Points.Count - 1

        For i As Integer = 0 To Points.Count - 1
            ' Each crossing flips the result, so an odd count means inside. An empty list returns
            ' False.
            If p.Crosses(Points.Item(j), Points.Item(i)) Then result = Not result

            j = i
        Next

        Contains = result
    End Function
End Class
