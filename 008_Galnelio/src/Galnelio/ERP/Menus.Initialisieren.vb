Namespace Galnelio.ERP

Partial Public Class ArtikelListe

    ''' <summary>
    ''' Die Grundwerte einer neuen Artikelliste, ehe der XmlSerializer sie füllt: keine Artikel.
    ''' </summary>
    Private Shared Sub Initialisieren(ByVal p_liste As ArtikelListe)
        p_liste.artikelField = New ArtikelItem() {}
    End Sub

End Class

Partial Public Class ArtikelItem

    ''' <summary>
    ''' Die Grundwerte eines neuen Artikels, ehe der XmlSerializer ihn füllt: leere Texte, so dass ein
    ''' Element, das im XML fehlt, als leerer Text gelesen wird.
    ''' </summary>
    Private Shared Sub Initialisieren(ByVal p_artikel As ArtikelItem)
        p_artikel.beschreibungField = String.Empty
        p_artikel.beschreibungZusatzField = String.Empty
        p_artikel.herstellerField = String.Empty
        p_artikel.herstellerIDField = String.Empty
        p_artikel.eRPArtikelnummerField = String.Empty
        p_artikel.melvaToArtikelnummerField = String.Empty
    End Sub

End Class

End Namespace
