''' <summary>
''' Carries an integer c, a string d, a list v of cStatisticApp and the strings d1 and d2, which
''' start empty.
''' </summary>
Public Class cResponseStatisticApp
    Public Property c As Integer
    Public Property d As String
    Public Property d1 As String = ""
    Public Property d2 As String = ""
    Public Property v As List(Of cStatisticApp)

    Public Sub New()
    End Sub

    Public Sub New(c As Integer, d As String, v As List(Of cStatisticApp))
        Me.c = c
        Me.d = d
        Me.v = v
    End Sub
End Class
