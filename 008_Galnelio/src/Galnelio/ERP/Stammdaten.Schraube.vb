Namespace PVscout.Artikel

    ''' <summary>
    ''' Eine Schraube als Artikel, neben PVscout.Artikel.Schiene: aus ihrem Aufrufer geschrieben (die
    ''' Artikelgruppe der ERP-Stammdaten, Galnelio/ERP/Stammdaten.vb); die Hersteller führen ihre
    ''' Schrauben als eigene Klassen.
    ''' </summary>
    Public Class Schraube
        Inherits Galnelio.Artikel.Artikel
    End Class

End Namespace
