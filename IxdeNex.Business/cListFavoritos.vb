''' <summary>
''' Groups favorites with status and sync text.
''' </summary>
Public Class cListFavoritos
    ''' <summary>
    ''' Starts as an empty list, not Nothing.
    ''' </summary>
    Public Property cFavoritosList As New List(Of cFavoritos)
    Public Property cFavoritosIDList As String
    Public Property status As String
    Public Property statusNumber As String
    Public Property dataSync As String
End Class
