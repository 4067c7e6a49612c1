Namespace Galnelio.Standort.Typ

    Partial Public Class GelaendekategorieVerfeinerung

        Public Sub New(ByVal p_TextKey As String, ByVal p_Value As Integer)
            m_TextKey = p_TextKey
            m_Value = p_Value
        End Sub


        ' The German mixed profile offered for terrain category 1, 2 and 3 (Zenlalio/GUI/UserGestellsystem.7.vb,
        ' which selects the same profile right after adding it).
        Public Shared Function getMischprofilDE1() As GelaendekategorieVerfeinerung
            Return GELAENDEKATEGORIE_MISCHPROFIL_DE_1
        End Function
        Public Shared Function getMischprofilDE2() As GelaendekategorieVerfeinerung
            Return GELAENDEKATEGORIE_MISCHPROFIL_DE_2
        End Function
        Public Shared Function getMischprofilDE3() As GelaendekategorieVerfeinerung
            Return GELAENDEKATEGORIE_MISCHPROFIL_DE_3
        End Function

    End Class

End Namespace
