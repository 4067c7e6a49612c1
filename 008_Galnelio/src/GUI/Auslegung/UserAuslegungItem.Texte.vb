Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ''' <summary>
    ''' Die verborgenen Meldungstexte der Zeile nach ihrer Nummer. Entschlüsselt nichts: gibt die
    ''' Nummer als Text zurück.
    ''' </summary>
    Protected Function ONL(ByVal p_Nummer As String, ByVal p_MitZeilenumbruch As Boolean) As String
        Return p_Nummer
    End Function

    ''' <summary>Schreibt eine Meldung der Zeile (Fehler beim Überfahren mit der Maus) in die Ablaufverfolgung.</summary>
    Protected Sub Log(ByVal p_Meldung As String)
        System.Diagnostics.Trace.WriteLine(p_Meldung)
    End Sub

    ''' <summary>Die Aufrufliste einer Ausnahme, eine Zeile je Aufruf.</summary>
    Private NotInheritable Class CommonFunc
        Public Shared Function zeilenNachStackTrace(ByVal p_ex As Exception) As String
            If p_ex Is Nothing OrElse p_ex.StackTrace Is Nothing Then Return String.Empty
            Return p_ex.StackTrace
        End Function
    End Class

End Class
End Namespace
