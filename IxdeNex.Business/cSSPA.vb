''' <summary>
''' Groups ID, PA, VelMaxPA, SensorP, TipoArea, AreaPai, AreaDestino and LastUpdateDate with a
''' cSSPoligono that holds a label, line and fill colors, line and fill opacities and a line weight.
''' The constructor creates that polygon from its last six arguments. SetMe overwrites every field
''' of an existing instance and passes those six arguments to the polygon's own SetMe. For that
''' reason SetMe depends on Poligono not being Nothing; the only constructor ensures this unless the
''' public property is later cleared. The LastUpdateDatePA argument fills LastUpdateDate in both
''' methods.
''' </summary>
Public Class cSSPA

    Public Property ID As Integer
    Public Property PA As String
    Public Property VelMaxPA As Integer
    Public Property SensorP As Boolean
    Public Property TipoArea As Integer
    Public Property AreaPai As Integer
    Public Property AreaDestino As Integer
    Public Property LastUpdateDate As DateTime
    Public Property Poligono As cSSPoligono


    Public Sub New(ID As Integer, PA As String, VelMaxPA As Integer, SensorP As Boolean, TipoArea As Integer, AreaPai As Integer, AreaDestino As Integer, LastUpdateDatePA As DateTime, Label As String, LineColor As String, FillColor As String, LineOpacity As Double, FillOpacity As Double, LineWeight As Integer)

        Me.ID = ID
        Me.PA = PA
        Me.VelMaxPA = VelMaxPA
        Me.SensorP = SensorP
        Me.TipoArea = TipoArea
        Me.AreaPai = AreaPai
        Me.AreaDestino = AreaDestino
        Me.LastUpdateDate = LastUpdateDatePA
        Me.Poligono = New cSSPoligono(Label, LineColor, FillColor, LineOpacity, FillOpacity, LineWeight)
    End Sub

    Public Sub SetMe(ID As Integer, PA As String, VelMaxPA As Integer, SensorP As Boolean, TipoArea As Integer, AreaPai As Integer, AreaDestino As Integer, LastUpdateDatePA As DateTime, Label As String, LineColor As String, FillColor As String, LineOpacity As Double, FillOpacity As Double, LineWeight As Integer)
        Me.ID = ID
        Me.PA = PA
        Me.VelMaxPA = VelMaxPA
        Me.SensorP = SensorP
        Me.TipoArea = TipoArea
        Me.AreaPai = AreaPai
        Me.AreaDestino = AreaDestino
        Me.LastUpdateDate = LastUpdateDatePA
        Me.Poligono.SetMe(Label, LineColor, FillColor, LineOpacity, FillOpacity, LineWeight)
    End Sub

End Class
