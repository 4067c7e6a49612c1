Namespace GUI.PVGenerator

    ''' <summary>
    ''' Die Einstellungen, die die Warnungen der Dachzeichnung lesen (aus dem Aufrufer UserDachZeichnung.11 geschrieben):
    ''' ob geprüft wird, ob das Gestellsystem passt; gehaltener Wert, ja, solange nichts ihn abschaltet.
    ''' </summary>
    Friend NotInheritable Class Einstellungen

        Private Sub New()
        End Sub

        Friend Shared Property GestellsystemPruefenAktiv As Boolean = True

        Friend Shared Function GestellsystemPruefen() As Boolean
            Return GestellsystemPruefenAktiv
        End Function

    End Class

End Namespace
