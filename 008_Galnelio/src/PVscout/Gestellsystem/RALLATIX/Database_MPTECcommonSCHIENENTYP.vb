' Holds rail and post article keys as string constants whose values repeat their identifiers
' character for character, including case and leading underscores. Because they are Const, each
' value is copied into the calling code at compile time. Changing one therefore only takes effect
' in callers once they are rebuilt, and it changes the name the article table is searched by.
Namespace PVscout.Gestellsystem.RALLATIX
    ''' <summary>
    ''' Keys of the RALLATIX article table that BasisGestellRallaTix looks up by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class Database_MPTECcommonSCHIENENTYP
        Public Const c_Fenrevan_haegerschiene_flachdach As String = "c_Fenrevan_haegerschiene_flachdach"
        Public Const c_HorKer As String = "c_HorKer"
        Public Const c_HorLxSrStd As String = "c_HorLxSrStd"
        Public Const c_HorStr As String = "c_HorStr"
        Public Const c_Kombiprofil_V_X As String = "c_Kombiprofil_V_X"
        Public Const c_LxC As String = "c_LxC"
        ''' <summary>
        ''' K1 and K2 differ only in their last character, so a slip between them still gives a
        ''' valid key, but for the other rail type.
        ''' </summary>
        Public Const c_M_Fertigschinen_K1 As String = "c_M_Fertigschinen_K1"
        Public Const c_M_Fertigschinen_K2 As String = "c_M_Fertigschinen_K2"
        Public Const c_N_Profil_Verstaerkt As String = "c_N_Profil_Verstaerkt"
        Public Const c_ParapetFix As String = "c_ParapetFix"
        Public Const c_Pfosten__46x42_1_Seit As String = "c_Pfosten__46x42_1_Seit"
        Public Const c_Pfosten__46x42_2_Seit As String = "c_Pfosten__46x42_2_Seit"
        Public Const c_Pfosten__46x42_4_Seit As String = "c_Pfosten__46x42_4_Seit"
        Public Const c_Velterex_TYP_2 As String = "c_Velterex_TYP_2"
        Public Const c_X_Struct As String = "c_X_Struct"
        ''' <summary>
        ''' The leading underscores are part of the key string: this value begins with c and two
        ''' underscores, the next one with three.
        ''' </summary>
        Public Const c__Unterstell_Konstruktion_Typ_A As String = "c__Unterstell_Konstruktion_Typ_A"
        Public Const c___Montageschienen_Typ_A As String = "c___Montageschienen_Typ_A"
        Public Const c_m_Pfosten_DachIntegriert_01 As String = "c_m_Pfosten_DachIntegriert_01"
        Public Const c_m_Pfosten_Standart_02 As String = "c_m_Pfosten_Standart_02"
        Public Const c_spezial_Pfosten_DachIntegriert_04 As String = "c_spezial_Pfosten_DachIntegriert_04"
    End Class
End Namespace
