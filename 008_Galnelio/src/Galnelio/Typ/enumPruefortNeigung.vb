Namespace Galnelio.Typ
    ''' <summary>
    ''' Wie der Prüfort der Programmeinstellungen zur Neigung steht (FrmProgrammSetting,
    ''' boxPruefortNeigung); der Dialog bietet nur den Standard an.
    ''' </summary>
    Public Enum enumPruefortNeigung
        Standard = 0
    End Enum
End Namespace
