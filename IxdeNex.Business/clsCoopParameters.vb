''' <summary>
''' The coop with code codeSS (Cooperativa.CodigoSS). Id is its CooperativaID, 0 when the code is
''' unknown or the lookup fails.
''' </summary>
Public Class clsCoopParameters
    Public Property Id As Integer

    Public Sub New(codeSS As String)
        Id = Modulo.findCoopID(codeSS)
    End Sub
End Class
