Namespace Galnelio.ERP.StepAhead

    Partial Public Class StepAhead_Projekt

        ''' <summary>Liest die Projektdaten aus der StepAhead-Datei, wie ImExportProjektdaten.readProjektdatenStepAhead.</summary>
        Public Shared Function Laden(ByVal p_Datei As String) As StepAhead_Projekt
            Return ImExportProjektdaten.readProjektdatenStepAhead(p_Datei)
        End Function

    End Class

End Namespace
