' Declares the nested error-state enum: no error, or faulty gable-dormer dimensions.
Partial Public Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Public Enum FehlerhandlingStoerobjekte
        KeinFehler
        AbmessungenGiebelgaubeFehlerhaft
    End Enum

End Class
