Namespace Galnelio.Stueckliste
Partial Public Class BillOfMaterialsListe

    ''' <summary>
    ''' Fuegt einen Artikel in die Stueckliste des Dachs und Felds ein (joinItem); gibt es fuer
    ''' dieses Paar noch keine, wird eine angelegt.
    ''' </summary>
    Public Sub setBillOfMaterials(ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_Item As BillOfMaterialsItem)
        If m_Stuecklistenliste Is Nothing Then m_Stuecklistenliste = New List(Of BillOfMaterials)
        For Each bill As BillOfMaterials In m_Stuecklistenliste
            If bill.RoofID = p_DachID AndAlso bill.FieldID = p_FeldID Then
                bill.joinItem(p_Item)
                Exit Sub
            End If
        Next
        Dim neueStueckliste As New BillOfMaterials(String.Empty, p_DachID, p_FeldID)
        neueStueckliste.joinItem(p_Item)
        m_Stuecklistenliste.Add(neueStueckliste)
    End Sub

End Class
End Namespace
