' Copies a customer by chaining to the three-value constructor, then setting the text key, which
' that constructor does not take.
Namespace Welvotia.Typ

    Partial Public Class FremdKunde

        ''' <summary>
        ''' Kopierkonstruktor (Copy)
        ''' </summary>
        Public Sub New(ByVal p_FremdKunde As FremdKunde)
            Me.New(p_FremdKunde.m_NameKunde, p_FremdKunde.m_Kundennummer, p_FremdKunde.m_DateiNameArtikelkonvert)
            m_TextKey = p_FremdKunde.m_TextKey
        End Sub

    End Class

End Namespace
