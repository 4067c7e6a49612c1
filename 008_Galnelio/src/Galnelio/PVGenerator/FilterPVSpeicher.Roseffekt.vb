Namespace Galnelio.PVGenerator

    Partial Public Class FilterPVSpeicher

        ''' <summary>
        ''' Ob der Filter mit dem Ro-Effekt arbeitet: der Speicherfilter setzt ihn, wenn nur die
        ''' Speicher der Hersteller gezeigt werden, die die Wechselrichter der Auslegung nennen, und
        ''' nimmt ihn zurück, wenn der Effekt abgeschaltet ist.
        ''' </summary>
        Public Property Roseffekt As Boolean

    End Class

End Namespace
