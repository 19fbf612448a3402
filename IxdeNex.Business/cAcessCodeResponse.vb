''' <summary>
''' Answer of cUser.ResetActivateCode_LastSendInteval. Code: -1 error, -2 asked again too soon
''' (WaitTime seconds left), otherwise the new ActivateCode was made for Phone.
''' </summary>
Public Class cAcessCodeResponse
    Public Property Code As Integer = -1
    Public Property WaitTime As Integer
    Public Property ActivateCode As String = ""
    Public Property Phone As String = ""
End Class
