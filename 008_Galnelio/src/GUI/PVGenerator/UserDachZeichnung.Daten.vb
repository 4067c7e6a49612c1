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
        Me.Roof1.importDatenAusDatenDachzeichnung(p_Verlauf.DatenDachzeichnung)
    End Sub

    ''' <summary>Zeichnet das Dach neu, nachdem das Gestellsystem berechnet wurde.</summary>
    Private Sub aktualisiereDarstellung()
        Me.Roof1.Refresh()
    End Sub

    ' ---- Aus den Aufrufern in ModPVscout.18/.35/.37 geschrieben (pvgen14) ----

    ''' <summary>Die Daten der Dachzeichnung unter dem Namen, mit dem ModPVscout.35 sie kopiert (DatenDachzeichnung).</summary>
    Public ReadOnly Property DatenDachZ As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Me.DatenDachzeichnung
        End Get
    End Property

    ''' <summary>
    ''' Der Generator, aus dem die Ansicht ihr Dach erzeugt (aus ModPVscout.37 geschrieben): gehaltener Wert, Nothing bis einer
    ''' gesetzt ist; dann legt ModPVscout ein leeres Dach an.
    ''' </summary>
    Public Property Generator As DachGenerator

    ''' <summary>Ein Generator eines Dachs: Dachtyp und ID des Dachs und die Zeichnung, von der er neue Dächer kopiert.</summary>
    Public Class DachGenerator
        Public Property Dachtyp As Object
        Public Property DachID As Integer
        Public Property Vorlage As PVscout.Dachzeichnung.DatenDachzeichnung

        ''' <summary>Ein neues Dach: eine Kopie der Vorlage, ohne Vorlage ein leeres.</summary>
        Public Function erzeugeDachzeichnung(ByVal p_Dachtyp As Object, ByVal p_a As Boolean, ByVal p_b As Boolean) As PVscout.Dachzeichnung.DatenDachzeichnung
            If Me.Vorlage Is Nothing Then Return New PVscout.Dachzeichnung.DatenDachzeichnung()
            Return New PVscout.Dachzeichnung.DatenDachzeichnung(Me.Vorlage)
        End Function
    End Class

    ''' <summary>Der Pfad der Visualisierungen dachintegrierter Anlagen (ModPVscout.18 setzt ihn nach der Dateiprüfung).</summary>
    Public Property DachhintegriertPath As String

    Public Sub setDachhintegriertPath(ByVal p_Pfad As String)
        Me.DachhintegriertPath = p_Pfad
    End Sub

End Class
End Namespace
