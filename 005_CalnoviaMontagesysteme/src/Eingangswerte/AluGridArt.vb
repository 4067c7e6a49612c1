' The four AluGrid variants a configuration selects through its AluGridArt property.
Namespace Eingangswerte
Public Enum AluGridArt
    AluGrid
    AluGridPlus
    AluGrid100
    AluGrid100Plus
End Enum
End Namespace
