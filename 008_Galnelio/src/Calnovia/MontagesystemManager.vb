Namespace Calnovia
    ''' <summary>
    ''' Aus den Aufrufern geschrieben: liefert Artikel des Calnovia-Sortiments nach Artikelnummer.
    ''' </summary>
    Public NotInheritable Class MontagesystemManager
        Public Shared Function AlleSchrauben(ByVal p_Artikelnummer As String) As Global.Calnovia.Artikel.Schraube
            Return TryCast(ModPVscout.getArtikelAusDB(p_Artikelnummer), Global.Calnovia.Artikel.Schraube)
        End Function
    End Class
End Namespace
