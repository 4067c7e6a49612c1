Namespace Galnelio.Standort.Typ

    Partial Public Class Gelaendekategorie

        ' Written from its caller BS_EN_1991_1_4_GB.getGelaendekategorieValue: the British category 3 and the "_I"
        ' variant of each British category, each with the number of its category (text keys hold their own name).
        Public Shared GELAENDEKATEGORIE_GB_3 As Gelaendekategorie = New Gelaendekategorie("GK_GB_3", 4)
        Public Shared GELAENDEKATEGORIE_GB_0_I As Gelaendekategorie = New Gelaendekategorie("GK_GB_0_I", 1)
        Public Shared GELAENDEKATEGORIE_GB_1_I As Gelaendekategorie = New Gelaendekategorie("GK_GB_1_I", 2)
        Public Shared GELAENDEKATEGORIE_GB_2_I As Gelaendekategorie = New Gelaendekategorie("GK_GB_2_I", 3)
        Public Shared GELAENDEKATEGORIE_GB_3_I As Gelaendekategorie = New Gelaendekategorie("GK_GB_3_I", 4)

    End Class

End Namespace
