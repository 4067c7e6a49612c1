Namespace Calnovia.Artikel
    ''' <summary>
    ''' Der Katalog der Calnovia-Artikel: sucht einen Artikel nach seiner Artikelnummer in den
    ''' Calnovia-Datenbanken (Profile bei den Schienen, Verbinder bei der Unterkonstruktion, Kleinteile
    ''' bei den Artikeln). Nothing, wenn die Datenbank keinen Artikel mit der Nummer hat.
    ''' </summary>
    Public NotInheritable Class Katalog

        Private Sub New()
        End Sub

        Public Shared Function getProfil(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
            Return Global.ModDatenbankCalnovia.getDatabaseSchieneCalnovia(p_Artikelnummer)
        End Function

        Public Shared Function getUnterkonstruktion(ByVal p_Artikelnummer As String) As Unterkonstruktion
            Return Global.ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(p_Artikelnummer)
        End Function

        Public Shared Function getKleinteil(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
            Return Global.ModDatenbankCalnovia.getDatabaseArtikelCalnovia(p_Artikelnummer)
        End Function

    End Class
End Namespace
