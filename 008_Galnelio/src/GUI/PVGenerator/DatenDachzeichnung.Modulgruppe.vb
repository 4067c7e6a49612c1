Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung

        ''' <summary>
        ''' Ob die Zeichnung eine übergreifende Modulgruppe hat (dann verdoppelt das Modulfeld die eingegebene Anzahl): aus den
        ''' Aufrufern in UserModulfeld geschrieben, gehaltener Wert, nein bis die Zeichnung ihn setzt.
        ''' </summary>
        Public Property UebergreifendeGruppe As Boolean

        Public Function HatUebergreifendeGruppe() As Boolean
            Return Me.UebergreifendeGruppe
        End Function

        ''' <summary>Eine Kopie des Dachs unter der Bezeichnung (aus ModPVscout.35 geschrieben; die beiden Schalter ändern an der Kopie nichts).</summary>
        Public Function Kopie(ByVal p_Bezeichnung As String, ByVal p_a As Boolean, ByVal p_b As Boolean) As DatenDachzeichnung
            Dim kopieDach As New DatenDachzeichnung(Me)
            kopieDach.Bezeichnung = p_Bezeichnung
            Return kopieDach
        End Function

    End Class
End Namespace
