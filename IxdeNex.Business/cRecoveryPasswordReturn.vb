''' <summary> Retorno do metodo RecoverPassword_byPhoneTemp </summary>
Public Class cRecoveryPasswordReturn
    Public Property Status As Integer
    Public Property Token As String
    Public Property TokenPhone As String

    Sub New()
        ' Defaults are Status -1 and empty tokens, never Nothing.
        Status = -1
        Token = ""
        TokenPhone = ""
    End Sub
End Class
