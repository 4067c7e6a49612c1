' Builds a bill of materials for one roof and field from a combination list, either by collecting
' every combination into one result or by using only the combination at the given index.
Option Explicit On

#Region " imports "

Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Galnelio

#Region "Aliases"

#End Region

#End Region

Namespace Global
Partial Public Class Projekt
    Implements IXmlSerializable

    Public Function calcBillOfMaterials_KombinationListe(ByVal p_Kombinationsliste As Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_KombinationsIndex As Integer, ByVal p_AnzahlZusaetzlicherStecker As Integer) As Stueckliste.BillOfMaterials
        Dim F_BillOfMaterials As New Stueckliste.BillOfMaterials
        ' An index of -1 selects all combinations; each call to calcBillOfMaterials_Kombination
        ' adds its parts into the same F_BillOfMaterials.
        If p_KombinationsIndex = -1 Then
            For Each L_KMData As Auslegung.Kombination.Data In p_Kombinationsliste.getKombinationen ' jede Kombination iterieren
                calcBillOfMaterials_Kombination(L_KMData, F_BillOfMaterials, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
            Next L_KMData
        Else ' Kombination im aktuellen Projekt verwenden
            ' If getKombination gives Nothing for this index, nothing is added and an empty bill
            ' of materials is returned.
            If p_Kombinationsliste.getKombination(p_KombinationsIndex) IsNot Nothing Then
                calcBillOfMaterials_Kombination(p_Kombinationsliste.getKombination(p_KombinationsIndex), F_BillOfMaterials, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
            End If
        End If
        Return F_BillOfMaterials
    End Function

End Class
End Namespace
