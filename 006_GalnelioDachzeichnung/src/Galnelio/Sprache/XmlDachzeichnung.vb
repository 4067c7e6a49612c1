' Element names of the stored roof drawing; most constants hold their own name, but the Data_ and
' Strangverschaltung ones store shorter names.
Namespace Global.Galnelio.Sprache

    ''' <summary>
    ''' Elementnamen der gespeicherten Dachzeichnung.
    ''' </summary>
    Public Class XmlDachzeichnung
        Public Const Dachobjekt As String = "Dachobjekt"
        Public Const G_Grundlinie_m As String = "G_Grundlinie_m"
        Public Const H_Hoehe_m As String = "H_Hoehe_m"
        Public Const Bild As String = "Bild"
        Public Const BildAnzeigen As String = "BildAnzeigen"
        ''' <summary>
        ''' ItemDaten names the same element as Dachobjekt, so both read and write one element.
        ''' </summary>
        Public Const ItemDaten As String = "Dachobjekt"
        Public Const Data_a_Breite_m As String = "a_Breite_m"
        Public Const Data_d_Schraege_m As String = "d_Schraege_m"
        Public Const Data_h_Hoehe_m As String = "h_Hoehe_m"
        ''' <summary>
        ''' The string-wiring entries are stored without their Strangverschaltung prefix.
        ''' </summary>
        Public Const StrangverschaltungModulID As String = "ModulID"
        Public Const StrangverschaltungStrangIndex As String = "StrangIndex"
        Public Const StrangverschaltungStrangFarbe As String = "StrangFarbe"
    End Class

End Namespace
