Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>
    ''' Die Daten der Dachzeichnung dieser Ansicht als Daten des Programms (Nothing, solange das Dach andere hat).
    ''' </summary>
    Public Property DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return TryCast(Me.Roof1.Data, PVscout.Dachzeichnung.DatenDachzeichnung)
        End Get
        Set(value As PVscout.Dachzeichnung.DatenDachzeichnung)
            ' Set when a project is opened (ModPVscout.19): the drawing shows the project's roof.
            If value Is Nothing Then Return
            ' gespeicherte Schatten in den Farben der Einstellungen, die die Schattenlegende zeigt (wie UserStrangverschaltung.faerbeDachEin)
            Me.Roof1.farbEinstellung = ModPVscout.g_FarbeinstellungenDachzeichnung
            Me.Roof1.setDaten(value)
            ' die Module des Dachs bekommen die Größe seines Moduls, bevor sie eingelesen werden (wie UserStrangverschaltung)
            Me.Roof1.UpdateModul(value.PVModul, False)
            ' eingelesen mit inWork (wie das Legen der Schienen): die Spannweitenprüfung, die jede als gewählt gelesene Schiene
            ' auslöst, wartet, bis alle Schienen des Dachs gelesen sind (sonst brach das Einlesen ab, Hindernisse und Schienen fehlten)
            Me.inWork = True
            Me.Roof1.AktualisiereDach(value)
            Me.inWork = False
            ' drawn once its data are taken over, as after moving a roof point (RoofElemente.27: AktualisiereDach, then ZeichneDach)
            Me.Roof1.RoofElemente1.ZeichneDach(value)
        End Set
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

    ''' <summary>So viele Schritte halten die Listen zum Rückgängigmachen und Wiederholen höchstens (Verlauf.MaxSchritte).</summary>
    Private ReadOnly Property CMaxZurueckSchritte As Integer
        Get
            Return Galnelio.Dachzeichnung.Data.Verlauf.MaxSchritte
        End Get
    End Property

    ''' <summary>Der älteste Schritt steht vorn in den Verlaufslisten (neue werden angehängt).</summary>
    Private ReadOnly Property IndexErsterSchritt As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>Die ID des Daches dieser Ansicht, mit der jeder Verlaufsschritt gekennzeichnet wird.</summary>
    Private ReadOnly Property CurrentRoofID As Integer
        Get
            Return Me.Roof1.ID
        End Get
    End Property

    ''' <summary>Stellt das Dach so her, wie der Verlaufsschritt es gespeichert hat.</summary>
    Private Sub ladeVerlauf(ByVal p_Verlauf As Galnelio.Dachzeichnung.Data.Verlauf)
        ' eingelesen mit inWork wie ein geöffnetes Dach (DatenDachzeichnung): sonst bricht die Spannweitenprüfung eines zweilagigen
        ' Systems das Einlesen an der ersten Schiene ab
        Me.inWork = True
        Me.Roof1.importDatenAusDatenDachzeichnung(p_Verlauf.DatenDachzeichnung)
        Me.inWork = False
        ' die Daten des Dachs (DachDaten, aus denen Statik und Stückliste lesen) folgen dem eingelesenen Schritt, wie nach einer geänderten Modulzahl
        Me.Roof1.Zeichnung.toDatenDachzeichnung(Me.Roof1.DachDaten, False, True)
        ' das Bild des Dachs und das Lineal im Maßstab, in dem der Schritt das Dach einliest (dem der Seite), neu, wie nach einem Zoom (zoomen)
        Me.Roof1.RoofElemente1.ZeichneDach(Nothing)
    End Sub

    ''' <summary>Zeichnet das Dach neu, nachdem das Gestellsystem berechnet wurde.</summary>
    Private Sub aktualisiereDarstellung()
        Me.Roof1.Refresh()
    End Sub

End Class
End Namespace
