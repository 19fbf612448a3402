''' <summary>
''' The polygon of an area (cSSPA): its drawing style and its points. A load stages new points
''' in PontosTemp and then swaps them into Pontos.
''' </summary>
Public Class cSSPoligono

    Public Property Label As String
    Public Property LineColor As String
    Public Property FillColor As String
    Public Property LineOpacity As Double
    Public Property FillOpacity As Double
    Public Property LineWeight As Integer
    Public Property Pontos As New cSSPontoList
    Public Property PontosTemp As New cSSPontoList

    Public Sub New(Label As String, LineColor As String, FillColor As String, LineOpacity As Double, FillOpacity As Double, LineWeight As Integer)
        SetMe(Label, LineColor, FillColor, LineOpacity, FillOpacity, LineWeight)
    End Sub

    ''' <summary>
    ''' Overwrites the style only; the points are kept.
    ''' </summary>
    Public Sub SetMe(Label As String, LineColor As String, FillColor As String, LineOpacity As Double, FillOpacity As Double, LineWeight As Integer)
        Me.Label = Label
        Me.LineColor = LineColor
        Me.FillColor = FillColor
        Me.LineOpacity = LineOpacity
        Me.FillOpacity = FillOpacity
        Me.LineWeight = LineWeight
    End Sub

End Class
