''' <summary>
''' Ride payment status (cCorrida.paidStatus): 1 paid, 2 card pre-authorized, not yet captured.
''' </summary>
Public Enum ServicoPaidStatus
    Pre_autorizacao = 2
End Enum
