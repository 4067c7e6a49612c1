Namespace Galnelio.Log

    ''' <summary>
    ''' Der Protokollschreiber, mit dem Projekt und Auslegung ihre Fehler festhalten: jeder Eintrag
    ''' geht ins Fehlerprotokoll (Log.Add), das sofort schreibt.
    ''' </summary>
    Public Class Logger

        Public Sub [Error](ByVal p_Text As String)
            Log.Add("Fehler: " & p_Text)
        End Sub

        ''' <summary>Das Protokoll schreibt jeden Eintrag sofort; es bleibt nichts zu schreiben.</summary>
        Public Sub Flush()
        End Sub

    End Class

End Namespace
