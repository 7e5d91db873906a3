' Returns the shared translation singleton, loaded from table ECS_CarboDiS of the language
' database whose path the registry supplies.
Option Explicit On
Option Strict On

Public Class ECS_Sprachzugriff
    Inherits ECS_SprachzugriffBase
    Public Shadows Shared Function getInstance() As ECS_Sprachzugriff
        Return CType(ECS_SprachzugriffBase.getInstance(AnwECSRegistry.getSprachMDBDateinameUndPfad(), "ECS_CarboDiS"), ECS_Sprachzugriff)
    End Function

End Class
