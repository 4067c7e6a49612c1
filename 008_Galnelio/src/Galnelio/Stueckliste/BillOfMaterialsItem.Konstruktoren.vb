Namespace Galnelio.Stueckliste

    Partial Public Class BillOfMaterialsItem

        ''' <summary>
        ''' Leere Position zum Einlesen aus XML.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Clone); der Artikel wird über Copy kopiert.
        ''' </summary>
        Public Sub New(ByVal p_Item As BillOfMaterialsItem)
            Me.New(p_Item.m_Position, p_Item.m_Anzahl, p_Item.m_Verpackungseinheit, p_Item.m_Artikel, p_Item.m_DachID)
        End Sub

    End Class

End Namespace
