Namespace Galnelio.Log

    ''' <summary>
    ''' Der Protokollschreiber, mit dem Projekt und Auslegung ihre Fehler festhalten: jeder Eintrag
    ''' geht ins Fehlerprotokoll (Log.Add), das sofort schreibt.
    ''' </summary>
    Public Class Logger

        Public Sub [Error](ByVal p_Text As String)
            Log.Add("Fehler: " & p_Text)
        End Sub

        ''' <summary>Ein Fehler mit seiner Ausnahme (von den Seiten her geschrieben, die so protokollieren): Text und Meldung der Ausnahme.</summary>
        Public Sub ErrorException(ByVal p_Text As String, ByVal p_ex As Exception)
            [Error](p_Text & If(p_ex Is Nothing, String.Empty, " " & p_ex.Message))
        End Sub

        ''' <summary>Das Protokoll schreibt jeden Eintrag sofort; es bleibt nichts zu schreiben.</summary>
        Public Sub Flush()
        End Sub

    End Class

End Namespace
