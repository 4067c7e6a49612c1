Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>
    ''' Die Daten der Dachzeichnung dieser Ansicht als Daten des Programms (Nothing, solange das Dach andere hat).
    ''' </summary>
    Public ReadOnly Property DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return TryCast(Me.Roof1.Data, PVscout.Dachzeichnung.DatenDachzeichnung)
        End Get
    End Property

    ''' <summary>
    ''' Die Daten der Dachzeichnung, unter dem Namen, mit dem die Dachobjekt- und Statikteile der
    ''' Ansicht sie lesen (DatenDachzeichnung).
    ''' </summary>
    Private ReadOnly Property PDatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Me.DatenDachzeichnung
        End Get
    End Property

    ''' <summary>Merkt im Projekt, dass es seit dem letzten Speichern geändert wurde (Module in der Zeichnung gesetzt oder entfernt).</summary>
    Private Sub setzeProjektGeaendert()
        Global.ModPVscout.g_projekt.Geaendert = True
    End Sub

End Class
End Namespace
