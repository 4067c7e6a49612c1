Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Modulfield

    Public Property GetBreite_m As Integer

    Public Property GetAnzahlModuleMitEcken As Object

    Public Property GetModulGroesse_mm As Object

    Public Property GetModulAbstand_mm As Object

    Public Property Bezeichnung As Object

    Public Property Modultyp As Object

    Public Property Left_m As Integer

    Public Property Width_m As Integer

    Public Property Bottom_m As Integer

    Public Property Height_m As Integer

    Public Property IstHochkant As Object

    Public Property AnzahlZeilen As Object

    Public Property AnzahlSpalten As Object

    Public Property Abstand_mm As Object

End Class

End Namespace
