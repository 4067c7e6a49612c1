Partial Public Class UserGestellsystemVelterex
    ' Used by saveVelterexLogin (.2.vb(134)): keeps the entered login in the screen's login field
    ' (m_VelterexLogin); held for this session.
    Private Sub speichereLogindaten(ByVal p_Daten As Galnelio.Kontakt.VelterexLogindaten)
        m_VelterexLogin = p_Daten
    End Sub
End Class
