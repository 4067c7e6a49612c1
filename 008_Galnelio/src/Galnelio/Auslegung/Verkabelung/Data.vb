Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz einer Verkabelung für die Auslegung: Kabelstrecken und Stecker/Buchsen.
    ''' </summary>
    Public Class Data
        Public Property KabelStreckeListeArr As StreckeListeArray
        Public Property SteckerBuchseListe As Galnelio.Artikel.SteckerBuchseListe
    End Class

End Namespace
