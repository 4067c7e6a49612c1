' Handles the selected disturbance objects on the roof panel: clearing their selection, a
' front-bringing pass over them, and moving them together to a new real position. A move takes one
' centimetre offset from the first selected object. It then tests each selected object's shifted
' region against the roof outline. If the region fits, it updates the object's pixel location,
' pixel and centimetre vertices, metre vertex list, real position and origin by the same offset.
' The methods share m_ListeStoerObjekte, Origin_cm, cmTOpx and DachHoehe_mm.
Imports Galnelio.Dachzeichnung.Controls
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

    Implements Sprache.IControlMultiLanguage

    ' Events

    ' Referenz auf das übergeordnete Benutzerdach

#Region "Auswahl Stoerobjekt"


    Public Sub DeselectAllPVDisturbobjects()
        ' Set only when at least one object was actually deselected, so the panel repaints only
        ' then.
        Dim noneSelected As Boolean
        For j = 0 To m_ListeStoerObjekte.Count - 1
            If m_ListeStoerObjekte(j).IsSelected Then
                SetDisturbObjectSelected(m_ListeStoerObjekte(j), False)
                ' One change event is raised per deselected object, carrying its ID and the new
                ' state False.
                RaiseEvent eventSelectedStoerobjectChanged(Me, EventArgs.Empty, ListeStoerObjekte(j).ID, False)
                noneSelected = True
            End If
        Next

        'Event erst nach dem Verlassen der Schleife auslösen
        RaiseEvent SelectedDachobjektChanged(Nothing)
        If noneSelected Then
            Me.Invalidate()
        End If
    End Sub


#End Region

#Region "Zeichenmethoden"
    ' Bringt ausgewählte Störobjekte nach vorne
    Public Sub BringPVDisturbObjectToFront()
        For j As Integer = 0 To m_ListeStoerObjekte.Count - 1
            ' Every object in the list is passed with False, whether it is selected or not.
            ShowUnselectedDisturbObject(m_ListeStoerObjekte(j), False)
        Next
    End Sub


    Public Sub SelectedPVDisturbObjectMoveTo(p_RealPosition_cm As PointF)
        Dim dx_cm As Single
        Dim dy_cm As Single
        Dim scaleFactor As Single

        If Me.gesperrt Then
            Return
        End If

        ' For this orientation, mounting and roof combination the move is refused and only a
        ' repaint happens.
        If parentRoof.Ausrichtung <> 180 AndAlso parentRoof.Montage = Typ.GeneratorMontage.AUFSTAENDERUNG AndAlso Not parentRoof.IstFlachdach Then
            Me.Invalidate()
            Return
        End If

        'Position in Zentimetergenauigkeit ermitteln
        dx_cm = Single.MinValue
        ' Single.MinValue marks "not yet computed", so the offset comes from the first selected
        ' object only and all selected objects shift by the same amount, e.g. target X 300 and
        ' origin X 250 give dx 50 for every one.
        dy_cm = Single.MinValue

        For j = 0 To m_ListeStoerObjekte.Count - 1

            If m_ListeStoerObjekte(j).IsSelected Then

                Dim realOrigin As PointF
                If m_ListeStoerObjekte(j).GetDispTurbObjektVertices.Length = 5 Then 'bei 5 Eckpunkten befindet sich der 4 Eckpunkt innerhalb des Dachobjektes
                    realOrigin = New PointF(Origin_cm.X + m_ListeStoerObjekte(j).GetDispTurbObjektVertices(3).X, Origin_cm.Y - m_ListeStoerObjekte(j).GetDispTurbObjektVertices(3).Y)
                ElseIf m_ListeStoerObjekte(j).GetDispTurbObjektVertices.Length = 4 Then
                    ' With four vertices the origin X enters negated; with any other count
                    ' realOrigin stays at (0,0).
                    realOrigin = New PointF(-Origin_cm.X + m_ListeStoerObjekte(j).GetDispTurbObjektVertices(3).X, Origin_cm.Y - m_ListeStoerObjekte(j).GetDispTurbObjektVertices(3).Y)
                End If

                If dx_cm = Single.MinValue Then
                    dx_cm = p_RealPosition_cm.X - realOrigin.X
                End If
                If dy_cm = Single.MinValue Then
                    dy_cm = p_RealPosition_cm.Y - realOrigin.Y
                End If

                ' A copy is translated so the object's own region stays unchanged if the test
                ' fails; the offsets are scaled by 10 for this region's units.
                Dim Bereich As New Region(m_ListeStoerObjekte(j).GetRealRegion().GetRegionData())

                'Bereich verschieben, um die neue Position zu prüfen
                Bereich.Translate(dx_cm * 10, -dy_cm * 10)

                If Me.IsRegionInsideRoof(Bereich, Me.RoofRegion) Then
                    scaleFactor = cmTOpx

                    ' Screen Y grows downward, so the Y offset is subtracted.
                    m_ListeStoerObjekte(j).Location = New Point(CInt(m_ListeStoerObjekte(j).Location.X + dx_cm * scaleFactor), CInt(m_ListeStoerObjekte(j).Location.Y - dy_cm * scaleFactor))

                    'Koordinaten der Eckpunkte anpassen
                    For k = 0 To m_ListeStoerObjekte(j).GetPixelVertices.Length - 1

                        'X- Wert
                        m_ListeStoerObjekte(j).GetPixelVertices(k).X += dx_cm * scaleFactor

                        'Y- Wert
                        m_ListeStoerObjekte(j).GetPixelVertices(k).Y -= dy_cm * scaleFactor

                        m_ListeStoerObjekte(j).GetDispTurbObjektVertices(k).X += dx_cm
                        m_ListeStoerObjekte(j).GetDispTurbObjektVertices(k).Y -= dy_cm

                        ' Converts centimetres measured from the top into metres from the bottom,
                        ' e.g. Y 150 cm with a 5000 mm roof gives 5 - 1.5 = 3.5 m.
                        m_ListeStoerObjekte(j).GetItem(False).ListeEckpunkteVonLinksUnten_m(k) = New PointF(m_ListeStoerObjekte(j).GetDispTurbObjektVertices(k).X / 100, DachHoehe_mm / 1000 - m_ListeStoerObjekte(j).GetDispTurbObjektVertices(k).Y / 100)
                    Next

                    'Neue Realposition setzen
                    m_ListeStoerObjekte(j).RealPosition = New PointF(m_ListeStoerObjekte(j).RealPosition.X + dx_cm, m_ListeStoerObjekte(j).RealPosition.Y - dy_cm)

                    'Anpassen der Nullpunktkoordinate
                    m_ListeStoerObjekte(j).OriginX_cm += dx_cm
                    m_ListeStoerObjekte(j).OriginY_cm -= dy_cm
                Else
                    ' Objects that would leave the roof keep their place and are only reported
                    ' again.
                    Me.UpdateSelectedDachobjektChanged(m_ListeStoerObjekte(j))
                End If
                ' Disposed on every pass, whether the object moved or not.
                Bereich.Dispose()

            End If
        Next

    End Sub


#End Region

End Class
