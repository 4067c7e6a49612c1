Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

' Members that the project's save/copy and module choice (008 ModPVscout.11/.15/.36) call on the roof drawing, joined to its own members.
Partial Public Class UserRoofComplete

    ''' <summary>Die Daten, in die die Elemente der Zeichnung übernommen werden (DatenZeichnung).</summary>
    Public ReadOnly Property Elemente As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    ''' <summary>Übernimmt die Elemente der Zeichnung in p_Daten (getDatenDachzeichnung).</summary>
    Public Function Exportiere(ByVal p_Daten As Data.Dachzeichnung, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Data.Dachzeichnung
        Return Me.getDatenDachzeichnung(p_Daten, p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    ''' <summary>Die Daten der Zeichnung, wie Kopieren sie als Vorlage nimmt (DatenZeichnung).</summary>
    Public ReadOnly Property Typ As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    ''' <summary>Übernimmt die Elemente der Zeichnung in p_Daten (getDatenDachzeichnung) und gibt sie zurück.</summary>
    Public Function Kopieren(ByVal p_Daten As Data.Dachzeichnung, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Data.Dachzeichnung
        Return Me.getDatenDachzeichnung(p_Daten, p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    ''' <summary>Übernimmt die Elemente der Zeichnung in das Dachelement p_Daten (getDatenDachzeichnung) und gibt es zurück.</summary>
    Public Function kopiereDachelement(ByVal p_Daten As Data.Dachzeichnung, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Data.Dachzeichnung
        Return Me.getDatenDachzeichnung(p_Daten, p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    ''' <summary>Die ID des gezeichneten Dachs.</summary>
    Public ReadOnly Property DachID As Integer
        Get
            If Me.DatenZeichnung Is Nothing Then Return 0
            Return Me.DatenZeichnung.ID
        End Get
    End Property

    ''' <summary>Die Zahl der Modulreihen: die verschiedenen Höhen (Top), auf denen Module liegen.</summary>
    Public ReadOnly Property AnzahlReihen As Integer
        Get
            Dim l_Reihen As New HashSet(Of Integer)
            If Me.RoofElemente1.ListePVModule IsNot Nothing Then
                For Each l_Modul As Controls.PVModul In Me.RoofElemente1.ListePVModule
                    l_Reihen.Add(l_Modul.Top)
                Next
            End If
            Return l_Reihen.Count
        End Get
    End Property

    ''' <summary>Setzt das Modul der Zeichnung (aktualisierePVModul); bei p_neuBelegen werden die gelegten Module entfernt.</summary>
    Public Sub setzePVModul(ByVal p_PVModul As Galnelio.Interface.Zeichnung.IPVModul, ByVal p_neuBelegen As Boolean)
        If Me.DatenZeichnung IsNot Nothing Then Me.DatenZeichnung.PVModul = p_PVModul
        If p_neuBelegen Then Me.RoofElemente1.DeleteAllModule()
        Me.aktualisierePVModul(p_PVModul)
    End Sub

    ''' <summary>Zeichnet die Ansicht neu (AktualisiereAnsicht).</summary>
    Public Sub aktualisiere()
        Me.AktualisiereAnsicht()
    End Sub

End Class
