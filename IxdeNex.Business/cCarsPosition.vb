''' <summary>
''' Holds a vehicle's last known position: its coordinates and the time they were recorded.
''' </summary>
Public Class cCarsPosition
    Public Property viatura As String
    Public Property latitude As Decimal
    Public Property longitude As Decimal
    Public Property dtUltPosicao As Date
    Sub New()
    End Sub
    ''' <summary>
    ''' Date and DateTime are the same type in VB.
    ''' </summary>
    Sub New(viatura As String, latitude As Decimal, longitude As Decimal, dtultposicao As DateTime)
        Me.viatura = viatura
        Me.latitude = latitude
        Me.longitude = longitude
        Me.dtUltPosicao = dtultposicao

    End Sub
End Class
