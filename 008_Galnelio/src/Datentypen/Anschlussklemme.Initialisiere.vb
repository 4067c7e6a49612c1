Namespace Datentypen

    Partial Public Class Anschlussklemme

        ''' <summary>
        ''' Setzt die Klemme auf leer: keine Stränge, keine Module, erster MPP-Tracker.
        ''' </summary>
        Private Sub Initialisiere()
            m_AnzStrings = 0
            m_AnzModuleProString = 0
            m_Mppt = 0
        End Sub

    End Class

End Namespace
