Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


#Region "Declarations"

    'Shiftvariablen

#End Region


#Region "Verschieben der Elemente ..."

    Public Sub SelectedStoerObjektShiftStart(ByVal p_OffsetX As Single, ByVal p_Offsety As Single)
        If DesignMode = True Then Exit Sub

        'Stand für Undo / Redo merken
        Dim p_lastDach As New Data.Dachzeichnung
        p_lastDach = toDatenDachzeichnung(p_lastDach, True, False)

        ' For non-180 orientations with the AUFSTAENDERUNG mount, snaplines must be refreshed
        ' first; otherwise the control only redraws and nothing is shifted. This exit comes
        ' before WaitingStatusChanged(True), so no unmatched waiting state is left.
        If parentRoof.Ausrichtung <> 180 Then
            If parentRoof.GeneratorSubSelected = Typ.GeneratorMontage.AUFSTAENDERUNG Then
                If parentRoof.SnaplinesRefreshed = False Then
                    Me.Refresh()
                    Exit Sub
                End If
            End If
        End If

        RaiseEvent WaitingStatusChanged(True)

        ' Das Bild des Daches ueber die Spur: die Zeichenebene (pictureBoxRoof wird nie gesetzt).
        Me.Zeichenebene.Refresh()
        ' Die Regionen nach dem Stand der Zeichnung (wie removeDisturbObjekt): die freie Flaeche gibt es sonst erst beim Belegen.
        Me.UpdateRegion()

        For i As Integer = 0 To m_ListeStoerObjekte.Count - 1
            If m_ListeStoerObjekte(i).Marking Then
                ' Dach und freie Flaeche sind in cm von oben links: der Umriss wird dort (GetRegion) um die Pixel durch den Massstab verschoben.
                Dim p_roofRegion As Region = m_ListeStoerObjekte(i).GetRegion(CInt(p_OffsetX / Me.ScaleFactor), CInt(p_Offsety / Me.ScaleFactor))

                ' A marked object moves only if its shifted region lies inside the roof and
                ' its shifted path stays within the free roof area. Otherwise
                ' verschiebenNichtMoeglich is raised for that object, and other marked objects
                ' are still tried.
                If Me.IsRegionInRegion(p_roofRegion, Me.DachRegion) AndAlso Me.IsRegionInRegion(p_roofRegion, Me.FreieDachRegion) Then

                    'Shift
                    For s As Integer = 0 To m_ListeStoerObjekte(i).ptsDP2.Length - 1
                        ' ptsDP2 holds the corners in cm upwards from the roof's lower left, so the
                        ' pixel offset is divided by the px/cm scale and y is turned. Example: 10 px
                        ' at 0.5 px/cm gives 20 cm. ptsDP stays in pixels, rounded by CInt.
                        m_ListeStoerObjekte(i).ptsDP2(s).X = m_ListeStoerObjekte(i).ptsDP2(s).X + p_OffsetX / Me.ScaleFactor
                        m_ListeStoerObjekte(i).ptsDP2(s).Y = m_ListeStoerObjekte(i).ptsDP2(s).Y - p_Offsety / Me.ScaleFactor
                        m_ListeStoerObjekte(i).ptsDP(s).X = CInt(m_ListeStoerObjekte(i).ptsDP(s).X + p_OffsetX)
                        m_ListeStoerObjekte(i).ptsDP(s).Y = CInt(m_ListeStoerObjekte(i).ptsDP(s).Y + p_Offsety)
                    Next

                    m_ListeStoerObjekte(i).Punkte = m_ListeStoerObjekte(i).ptsDP
                    m_ListeStoerObjekte(i).PosX_cm = m_ListeStoerObjekte(i).GetGPointF.X
                    m_ListeStoerObjekte(i).PosY_cm = m_ListeStoerObjekte(i).GetGPointF.Y

                    'Hier das neue ErsatzObjekt erzeugen
                    Dim p_dataObjekt As Data.Dachobjekt = m_ListeStoerObjekte(i).GetDataDachobjekt(True)
                    ' GetGPointF is in cm; 0.01 turns it into m. Example: 250 cm gives 2.5 m.
                    p_dataObjekt.Position_m = New PointF(m_ListeStoerObjekte(i).GetGPointF.X * 0.01, m_ListeStoerObjekte(i).GetGPointF.Y * 0.01)

                    Dim shiftedMINOVIO As Controls.Dachobjekt
                    ' Laid onto the drawing as LeseDachobjekteEin lays obstacles (its corners are cm: px/cm, no half panel width).
                    shiftedMINOVIO = New Controls.Dachobjekt(Me, p_dataObjekt, Me.ScaleFactor, Me.ScaleFactor, Me.getRahmenbreite() / 2 + m_OffsetXTemp_cm, Me.getRahmenbreite() / 2 + m_OffsetYTemp_cm,
                                                p_dataObjekt.Position_m.X * 100, p_dataObjekt.Position_m.Y * 100)

                    shiftedMINOVIO.Farbe = m_ListeStoerObjekte(i).Farbe
                    shiftedMINOVIO.Hoehe = m_ListeStoerObjekte(i).Hoehe
                    shiftedMINOVIO.Abstand = m_ListeStoerObjekte(i).Abstand
                    shiftedMINOVIO.Schattenwurf = m_ListeStoerObjekte(i).Schattenwurf
                    shiftedMINOVIO.Bezeichnung = m_ListeStoerObjekte(i).Bezeichnung
                    shiftedMINOVIO.ObjektTyp = m_ListeStoerObjekte(i).ObjektTyp
                    ' The replacement keeps the old id, so setzePositionDataDachObjekt finds
                    ' the matching data entry.
                    shiftedMINOVIO.id = m_ListeStoerObjekte(i).id

                    m_ListeStoerObjekte(i) = shiftedMINOVIO
                    UpdateSelectedDachobjektChanged(m_ListeStoerObjekte(i))

                    If p_lastDach IsNot Nothing Then
                        ' The same snapshot, taken before any change, is sent once for every
                        ' object that was shifted.
                        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.STOEROBJEKT_VERSCHIEBEN, p_lastDach)
                    End If

                    Me.Invalidate(m_ListeStoerObjekte(i).RegionPx)
                    setzePositionDataDachObjekt(m_ListeStoerObjekte(i).id, m_ListeStoerObjekte(i).GetGPointF.X * 0.01, m_ListeStoerObjekte(i).GetGPointF.Y * 0.01)
                Else
                    RaiseEvent verschiebenNichtMoeglich()
                End If
            End If
        Next

        ' Die Zeichnung ist ein Bild: neu gemalt wie nach dem Verschieben von Modulen (Refresh zeigte das alte).
        Me.NachVerschieben()
        RaiseEvent WaitingStatusChanged(False)
    End Sub


#End Region


#Region "Speichere & Lade Positions Daten ..."

    ''' <summary>
    ''' Only the first entry with a matching id is updated. If no id matches, nothing changes.
    ''' </summary>
    Private Sub setzePositionDataDachObjekt(ByVal p_ID As Integer, ByVal p_posX_m As Single, ByVal p_posY_m As Single)
        For i As Integer = 0 To parentRoof.DatenZeichnung.ListeDachobjekte.Count - 1
            If parentRoof.DatenZeichnung.ListeDachobjekte(i).id = p_ID Then
                parentRoof.DatenZeichnung.ListeDachobjekte(i).Position_m = New PointF(p_posX_m, p_posY_m)
                Exit For
            End If
        Next
    End Sub

#End Region


#Region "Löschen eines StörObjekts ..."
    Public Function DeleteAllStoerObjekte() As Integer
        If DesignMode = True Then Return 0

        'Lösche alle Störobjekte
        Dim d As Integer = 0
        ' The loop runs backwards so that RemoveAt does not move items that have not been
        ' visited yet.
        For i As Integer = m_ListeStoerObjekte.Count - 1 To 0 Step -1
            RaiseEvent eventDeleteDisturbobjectByID(Me, Nothing, m_ListeStoerObjekte(i).id)
            Me.Invalidate(m_ListeStoerObjekte(i).RegionPx)
            m_ListeStoerObjekte(i) = Nothing
            m_ListeStoerObjekte.RemoveAt(i)
            ' Raised after each removal, so listeners see every count down to 0.
            RaiseEvent eventDachobjektAnzahlChanged(Me, New EventArgs(), m_ListeStoerObjekte.Count)
            d += 1
        Next

        m_Marking = False

        Return d
    End Function


    Public Sub DeleteDachobjekt(id As Integer)

        If DesignMode = True OrElse m_ListeStoerObjekte Is Nothing Then Exit Sub

        Try
            Dim p_lastDach As New Data.Dachzeichnung
            p_lastDach = toDatenDachzeichnung(p_lastDach, True, False)

            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.STOEROBJEKT_LOESCHEN, p_lastDach)

            ' Here id is used as a list index. The freed area is returned to the free roof
            ' region before the object is removed.
            Me.m_RoofRegionFree.Union(m_ListeStoerObjekte(id).GetRegion(0, 0))

            m_ListeStoerObjekte.RemoveAt(id)

            RaiseEvent eventDachobjektAnzahlChanged(Me, New EventArgs(), m_ListeStoerObjekte.Count)

            'reset copiedStoerobjektId
            If id = Me.m_copiedStoerobjektId Then
                m_copiedStoerobjektId = -1
            End If

            ' Renumbers from the removed index so that ids stay k + 1. Example: removing index
            ' 2 of 5 gives indices 2 and 3 the ids 3 and 4.
            ResetDisturbObjectName(id)

            Me.Invalidate()
            Me.Update()
            UpdateSelectedDachobjektChanged(Nothing)

            RaiseEvent eventDeleteDisturbobjectByID(Me, Nothing, id)
        Catch ex As Exception
            ' Steps already done, such as the undo event, are not rolled back.
            MessageBox.Show(My.Resources.ExceptionOccured & ex.Message & ControlChars.CrLf & ex.StackTrace)
        End Try

    End Sub

    Private Sub ResetDisturbObjectName(Optional ByVal j As Integer = 0)
        For k As Integer = j To m_ListeStoerObjekte.Count - 1 'ab j alle Dachobjekte neu nummerieren
            'changeName of copiedStoerobjekt
            If m_ListeStoerObjekte(k).id = m_copiedStoerobjektId Then
                ' The copied object's id follows the renumbering.
                m_copiedStoerobjektId = k + 1
            End If
            m_ListeStoerObjekte(k).id = k + 1
        Next
    End Sub

#End Region

End Class
