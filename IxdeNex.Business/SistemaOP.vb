''' <summary>
''' The passenger's phone system as stored on the user (cUser.SistemaOP): 1 Android, 2 iOS.
''' </summary>
Public Enum SistemaOP
    Android = 1
    IOS = 2
End Enum
