''' <summary>
''' Holds a distance and traffic time pair, set directly, left at defaults, or filled from an
''' integer code.
''' </summary>
Public Class cHereMapsResult
    Public Property Distance As Double
    Public Property TrafficTime As Double

    Public Sub New()

    End Sub

    Public Sub New(distance As Double, trafficTime As Double)
        Me.Distance = distance
        Me.TrafficTime = trafficTime
    End Sub

    Public Sub New(value As Integer)
        ' Only -1 sets both values to -1; any other integer, such as 5, gives zeros for both.
        Select Case value
            Case -1
                Me.Distance = -1
                Me.TrafficTime = -1
            Case Else
                Me.Distance = 0
                Me.TrafficTime = 0
        End Select
    End Sub
End Class
