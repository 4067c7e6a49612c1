Namespace Galnelio.ERP.Vellemex

    Partial Public Class Vellemex_Projekt

        ''' <summary>Liest die Projektdaten aus der Vellemex-Datei, wie ImExportProjektdaten.readProjektdatenVellemex.</summary>
        Public Shared Function Laden(ByVal p_Datei As String) As Vellemex_Projekt
            Return ImExportProjektdaten.readProjektdatenVellemex(p_Datei)
        End Function

    End Class

End Namespace
