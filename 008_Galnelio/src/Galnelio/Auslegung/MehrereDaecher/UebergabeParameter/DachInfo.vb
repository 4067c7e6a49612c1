Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    ''' <summary>
    ''' Ein Dach (bzw. eine Modulausrichtung eines Daches), wie es der Auslegung übergeben wird:
    ''' Modulanzahl, Ausrichtung, Neigung, Modul und der erlaubte Spielraum der Modulanzahl.
    ''' </summary>
    Public Class DachInfo

        Public Property DachID As Integer
        ''' <summary>ID des gezeichneten Daches, aus dem dieser Eintrag stammt.</summary>
        Public Property OriginaleDachID As Integer
        Public Property Dachname As String
        Public Property AnzahlModule As Integer
        ''' <summary>Gesamtausrichtung der Module in Grad.</summary>
        Public Property Ausrichtung As Integer
        ''' <summary>Modulneigung in Grad.</summary>
        Public Property Neigung As Integer
        ''' <summary>Das Modul des Daches, wie das Dach es hält.</summary>
        Public Property IPVModul As Object

        ''' <summary>Um so viele Module darf die Modulvarianz die Anzahl verringern.</summary>
        Public Property ModulAnzahlVariationNegativ As Integer
        ''' <summary>Um so viele Module darf die Modulvarianz die Anzahl erhöhen.</summary>
        Public Property ModulAnzahlVariationPositiv As Integer
        Public Property ModulAnzahlVariationSchrittweite As Integer

    End Class

End Namespace
