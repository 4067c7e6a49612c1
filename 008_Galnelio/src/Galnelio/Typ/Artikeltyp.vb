Namespace Galnelio.Typ
    ''' <summary>
    ''' Die Artikel des herstellerneutralen Gestellsystems, wie es sie in den Datenbanken sucht
    ''' (getKlemmenAusDB, getStuetzenAusDB ...): jeder Eintrag ist die Artikelnummer, unter der der
    ''' Artikel dort steht (sein eigener Name).
    ''' </summary>
    Public NotInheritable Class Artikeltyp

        Private Sub New()
        End Sub

        Public Const AluSchieneLang As String = "AluSchieneLang"
        Public Const HakenSchraubeHolzbalken As String = "HakenSchraubeHolzbalken"
        Public Const KlemmeMittel As String = "KlemmeMittel"
        Public Const KlemmeMontageplatte As String = "KlemmeMontageplatte"
        Public Const Stuetze As String = "Stuetze"

    End Class
End Namespace
