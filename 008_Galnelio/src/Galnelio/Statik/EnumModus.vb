Namespace Galnelio.Statik

    ''' <summary>
    ''' Was eine StatikWerteTabelle liefert: die erlaubte Stützweite oder die erlaubte Modulanzahl
    ''' pro Querreihe.
    ''' </summary>
    Public Enum EnumModus
        Stuetzweite
        ModulanzahlProQuerreihe
    End Enum

End Namespace
