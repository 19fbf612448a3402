''' <summary>
''' Ride origin (cCorrida.origin). 3 is the ride passed on to another coop, whose linked ride is
''' corridaIDTarget (the code tests origin = 3 with corridaIDTarget elsewhere).
''' </summary>
Public Enum ServicoOrigem
    App_TelviVio_Passageiro_Android = 2
    App_TelviVio_Passageiro_IOS = 3
End Enum
