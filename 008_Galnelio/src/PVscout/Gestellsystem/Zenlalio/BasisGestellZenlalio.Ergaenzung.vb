Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from the caller (ModPVscout.5, SetzeIGestellsystemNeu): when the site loads change, the rack
    ' takes the project's technology and location and drops its stored result; held values.
    Partial Class BasisGestellZenlalio

        Private m_Technologie As Galnelio.Typ.Zellen
        Private m_Standort As Galnelio.Standort.Standort
        Private m_Ergebnis As Object

        Public Sub setTechnologie(ByVal p_Technologie As Galnelio.Typ.Zellen)
            m_Technologie = p_Technologie
        End Sub

        Public Sub setStandort(ByVal p_Standort As Galnelio.Standort.Standort)
            m_Standort = p_Standort
        End Sub

        Public Sub setErgebnis(ByVal p_Ergebnis As Object)
            m_Ergebnis = p_Ergebnis
        End Sub

    End Class

End Namespace
