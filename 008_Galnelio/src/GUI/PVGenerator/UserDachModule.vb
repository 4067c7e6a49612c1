Namespace GUI.PVGenerator

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (UserModulfeld.4): die Module der Dachzeichnung mit der Vorschau des Modulfelds, deren
    ''' Ränder (cm) der Modulfeld-Bildschirm setzt; Aktualisieren zeichnet das Dach der Ansicht neu.
    ''' </summary>
    Public Class UserDachModule

        Private ReadOnly m_Ansicht As UserDachZeichnung

        Public Sub New(ByVal p_Ansicht As UserDachZeichnung)
            m_Ansicht = p_Ansicht
        End Sub

        Public ReadOnly Property Vorschau As New ModulfeldVorschau()

        Public Sub Aktualisieren()
            m_Ansicht.Roof1.Refresh()
        End Sub

        ''' <summary>Die Ränder des Modulfelds zum Dachrand (cm).</summary>
        Public Class ModulfeldVorschau
            Public Property RandUnten As Integer
            Public Property RandOben As Integer
            Public Property RandRechts As Integer
            Public Property RandLinks As Integer
        End Class

    End Class

End Namespace
