Namespace Obrotor.Ballastberechnung
    ''' <summary>
    ''' Artikelgruppe, für die eine Artikelversion gewählt wird
    ''' </summary>
    Public Enum ArtikelVersion_Typ
        OBROTOR_ARTIKELOPTION_TYP_BLECHAUFHAENGUNG
        OBROTOR_ARTIKELOPTION_TYP_REIHENVERBINDER
        OBROTOR_ARTIKELOPTION_TYP_RUECKWANDBLECH
    End Enum
End Namespace
