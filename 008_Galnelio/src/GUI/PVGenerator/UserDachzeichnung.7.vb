' Part of the roof-drawing user control: it swaps a disturbance object in the drawing and checks
' that the object count stays the same, places a block of modules, raises and clears
' status-monitor error messages, and finds the highest, lowest and next IDs in the forward and
' back history lists. Before each edit, the editing methods save the current drawing with
' DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck and a step code. They then change the
' drawing through Zeichenflaeche.RField. The ID helpers share the history lists
' m_listDatenDachzeichnungVor and m_listDatenDachzeichnungZurueck.
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports StatusMonitor = Galnelio.Controls.StatusMonitor
Imports Galnelio.Dachzeichnung.Typ.ArbeitsSchritte
Imports Galnelio.Navigation
Imports PVscout.Dachzeichnung

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame


#Region "Stoerobjekte"
    ''' <summary>
    ''' Both parameters are ByRef, and pvoNew is changed: it takes pvoOld's Objekttyp. The result is
    ''' OK when Roof1.RoofElemente.ListeStoerObjekte has as many entries after the redraw as before.
    ''' Otherwise the result is NOTOK and the earlier object list is drawn again.
    ''' </summary>
    Public Function UpdatePVDisturbObject(ByRef pvoNew As Galnelio.Dachzeichnung.Data.Dachobjekt, ByRef pvoOld As Galnelio.Dachzeichnung.Controls.Dachobjekt) As StatusMonitor.Objekt
        Dim anzahl As Integer
        Dim ind As Integer
        Dim statusFarbe As StatusMonitor.Farbe
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim minovioCopy As List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)
        Dim statusmeldung As StatusMonitor.Message
        Dim RV_StoerObjekt As StatusMonitor.Objekt

        ' The snapshot is saved before anything changes, so the history holds the state from
        ' before this edit.
        DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(STOEROBJEKT_GROESSE_ANEDERN, Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True), False)
        pvoNew.Objekttyp = pvoOld.Objekttyp

        ' If ListeStoerObjekte is Nothing, anzahl stays 0, and the later count check compares
        ' against 0.
        anzahl = 0
        minovioCopy = New List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)
        If Roof1.RoofElemente.ListeStoerObjekte Is Nothing = False Then
            anzahl = Roof1.RoofElemente.ListeStoerObjekte.Count
        End If

        ' The drawing data is cast to the PVscout type, because ListeDachobjekte and
        ' UpdateSktopStoerObjekt work on that type.
        daten = CType(Roof1.getDatenDachzeichnung(Roof1.DachDaten, False, True), PVscout.Dachzeichnung.DatenDachzeichnung)
        If daten.ListeDachobjekte Is Nothing Then
            daten.ListeDachobjekte = New List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)
        End If
        ' This keeps the entries as they were before the swap, so the list can be rebuilt if the
        ' count check fails.
        minovioCopy.AddRange(daten.ListeDachobjekte)

        ' Every entry whose ID matches pvoNew is replaced. Nothing entries are skipped, and no
        ' entry is added when no ID matches.
        For ind = 0 To daten.ListeDachobjekte.Count - 1
            If daten.ListeDachobjekte(ind) Is Nothing = False AndAlso daten.ListeDachobjekte(ind).ID = pvoNew.ID Then
                daten.ListeDachobjekte(ind) = pvoNew
                daten.ListeDachobjekte(ind).Objekttyp = pvoOld.Objekttyp
            End If
        Next

        ' The drawing is rebuilt from the changed data, and this rebuild refreshes
        ' ListeStoerObjekte for the count check below.
        Me.Zeichenflaeche.RField.UpdateSktopStoerObjekt(daten, True, True, True)
        RV_StoerObjekt = Nothing

        'Anzahl Elemente gleich?
        If anzahl = Roof1.RoofElemente.ListeStoerObjekte.Count Then
            ' For example, 3 objects before and 3 after gives OK. If only 2 are left after the
            ' redraw, the result is NOTOK and the list is rolled back.
            statusmeldung = StatusMonitor.Message.DACHZEICHNUNG_STOEOBJEKT_PASST
            statusFarbe = StatusMonitor.Farbe.OK
        Else
            statusmeldung = StatusMonitor.Message.DACHZEICHNUNG_STOEROBJEKT_PASSTNICHT
            statusFarbe = StatusMonitor.Farbe.NOTOK
            ' The saved entries are put back and drawn again. The snapshot from the start stays in
            ' the history.
            daten.ListeDachobjekte.Clear()
            daten.ListeDachobjekte.AddRange(minovioCopy)
            Me.Zeichenflaeche.RField.UpdateSktopStoerObjekt(daten, True, True, True)
        End If

        ' Both outcomes are reported with NOTALWAYS.
        RV_StoerObjekt = New StatusMonitor.Objekt(statusmeldung, statusFarbe, StatusMonitor.Show.NOTALWAYS)
        Return RV_StoerObjekt
    End Function
#End Region

#Region "Modul Platzieren"
    ''' <summary>
    ''' The position in cm is measured from the top left and marks the lower-left corner of the
    ''' generator. rows and cols set the size of the grid, and isHochkant sets the orientation. The
    ''' vertical gap in mm is passed on unchanged, including its default of -1.
    ''' </summary>
    Public Sub AddModulAb(ByVal p_LinkeUntereGeneratoreckeVonObenLinksX_cm As Single, _
                          ByVal p_LinkeUntereGeneratoreckeVonObenLinksY_cm As Single, _
                          ByVal rows As Integer, _
                          ByVal cols As Integer, _
                          ByVal isHochkant As Boolean, _
                          Optional ByVal p_ModulVertikalAbstand_mm As Single = -1)

        ' The snapshot is saved before UpdateAll and the placement, so the step can be restored to
        ' the state before the modules were added.
        DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(MODUL_PLATZIEREN, Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True), False)
        UpdateAll()
        Me.Zeichenflaeche.RField.DachFlaecheEineckigePalettierung(p_LinkeUntereGeneratoreckeVonObenLinksX_cm, p_LinkeUntereGeneratoreckeVonObenLinksY_cm, rows, cols, isHochkant, p_ModulVertikalAbstand_mm, False)

    End Sub
#End Region

#Region "Reset"
    Private Sub ResetAllFehlermeldungen()
    End Sub
#End Region

#Region "Display Fehlermeldungen"
    ''' <summary>
    ''' The color is always NOTOK. The always flag only chooses between Show.ALWAYS and
    ''' Show.NOTALWAYS.
    ''' </summary>
    Public Sub ShowFehlermeldung(ByVal message As StatusMonitor.Message, ByVal always As Boolean, ByVal resetVorhandene As Boolean)
        Dim meldung As StatusMonitor.Objekt

        If always Then
            meldung = New StatusMonitor.Objekt(message, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.ALWAYS)
        Else
            meldung = New StatusMonitor.Objekt(message, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
        End If

        If resetVorhandene Then
            ResetAllFehlermeldungen()
        End If

        ' The control itself is passed as the sender of the message.
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, meldung)
    End Sub

    ''' <summary>
    ''' This builds the same kind of message object as ShowFehlermeldung, so the status monitor can
    ''' find the entry to remove.
    ''' </summary>
    Public Sub ResetFehlermeldung(ByVal p_mesg As StatusMonitor.Message, Optional ByVal p_Always As Boolean = False)
        Dim meldung As StatusMonitor.Objekt

        If p_Always = True Then
            meldung = New StatusMonitor.Objekt(p_mesg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.ALWAYS)
        Else
            meldung = New StatusMonitor.Objekt(p_mesg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
        End If

        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, meldung)
    End Sub

    ''' <summary>
    ''' This overload clears by channel instead of by message, and passes the channel number as a
    ''' string.
    ''' </summary>
    Public Sub ResetFehlermeldung(ByVal p_channelId As Integer)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(p_channelId))
    End Sub

#End Region

#Region "Nächste/Array höchste ID"

    ''' <summary>
    ''' With an empty list the result is 0. Otherwise it is the largest ID plus 1, so IDs 2, 5 and 3
    ''' give 6.
    ''' </summary>
    Public Function getNextIDVor() As Integer

        Dim hoechsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungVor.Count = 0 Then
            Return 0
        End If

        ' The scan starts at -1 so that a list holding only ID 0 still returns 1.
        hoechsteID = -1

        For Each eintrag In m_listDatenDachzeichnungVor
            If eintrag.ID > hoechsteID Then
                hoechsteID = eintrag.ID
            End If
        Next

        Return hoechsteID + 1
    End Function

    ''' <summary>
    ''' An empty list returns 0, the same value as a list whose largest ID is 0.
    ''' </summary>
    Public Function getHoechsteIDVor() As Integer

        Dim hoechsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungVor.Count = 0 Then
            Return 0
        End If

        hoechsteID = -1

        For Each eintrag In m_listDatenDachzeichnungVor
            If eintrag.ID > hoechsteID Then
                hoechsteID = eintrag.ID
            End If
        Next


        Return hoechsteID
    End Function

    ''' <summary>
    ''' This works like getNextIDVor, but on the back list.
    ''' </summary>
    Public Function getNextIDZurueck() As Integer

        Dim hoechsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungZurueck.Count = 0 Then
            Return 0
        End If

        hoechsteID = -1

        For Each eintrag In m_listDatenDachzeichnungZurueck
            If eintrag.ID > hoechsteID Then
                hoechsteID = eintrag.ID
            End If
        Next


        Return hoechsteID + 1
    End Function


    ''' <summary>
    ''' This works like getHoechsteIDVor, but on the back list.
    ''' </summary>
    Public Function getHoechsteIDZurueck() As Integer
        Dim hoechsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungZurueck.Count = 0 Then
            Return 0
        End If

        hoechsteID = -1

        For Each eintrag In m_listDatenDachzeichnungZurueck
            If eintrag.ID > hoechsteID Then
                hoechsteID = eintrag.ID
            End If
        Next


        Return hoechsteID
    End Function

    ''' <summary>
    ''' The scan starts at Integer.MaxValue, so any real ID is lower; IDs 4, 1 and 7 give 1. An
    ''' empty list returns 0.
    ''' </summary>
    Public Function getNiedrigsteIDZurueck() As Integer
        Dim niedrigsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungZurueck.Count = 0 Then
            Return 0
        End If

        niedrigsteID = Integer.MaxValue

        For Each eintrag In m_listDatenDachzeichnungZurueck
            If eintrag.ID < niedrigsteID Then
                niedrigsteID = eintrag.ID
            End If
        Next

        Return niedrigsteID
    End Function

    ''' <summary>
    ''' This works like getNiedrigsteIDZurueck, but on the forward list.
    ''' </summary>
    Public Function getNiedrigsteIDVor() As Integer

        Dim niedrigsteID As Integer
        Dim eintrag As Verlauf


        If m_listDatenDachzeichnungVor.Count = 0 Then
            Return 0
        End If

        niedrigsteID = Integer.MaxValue

        For Each eintrag In m_listDatenDachzeichnungVor
            If eintrag.ID < niedrigsteID Then
                niedrigsteID = eintrag.ID
            End If
        Next

        Return niedrigsteID
    End Function

#End Region

#Region "Update Dach"

    Public Sub aktuallisiereDachVonVerlaufAus(ByVal p_dachzeichnung As Verlauf)

        Dim arbeitschritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte

        'Prüfen ob die Tabelle überhaupt verfügbar ist
        If p_dachzeichnung Is Nothing Then
            Exit Sub
        End If

        ' ArbeitsSchritt has the ArbeitsSchritte type, the same type as the step codes, such as
        ' MODUL_PLATZIEREN, that the editing methods pass when they save a snapshot.
        arbeitschritt = p_dachzeichnung.ArbeitsSchritt

    End Sub
#End Region


End Class
End Namespace
