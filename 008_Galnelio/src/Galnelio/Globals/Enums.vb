Namespace Galnelio.Globals

    ''' <summary>
    ''' Aufzählungen, die die Controls des Hauptprogramms teilen.
    ''' </summary>
    Public NotInheritable Class Enums

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Wie ein Wert in einem maskierten Feld angezeigt wird (Text, Zahl mit n Nachkommastellen,
        ''' mit oder ohne Tausendertrennzeichen ...).
        ''' </summary>
        Public Enum Maske
            Text
            Empty
            TextMitFuehrenderNull
            EmailAdresse
            KommunikationsNummer
            Postleitzahl
            ZahlOhneNachkommaStellen
            ZahlOhneNachkommaStellenMitTausendertrennzeichen
            ZahlNachStellen1
            ZahlNachStellen1MitTausendertrennzeichen
            ZahlNachStellen2
            ZahlNachStellen2MitTausendertrennzeichen
            ZahlNachStellen3
            ZahlNachStellen3MitTausendertrennzeichen
            ZahlNachStellen4
            ZahlNachStellen6
            ZahlNachStellen6MitTausendertrennzeichen
            ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
            ''' <summary>Die ganze Zahl (ZahlOhneNachkommaStellen) unter dem Namen, den die Designer der Generatordaten setzen.</summary>
            [Integer] = ZahlOhneNachkommaStellen
        End Enum

        ''' <summary>Vorsatz einer Einheit (ohne, Kilo).</summary>
        Public Enum Praefix
            null
            k
        End Enum

        ''' <summary>Textnummern der Lage-Schaltflächen.</summary>
        Public Enum PVBasicLageText
            en_maximize
        End Enum

    End Class

End Namespace
