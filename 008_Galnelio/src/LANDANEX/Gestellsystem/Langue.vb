Namespace LANDANEX.Gestellsystem

    ''' <summary>
    ''' Verborgene Artikelschlüssel der LANDANEX-Gestelle (Klemmen, Konterlatten, Profile, Schrauben), mit
    ''' denen EinlegesystemZweilagig in der Datenbank sucht. Entschlüsselt nichts: jeder trägt seinen eigenen Namen.
    ''' </summary>
    Friend NotInheritable Class Langue

        Friend Const lw_Z_omega_profil_120X38X25X1_5X200 As String = "lw_Z_omega_profil_120X38X25X1_5X200"
        Friend Const lw_endklemme_klein_ As String = "lw_endklemme_klein_"
        Friend Const lw_konterdach_kurz_ As String = "lw_konterdach_kurz_"
        Friend Const lw_konterdach_lange_ As String = "lw_konterdach_lange_"
        Friend Const lw_mittelklemme_ As String = "lw_mittelklemme_"
        Friend Const lw_spindel_d_5X200_10_flachkopf_gusset_ As String = "lw_spindel_d_5X200_10_flachkopf_gusset_"
        Friend Const lw_stockschraube_d_4_5X30_edelstahl_ As String = "lw_stockschraube_d_4_5X30_edelstahl_"
        Friend Const lw_下_klemmschraube As String = "lw_下_klemmschraube"
        Friend Const lw_下_Stab As String = "lw_下_Stab"

    End Class

End Namespace
