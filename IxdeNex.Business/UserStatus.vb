''' <summary>
''' The two success codes of cUser.Save: 1 saved and waiting for the activation code, 4 saved as
''' a pre-registration still to be completed (same codes as the Select on Save in newUserPost2).
''' </summary>
Public Enum UserStatus
    Aguardando_Validacao = 1
    Administrador = 4
End Enum
