Namespace Global.Galnelio

    ''' <summary>
    ''' Die Registerkarten des Speicherdialogs, wie FrmPVSpeicher sie aktiviert (aus dem Aufrufer geschrieben): jede Karte
    ''' trägt als Bezeichnung die ID, unter der FrmDatabase sie anlegt (den Namen ihrer Seite).
    ''' </summary>
    Public NotInheritable Class RK

        Public Class Registerkarte
            Public ReadOnly Property Bezeichnung As String

            Public Sub New(ByVal p_Bezeichnung As String)
                Bezeichnung = p_Bezeichnung
            End Sub
        End Class

        ''' <summary>Die Übersichtsliste der Speicher.</summary>
        Public Shared ReadOnly pvspeicherOL As New Registerkarte(NameOf(FrmDatabase.pOverview))

    End Class

End Namespace
