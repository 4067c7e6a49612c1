Namespace Galnelio.Typ

    Partial Public Class ArtikelGruppe

        ''' <summary>
        ''' Artikelgruppe mit ihrem Textschlüssel (die Gruppen des Shared-Konstruktors).
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

    End Class

End Namespace
