''' <summary>
''' Public class declaring no fields, methods or other members, so it carries no behavior.
''' </summary>
Public Class cDispach

End Class
