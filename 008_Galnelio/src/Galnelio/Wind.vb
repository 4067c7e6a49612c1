Namespace Galnelio

    ''' <summary>
    ''' Die Beschreibung eines Windprofils (einer Verfeinerung der Geländekategorie): ihr Text; gerufen vom
    ''' Zenlalio-Bildschirm (Zenlalio/GUI/UserGestellsystem.7.vb).
    ''' </summary>
    Public NotInheritable Class Wind
        Public Shared Function getProfilBeschreibung(ByVal p_Profil As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As String
            Return p_Profil.ToString()
        End Function
    End Class

End Namespace
