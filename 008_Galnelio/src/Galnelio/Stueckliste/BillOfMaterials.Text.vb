Namespace Galnelio.Stueckliste

    Partial Public Class BillOfMaterials

        ' Used by the parts-list views of PVscout/ModPVscout.9: the list as text, one line
        ' a position: article number, quantity (in the culture given), unit and designation, tab separated.
        Public Function toTextString(ByVal p_Kultur As System.Globalization.CultureInfo, ByVal p_AnzahlDatenbanken As Integer) As String
            Dim text As New System.Text.StringBuilder
            If Me.Items Is Nothing Then Return String.Empty
            For Each item As BillOfMaterialsItem In Me.Items
                If item Is Nothing OrElse item.Artikel Is Nothing Then Continue For
                text.Append(item.Artikel.Artikelnummer).Append(ControlChars.Tab)
                text.Append(item.Anzahl.ToString(p_Kultur)).Append(ControlChars.Tab)
                text.Append(item.Artikel.Einheit.ToString()).Append(ControlChars.Tab)
                text.AppendLine(item.BezeichnungOhneHersteller)
            Next
            Return text.ToString()
        End Function

    End Class

End Namespace
