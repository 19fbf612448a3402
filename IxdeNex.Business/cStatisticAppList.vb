''' <summary>
''' A list of app statistics rows.
''' </summary>
Public Class cStatisticAppList
    Inherits List(Of cStatisticApp)
End Class
