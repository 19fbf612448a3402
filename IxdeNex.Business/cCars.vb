''' <summary>
''' Holds one vehicle's identifying data as six strings, all set together through the constructor.
''' </summary>
Public Class cCars
    Public Property viatura As String
    Public Property marcaCarro As String
    Public Property modeloCarro As String
    Public Property placaCarro As String
    Public Property chassiCarro As String
    Public Property renavamCarro As String
    ''' <summary>
    ''' There is no parameterless constructor, so every instance needs all six values, and none of
    ''' them are checked.
    ''' </summary>
    Sub New(Viatura As String, MarcaCarro As String, ModeloCarro As String, PlacaCarro As String, ChassiCarro As String, RenavamCarro As String)
        Me.viatura = Viatura
        Me.marcaCarro = MarcaCarro
        Me.modeloCarro = ModeloCarro
        Me.placaCarro = PlacaCarro
        Me.chassiCarro = ChassiCarro
        Me.renavamCarro = RenavamCarro
    End Sub
End Class
