Namespace Galnelio.Auslegung.Kombination

    ''' <summary>Die Datensätze, die eine Kombination für ihre Diagramme liefert.</summary>
    Public Enum Definition
        AUSLEGUNGS_VERBRAUCH_ANTEILE
    End Enum

    Partial Public Class Data
        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungAlternative.3.vb): die Werte
        ''' zu p_Definition; die Verbrauchsanteile sind Direktverbrauch, Netzbezug und Speicherverluste in kWh.
        ''' </summary>
        Public Function dataDefinition(ByVal p_Definition As Definition) As Dictionary(Of String, Double)
            Dim werte As New Dictionary(Of String, Double)
            Select Case p_Definition
                Case Definition.AUSLEGUNGS_VERBRAUCH_ANTEILE
                    werte.Add("DirektVerbrauch_kWh", DirektVerbrauch_kWh)
                    werte.Add("BezogenNetz_kWh", BezogenNetz_kWh)
                    werte.Add("SpeicherVerluste_kWh", SpeicherVerluste_kWh)
            End Select
            Return werte
        End Function
    End Class

End Namespace
