''' <summary>
''' Texte, die der Bildschirm der Generatordaten über ihre Nummer anspricht (Quicktips der
''' Dacharten und Montagearten, Meldungen); MLH.getHValue holt den Text in der eingestellten Sprache.
''' </summary>
Public Class MultiLanguageString

    Public Enum id
        QUICKTIP_DACHARTEN_SCHRAEGDACH
        QUICKTIP_DACHARTEN_FLACHDACH
        QUICKTIP_DACHARTEN_PV_FLACHDACH
        QUICKTIP_DACHARTEN_PV_ABGEHAENGT
        QUICKTIP_DACHARTEN_PV_AUFGESTAENDERT
        QUICKTIP_DACHARTEN_PV_MAST
        QUICKTIP_DACHARTEN_FASSADE
        QUICKTIP_DACHARTEN_KEINE
        QUICKTIP_MONTAGEMODE_2
        QUICKTIP_MONTAGEMODE_4
        MELDUNG_DACH_GENERIEREN_ABGEBROCHEN
    End Enum

End Class
