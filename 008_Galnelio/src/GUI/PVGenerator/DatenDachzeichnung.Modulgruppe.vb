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

    End Class
End Namespace
