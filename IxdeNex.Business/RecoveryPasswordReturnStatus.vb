''' <summary>
''' cRecoveryPasswordReturn.Status as set by cUser.RecoveryPassword; it stays -1 on any error.
''' </summary>
Public Enum RecoveryPasswordReturnStatus
    Success = 1
    Error_LoginNotFound = 2
End Enum
