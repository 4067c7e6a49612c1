Namespace Galnelio.Typ
    ''' <summary>
    ''' Wie der Prüfort der Programmeinstellungen zur Orientierung steht (FrmProgrammSetting,
    ''' boxPruefortOrientierung); der Dialog bietet nur den Standard an.
    ''' </summary>
    Public Enum enumPruefortOrientierung
        Standard = 0
    End Enum
End Namespace
