''' <summary>
''' Response codes (cResponse.C) of the account calls; they also match cUser.Save's codes for
''' error (-1), not found (2) and already registered (3).
''' </summary>
Public Enum cTipoStatus
    Erro_Excecao = -2
    Erro_Interno = -1
    Sucesso = 1
    Login_Inexistente = 2
    Login_Bloqueado = 3
End Enum
