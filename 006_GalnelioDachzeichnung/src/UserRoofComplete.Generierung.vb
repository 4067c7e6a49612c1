Partial Public Class UserRoofComplete

    ''' <summary>Ob beim nächsten Aktivieren der Dachzeichnung neu generiert wird (aus den Aufrufern in 008 geschrieben): gehaltener Wert.</summary>
    Public Property Generieren As Boolean

    ''' <summary>Ob zu den Modulen dieses Dachs schon eine Auslegung besteht (dann wird vor dem Verwerfen gefragt): gehaltener Wert, nein bis die Auslegung ihn setzt.</summary>
    Public Property AuslegungVorhanden As Boolean

    ''' <summary>
    ''' Vor dem Neuberechnen des Gestells (aus den Aufrufern in 008 geschrieben): die gelegten Schienen und Befestigungspunkte
    ''' der Zeichnung werden verworfen; die Daten kommen unverändert zurück und werden wieder gesetzt.
    ''' </summary>
    Public Function clearUnteresGestell(ByVal p_Daten As Data.Dachzeichnung, ByVal p_a As Boolean, ByVal p_b As Boolean) As Data.Dachzeichnung
        If Me.RoofElemente IsNot Nothing Then
            If Me.RoofElemente.ListeSchienen IsNot Nothing Then Me.RoofElemente.ListeSchienen.Clear()
            If Me.RoofElemente.RafterPoints IsNot Nothing Then Me.RoofElemente.RafterPoints.Clear()
        End If
        Return p_Daten
    End Function

End Class
