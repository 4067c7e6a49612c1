Namespace Welvotia.Artikel

    ' Written from their callers (the Garleren lookups of ModDatenbankGarleRen): the Garleren designation
    ' an article is matched by, never Nothing, and its designation as text.
    Partial Public Class Artikel

        Public Function GetNonNullV5Bezeichnung() As String
            If Me.Garleren Is Nothing Then Return String.Empty
            Return Me.Garleren
        End Function

        Public Function GetArtikelBezeichnungAsString() As String
            If Me.ArtikelText Is Nothing Then Return String.Empty
            Return Me.ArtikelText.getArtikelText()
        End Function

    End Class

    ' Written from its callers (ModDatenbankGarleRen.getDatabaseBlecheWelvotia): the material number of the
    ' cut a flashing is made from and the surfaces it comes in, as the database holds them ("" until set).
    Partial Public Class BlecheVerblechung

        Public Property ZuschnittMatnrPKT As String = String.Empty
        Public Property ZuschnittOberflaechenPKT As String = String.Empty

    End Class

End Namespace
