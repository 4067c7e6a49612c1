' Renumbers a string's PV modules in reverse order and lets the user draw a cable by hand as a
' chain of axis-aligned waypoints. The running-number reversal selects the string, reads its
' modules, and writes new numbers and flipped directions back into ListePVModule. Manual drawing
' keeps one cable in getSelectedRaceway, starts it at an unconnected junction box, and appends a
' snapped point for the current mouse position on each call. Cancelling the drawing clears the
' temporary cable references on the junction boxes and returns parentRoof to predefined-cable
' mode.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Helper
Imports Galnelio.Helper.CursorWithText


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Properties"


#End Region

#Region "umDrehenDerFortlaufendenNummer"

    ''' <summary>
    ''' Collects the distinct Y positions of modules sharing the first module's X, and separately of
    ''' modules sharing the last module's X, then returns the longer sorted list. For example, with
    ''' 4 modules in the first module's column and 3 in the last one's, it returns the 4 Y values.
    ''' </summary>
    Public Function getModulreihen(p_erstesModulDesStrangs As Controls.PVModul, p_letztesModulDesStrangs As Controls.PVModul) As List(Of Int32)
        Dim l_listeAnschlussDerAnfangsdose As New List(Of Int32)
        Dim l_listeAnschlussDerEndDose As New List(Of Int32)

        For Each module_ As Controls.PVModul In ListePVModule
            If module_.PositionInMM.X = p_erstesModulDesStrangs.PositionInMM.X Then
                If l_listeAnschlussDerAnfangsdose.Contains(module_.PositionInMM.Y) = False Then l_listeAnschlussDerAnfangsdose.Add(module_.PositionInMM.Y)
            End If
            If module_.PositionInMM.X = p_letztesModulDesStrangs.PositionInMM.X Then
                If l_listeAnschlussDerEndDose.Contains(module_.PositionInMM.Y) = False Then l_listeAnschlussDerEndDose.Add(module_.PositionInMM.Y)
            End If
        Next
        l_listeAnschlussDerAnfangsdose.Sort()
        l_listeAnschlussDerEndDose.Sort()
        ' On equal counts the list built from the first module wins, so the result is never empty
        ' as long as the first module itself is in ListePVModule.
        If l_listeAnschlussDerAnfangsdose.Count > l_listeAnschlussDerEndDose.Count Then
            Return l_listeAnschlussDerAnfangsdose
        ElseIf l_listeAnschlussDerEndDose.Count > l_listeAnschlussDerAnfangsdose.Count Then
            Return l_listeAnschlussDerEndDose
        Else
            Return l_listeAnschlussDerAnfangsdose
        End If
    End Function
    ''' <summary>
    ''' Mirror of getModulreihen with the axes swapped: gathers distinct X positions along the rows
    ''' of the first and last module and returns the longer sorted list, preferring the first
    ''' module's row on a tie.
    ''' </summary>
    Public Function getModulSpalten(p_erstesModulDesStrangs As Controls.PVModul, p_letztesModulDesStrangs As Controls.PVModul) As List(Of Int32)
        Dim l_listeAnschlussDerAnfangsdose As New List(Of Int32)
        Dim l_listeAnschlussDerEndDose As New List(Of Int32)

        For Each module_ As Controls.PVModul In ListePVModule
            If module_.PositionInMM.Y = p_erstesModulDesStrangs.PositionInMM.Y Then
                If l_listeAnschlussDerAnfangsdose.Contains(module_.PositionInMM.X) = False Then l_listeAnschlussDerAnfangsdose.Add(module_.PositionInMM.X)
            End If
            If module_.PositionInMM.Y = p_letztesModulDesStrangs.PositionInMM.Y Then
                If l_listeAnschlussDerEndDose.Contains(module_.PositionInMM.X) = False Then l_listeAnschlussDerEndDose.Add(module_.PositionInMM.X)
            End If
        Next
        l_listeAnschlussDerAnfangsdose.Sort()
        l_listeAnschlussDerEndDose.Sort()
        If l_listeAnschlussDerAnfangsdose.Count > l_listeAnschlussDerEndDose.Count Then
            Return l_listeAnschlussDerAnfangsdose
        ElseIf l_listeAnschlussDerEndDose.Count > l_listeAnschlussDerAnfangsdose.Count Then
            Return l_listeAnschlussDerEndDose
        Else
            Return l_listeAnschlussDerAnfangsdose
        End If
    End Function
    ''' <summary>
    ''' Reverses the running numbers (FortlaufendeNummer) of one string and flips each renumbered
    ''' module's numbering direction. For example, selected numbers 3, 5 and 7 become 2, 1 and 0.
    ''' </summary>
    Public Sub umDrehenDerFortlaufendenNummer(p_WRindex As Int32, p_StrangIndex As Int32)
        Dim l_Reihenfolge As Int32
        Dim l_ModuleAusAllenZeilenUndSpalten As List(Of Controls.PVModul)
        Dim l_ModulAusZeileOderSpalte As List(Of Controls.PVModul)
        Dim l_listeZeilenSpaltenSortiert As List(Of Int32)
        Dim l_zeileSpalte As Controls.PVModul
        Dim l_Modul1 As Controls.PVModul
        Dim l_Modul2 As Controls.PVModul
        Dim l_index As Int32

        ' The string is chosen through the selection mechanism, so any earlier selection is
        ' cleared first to keep other modules out of getSelectedPVModule.
        auswahlAufheben()
        strangSelektieren(p_WRindex, p_StrangIndex)

        l_listeZeilenSpaltenSortiert = New List(Of Int32)
        l_ModulAusZeileOderSpalte = getSelectedPVModule()

        ' Builds the distinct running numbers of the selected modules so they can be visited in
        ' ascending order.
        For Each l_zeileSpalte In l_ModulAusZeileOderSpalte

            If l_listeZeilenSpaltenSortiert.Contains(l_zeileSpalte.FortlaufendeNummer) Then

            Else

                l_listeZeilenSpaltenSortiert.Add(l_zeileSpalte.FortlaufendeNummer)

            End If

        Next
        l_listeZeilenSpaltenSortiert.Sort()

        l_ModuleAusAllenZeilenUndSpalten = New List(Of Controls.PVModul)

        For Each ZeileSpalte As Int32 In l_listeZeilenSpaltenSortiert

            Dim l_ModuleAusZeileOderSpalte_temp As Controls.PVModul = Nothing

            ' Picks the first selected module carrying this number; modules that repeat a number
            ' already taken are not added to the ordered list.
            For Each l_Modul1 In l_ModulAusZeileOderSpalte

                If l_Modul1.FortlaufendeNummer = ZeileSpalte Then
                    l_ModuleAusZeileOderSpalte_temp = l_Modul1
                    Exit For
                End If

            Next

            If Not l_ModuleAusZeileOderSpalte_temp Is Nothing AndAlso Not l_ModuleAusAllenZeilenUndSpalten.Contains(l_ModuleAusZeileOderSpalte_temp) Then

                l_ModuleAusAllenZeilenUndSpalten.Add(l_ModuleAusZeileOderSpalte_temp)
                ' Removing the chosen module shrinks the search list for later numbers; this
                ' happens only after the inner loop has been left, so no enumeration is modified.
                l_ModulAusZeileOderSpalte.Remove(l_ModuleAusZeileOderSpalte_temp)

            End If

        Next

        l_Reihenfolge = 0

        ' Walks the ascending list backwards, so the highest old number receives 0 and the counter
        ' rises from there.
        For l_index = l_ModuleAusAllenZeilenUndSpalten.Count - 1 To 0 Step -1

            l_Modul2 = l_ModuleAusAllenZeilenUndSpalten(l_index)

            For Each l_ModulAusListe As Controls.PVModul In ListePVModule

                ' The new values are written to the module in ListePVModule that has the same
                ' Nummer, not to the selected instance itself; Exit For stops after the first
                ' match.
                If l_ModulAusListe.Nummer = l_Modul2.Nummer Then

                    l_ModulAusListe.FortlaufendeNummer = l_Reihenfolge
                    l_Reihenfolge = l_Reihenfolge + 1

                    ' Left and right swap, as do up and down; any other direction becomes
                    ' UNBEKANNT.
                    If l_ModulAusListe.NummerierungsRichtung = Richtung.LINKS Then
                        l_ModulAusListe.NummerierungsRichtung = Richtung.RECHTS
                    ElseIf l_ModulAusListe.NummerierungsRichtung = Richtung.RECHTS Then
                        l_ModulAusListe.NummerierungsRichtung = Richtung.LINKS
                    ElseIf l_ModulAusListe.NummerierungsRichtung = Richtung.OBEN Then
                        l_ModulAusListe.NummerierungsRichtung = Richtung.UNTEN
                    ElseIf l_ModulAusListe.NummerierungsRichtung = Richtung.UNTEN Then
                        l_ModulAusListe.NummerierungsRichtung = Richtung.OBEN
                    Else
                        l_ModulAusListe.NummerierungsRichtung = Richtung.UNBEKANNT
                    End If

                    Exit For

                End If

            Next

        Next

        ' Clears the selection made for the renumbering so the string does not stay highlighted.
        auswahlAufheben()

    End Sub


#End Region

#Region "manuelle Kabelzeichnung"
    ''' <summary>
    ''' Adds one waypoint at the mouse position to the cable being drawn by hand, starting a new
    ''' cable at an unconnected junction box if none is selected yet. Every path raises the save
    ''' event before any geometry changes.
    ''' </summary>
    Private Sub manuellesKabelWegpunktSetzen()

        Dim l_PointLocation As Drawing.PointF
        Dim l_listeWaypoints As List(Of Drawing.PointF)
        Dim l_waypoint As Drawing.PointF
        Dim l_AnschlussDose As Controls.AnschlussDosePVModul
        Dim l_DeltaX_cm As Decimal
        Dim l_DeltaY_cm As Decimal
        Dim l_punktNeu As PointF
        Dim l_letzterPunktDesKabelVorNeuemWaypoint As PointF

        If getSelectedRaceway() IsNot Nothing Then

            RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelManuellZeichnen, Me.listeKabel, Me.listeAnschlussDosenPVModul, DirectCast(getSelectedRaceway(), Controls.Kabel))

        Else

            ' A new cable needs an unconnected start box, either the first selected box or the one
            ' under the mouse; without one the call does nothing.
            If (listeSelectiereAnschlussDosen IsNot Nothing AndAlso listeSelectiereAnschlussDosen.Count <> 0 AndAlso Not listeSelectiereAnschlussDosen(0).istVerbunden) OrElse (m_AnschlussDoseUnterMaus IsNot Nothing AndAlso Not m_AnschlussDoseUnterMaus.istVerbunden) Then

                ' No cable is selected here, so the event receives Nothing as its cable argument.
                RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelManuellZeichnen, Me.listeKabel, Me.listeAnschlussDosenPVModul, DirectCast(getSelectedRaceway(), Controls.Kabel))

                parentRoof.modusKabelZeichnen = enumModusKabelZeichnen.Wegpunkte

                ' The selected box takes precedence over the box under the mouse.
                If listeSelectiereAnschlussDosen IsNot Nothing AndAlso listeSelectiereAnschlussDosen.Count <> 0 AndAlso Not listeSelectiereAnschlussDosen(0).istVerbunden Then
                    l_AnschlussDose = listeSelectiereAnschlussDosen(0)
                Else
                    l_AnschlussDose = m_AnschlussDoseUnterMaus
                End If

                l_waypoint = l_AnschlussDose.AnschlussPunkt

                l_listeWaypoints = New List(Of Drawing.PointF)

                l_listeWaypoints.Add(l_waypoint)

                ' The new cable starts with a single waypoint at the box's connection point. It
                ' gets the next free cable ID and the same offsets and scale ratio that later
                ' waypoint calls pass.
                getSelectedRaceway = New Controls.Kabel(Me.getNextIDKabel(), l_listeWaypoints, Me, (pvModulGroesseSkaliertIn_cm / 2 + m_OffsetXTemp_cm), (pvModulGroesseSkaliertIn_cm / 2 + pvModulGroesseSkaliertIn_cmHoehe), (m_ScaleFactor / parentRoof.ScaleFactor), enumAnlegeArtDesKabels.Benutzerdefiniert, enumFormDesKabels.Sonderform)

                ' Records the new cable's number on the start box so that ManuellesKabelAbbrechen
                ' can find and reset it.
                l_AnschlussDose.KabelNummerTemp = getSelectedRaceway.Nummer

            Else

                Exit Sub

            End If

        End If

        l_PointLocation = aktuelleMausPosition

        ' The new waypoint is aligned against the cable's current last point, so every segment
        ' ends up horizontal or vertical.
        l_letzterPunktDesKabelVorNeuemWaypoint = DirectCast(getSelectedRaceway(), Kabel).listeVerlaufKabel(DirectCast(getSelectedRaceway(), Kabel).listeVerlaufKabel.Count - 1)

        ' If the mouse already shares X or Y with the last point, the segment is straight and the
        ' point is used unchanged.
        If l_letzterPunktDesKabelVorNeuemWaypoint.X = l_PointLocation.X OrElse l_letzterPunktDesKabelVorNeuemWaypoint.Y = l_PointLocation.Y Then

            getSelectedRaceway.PointFinWaypoint_cmME_bearbeitung(l_PointLocation, (pvModulGroesseSkaliertIn_cm / 2 + m_OffsetXTemp_cm), (pvModulGroesseSkaliertIn_cm / 2 + pvModulGroesseSkaliertIn_cmHoehe), (m_ScaleFactor / parentRoof.ScaleFactor))

        Else

            l_DeltaX_cm = Math.Abs(l_letzterPunktDesKabelVorNeuemWaypoint.X - l_PointLocation.X)
            l_DeltaY_cm = Math.Abs(l_letzterPunktDesKabelVorNeuemWaypoint.Y - l_PointLocation.Y)

            ' Snaps to the dominant axis. For example, last point (10,10) and mouse (50,20) give
            ' dx 40 and dy 10, so the point becomes (50,10), a horizontal segment.
            If l_DeltaX_cm > l_DeltaY_cm Then

                l_punktNeu = New PointF(l_PointLocation.X, l_letzterPunktDesKabelVorNeuemWaypoint.Y)
                getSelectedRaceway.PointFinWaypoint_cmME_bearbeitung(l_punktNeu, (pvModulGroesseSkaliertIn_cm / 2 + m_OffsetXTemp_cm), (pvModulGroesseSkaliertIn_cm / 2 + pvModulGroesseSkaliertIn_cmHoehe), (m_ScaleFactor / parentRoof.ScaleFactor))

            ElseIf l_DeltaY_cm > l_DeltaX_cm Then

                l_punktNeu = New PointF(l_letzterPunktDesKabelVorNeuemWaypoint.X, l_PointLocation.Y)
                getSelectedRaceway.PointFinWaypoint_cmME_bearbeitung(l_punktNeu, (pvModulGroesseSkaliertIn_cm / 2 + m_OffsetXTemp_cm), (pvModulGroesseSkaliertIn_cm / 2 + pvModulGroesseSkaliertIn_cmHoehe), (m_ScaleFactor / parentRoof.ScaleFactor))

            Else

                ' On a tie (dx equal to dy) the segment is made vertical, the same as when dy is
                ' larger.
                l_punktNeu = New PointF(l_letzterPunktDesKabelVorNeuemWaypoint.X, l_PointLocation.Y)
                getSelectedRaceway.PointFinWaypoint_cmME_bearbeitung(l_punktNeu, (pvModulGroesseSkaliertIn_cm / 2 + m_OffsetXTemp_cm), (pvModulGroesseSkaliertIn_cm / 2 + pvModulGroesseSkaliertIn_cmHoehe), (m_ScaleFactor / parentRoof.ScaleFactor))

            End If

        End If

        ' Invalidate only schedules a repaint; the new segment appears on the next paint.
        Invalidate()

    End Sub

#End Region


    ''' <summary>
    ''' Discards the cable currently being drawn by hand. Only the box fields that still hold this
    ''' cable's number are reset to -1, so boxes belonging to other cables keep their values.
    ''' </summary>
    Public Sub ManuellesKabelAbbrechen()

        If getSelectedRaceway() IsNot Nothing Then

            ' The event is raised before anything is cleared, so handlers still receive the cable
            ' and the unchanged lists.
            RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelManuellZeichnen, Me.listeKabel, Me.listeAnschlussDosenPVModul, DirectCast(getSelectedRaceway(), Controls.Kabel))

            For Each dose As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul

                If dose.AnschlussModulnummerVorSpeichernTemp = getSelectedRaceway.Nummer Then

                    dose.AnschlussModulnummerVorSpeichernTemp = -1

                End If

                If dose.KabelNummerTemp = getSelectedRaceway.Nummer Then

                    dose.KabelNummerTemp = -1

                End If

            Next

            ' The cable number is read from getSelectedRaceway inside the loop, so it must stay
            ' set until every box has been checked.
            getSelectedRaceway = Nothing
            ' Refresh repaints at once, so the discarded cable disappears before the mode is
            ' switched.
            Refresh()
            ' Switching back to VordefinierteKabel ends the waypoint mode set in
            ' manuellesKabelWegpunktSetzen.
            parentRoof.modusKabelZeichnen = enumModusKabelZeichnen.VordefinierteKabel

        End If

    End Sub


End Class
