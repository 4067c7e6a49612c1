''' <summary>
''' Aus seinem Aufrufer (Projekt.2, das Lesen älterer Projektdateien) geschrieben: die gelesene
''' Kombinationsliste eines Dachs in die Kombinationsliste der Auslegung umwandeln.
''' </summary>
Partial Public Class Projekt

    ''' <summary>
    ''' Jede Kombination des Dachs p_DachID wird mit Neigung und Ausrichtung dieses Dachs
    ''' (Kombination.KonvertToDataList) in die Liste der Auslegung übernommen; ein Dach, das das
    ''' Projekt nicht kennt, gibt 0° und 0°. Die Modultemperatur des Dachs (p_ModulTemp) trägt die
    ''' Kombination der Auslegung nicht.
    ''' </summary>
    Private Function Datenstrukturumwandlung(ByVal p_Liste As Galnelio.KombinationListe, ByVal p_DachID As Integer, ByVal p_ModulTemp As Object) As Galnelio.Auslegung.Kombination.DataList
        Dim l_Ergebnis As New Galnelio.Auslegung.Kombination.DataList
        Dim l_Neigung As Double = 0
        Dim l_Ausrichtung As Double = 0
        If m_hashDatenDachzeichnung IsNot Nothing AndAlso m_hashDatenDachzeichnung.ContainsKey(p_DachID) Then
            Dim l_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(m_hashDatenDachzeichnung(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
            l_Neigung = l_Dach.DachNeigung_grad
            l_Ausrichtung = l_Dach.Ausrichtung_grad
        End If
        If p_Liste Is Nothing OrElse p_Liste.getKombinationen(p_DachID) Is Nothing Then Return l_Ergebnis
        For Each l_Kombination As Galnelio.Kombination In p_Liste.getKombinationen(p_DachID)
            l_Ergebnis.Add(l_Kombination.KonvertToDataList(l_Neigung, l_Ausrichtung))
        Next
        Return l_Ergebnis
    End Function

End Class
