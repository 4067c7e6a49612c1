' Resizes the parent roof while a roof point is dragged, and switches the roof panel between edit
' mode and display mode. In edit mode, SelectRoof shows the roof points, construction, rails,
' active rafter points and brackets, and hides the PV modules and disables the obstacle objects.
' DeselectRoof does the reverse and, when shading is active, recalculates the shading. Both raise
' WaitingStatusChanged with True at the start and False at the end.
Imports Galnelio.Dachzeichnung.Controls

Partial Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Member"

#Region "Variablen"

#End Region

#End Region

#Region "Funktionen"

    '''<summary>Berechnen der Dachabmessungen</summary>
    '''<param name="position">Kontrollposition beim Veränderung der Abmesungen der Kontrolle Roof, zb. beim Spiegeln</param>
    Private Sub RoofSizeAktualisieren(ByVal position As PointF)

        ' Pixel position converted to roof units: half the roof point size is removed to get the
        ' point centre, then the temporary offset is removed, the result is divided by ScaleFactor
        ' and made relative to Origin_cm. Y is subtracted from the origin because screen Y grows
        ' downward.
        Dim m_X_Width As Single
        Dim m_Y_Height As Single

        ' Stays 0 while the point lies inside the parent on that axis, and 0 means that axis is
        ' not resized.
        Dim m_minusX As Integer
        Dim m_minusY As Integer
        Dim m_parentSize As Size

        'm_X_Width = width der Kontrolle Roof nach der Größen-Resize-Änderung
        m_X_Width = (position.X - RoofpointSize_px / 2.0F - m_OffsetXTemp_cm) / ScaleFactor - Me.Origin_cm.X

        'm_Y_Height = height der Kontrolle Roof nach der Größen-Resize-Änderung
        m_Y_Height = Me.Origin_cm.Y - (position.Y - RoofpointSize_px / 2.0F - m_OffsetYTemp_cm) / ScaleFactor

        ' A point left of the origin grows the parent by the overshoot. For example, width 500, X
        ' = -20 and old 0 gives 520, with old set to -20. If the next X is -5 and the width is now
        ' 520, the result is 520 + 5 - 20 = 505.
        If m_X_Width < 0 Then
            m_parentSize = parentRoof.Size
            m_minusX = CInt(m_parentSize.Width - m_X_Width + m_MinnusXOld)
            m_MinnusXOld = CInt(m_X_Width)
        Else
            ' Beyond the right edge, the new width is the point position itself.
            If m_X_Width > parentRoof.Size.Width Then
                m_minusX = CInt(m_X_Width)
            End If
            ' Resetting the stored overshoot means a later negative drag starts from zero again.
            m_MinnusXOld = 0
        End If

        If m_Y_Height < 0 Then
            m_parentSize = parentRoof.Size
            ' Same rule as for X. The temporary Y offset is also shifted by the new overshoot in
            ' pixels, so drawing moves with the grown top edge.
            m_minusY = CInt(m_parentSize.Height - m_Y_Height + m_MinnusYOld)

            'Bei Größen-Veränderung soll der Shift gesetzt werden
            m_OffsetYTemp_cm = CInt(m_OffsetYTemp_cm + (m_Y_Height + m_MinnusYOld) * ScaleFactor)
            m_MinnusYOld = CInt(m_Y_Height)
        Else
            If m_Y_Height > parentRoof.Size.Height Then
                m_minusY = CInt(m_Y_Height)
            End If
            m_MinnusYOld = 0
        End If

        ' Only an axis with a positive value gets a new size; the other keeps its current size.
        If m_minusX > 0 Or m_minusY > 0 Then
            If m_minusX > 0 AndAlso m_minusY > 0 Then
                parentRoof.Size = New Size(m_minusX, m_minusY)
            ElseIf m_minusX > 0 Then
                parentRoof.Size = New Size(m_minusX, parentRoof.Size.Height)
            Else
                parentRoof.Size = New Size(parentRoof.Size.Width, m_minusY)
            End If
        End If

        ' The factor is updated first, so the roof points and elements are repositioned with the
        ' new size.
        parentRoof.UpdateFactor(True)
        RoofpointsAktualisieren()
        ElementeAktualisieren()

        ByShift = False

    End Sub

    ''' <summary>
    ''' Enters edit mode. neuBerechnen allows the project monitor update, and updateRoofpointInfo
    ''' refreshes the roof point info at the end.
    ''' </summary>
    Private Sub SelectRoof(Optional ByVal neuBerechnen As Boolean = True, _
                           Optional ByVal updateRoofpointInfo As Boolean = True)

        Dim counterPVModul As Integer
        Dim counterStoer As Integer
        Dim counterDK As Integer
        Dim counterDKArt As Integer
        Dim counterBeugel As Integer

        Dim rpCounter As Integer
        Dim rfpCounter As Integer
        Dim sCounter As Integer

        RaiseEvent WaitingStatusChanged(True)

        MarkierungEntfernen()
        m_Marking = False

        ' The selection is reset only when a parent exists, the roof is not locked and the panel
        ' is loaded.
        If parentRoof IsNot Nothing AndAlso Not parentRoof.IsLocked AndAlso Me.IsLoaded Then
            ResetSelection()
        End If

        'PVModule ausblenden
        For counterPVModul = 0 To m_ListePVModule.Count - 1
            m_ListePVModule(counterPVModul).Visible = False
        Next

        For counterStoer = 0 To m_ListeStoerObjekte.Count - 1
            m_ListeStoerObjekte(counterStoer).Enabled = False
        Next

        'Roofpoints anzeigen
        If m_RoofpointsControls.Count > 0 Then
            For rpCounter = 0 To m_RoofpointsControls.Count - 1
                m_RoofpointsControls(rpCounter).Visible = True
                If parentRoof.ShowRoofpointInfo Then
                    m_RoofpointsControls(rpCounter).UpdateInfo()
                End If
            Next

            ' -1 means no roof point is selected, so the last one is selected.
            If m_SelectedRoofpointID = -1 Then
                SelectRoofpoint(m_RoofpointsControls.Count - 1, True)
            End If
        End If

        If parentRoof.ShowDetails Then

            If parentRoof.ShowDachkonstruktion AndAlso ListeDachkonstruktion IsNot Nothing Then
                For counterDK = 0 To ListeDachkonstruktion.Count - 1
                    ListeDachkonstruktion(counterDK).Visible = True
                Next
            End If

            ' For roof types other than flat roof and facade, the construction is shown even when
            ' ShowDachkonstruktion is off.
            If Not (parentRoof.Dachart = Galnelio.Typ.Dachart.FLACHDACH OrElse parentRoof.Dachart = Galnelio.Typ.Dachart.FASSADE) Then
                For counterDKArt = 0 To ListeDachkonstruktion.Count - 1
                    ListeDachkonstruktion(counterDKArt).Visible = True
                Next
            End If

            For sCounter = 0 To m_ListeSchienen.Count - 1
                m_ListeSchienen(sCounter).Visible = True
                ' BringToFront keeps the rails above the construction shown before them.
                m_ListeSchienen(sCounter).BringToFront()
            Next

            For rfpCounter = 0 To m_Rafterpoints.Count - 1
                ' Inactive rafter points stay hidden.
                If m_Rafterpoints(rfpCounter).IsActive Then
                    m_Rafterpoints(rfpCounter).Visible = True
                End If
            Next

            For counterBeugel = 0 To ListeBuegel.Count - 1
                ListeBuegel(counterBeugel).Visible = True
            Next

        End If

        If Me.IsLoaded Then
            ' The project monitor is skipped while scaling, or when the caller passes neuBerechnen
            ' = False.
            If Not ByScale And neuBerechnen Then
                UpdateProjektMonitor12(False, True, False)
            End If
        End If

        If roofNeuEingelesen Then
            roofNeuEingelesen = False
        End If

        If updateRoofpointInfo Then
            RoofpointInfoAktualisieren(False)
        End If

        Me.Refresh()

        RaiseEvent WaitingStatusChanged(False)

    End Sub

    ''' <summary>
    ''' Leaves edit mode. roofpointShift = True keeps the PV modules hidden and the obstacles
    ''' disabled, for a roof point shift.
    ''' </summary>
    Private Sub DeselectRoof(Optional ByVal roofpointShift As Boolean = False)

        Dim intCounterRoofpoint As Integer
        Dim intCounterPVModul As Integer
        Dim intCounterRafterpoint As Integer
        Dim intCounterStoerObject As Integer
        Dim intCounterSchiene As Integer
        Dim intCounterDK As Integer
        Dim intCounterBuegel As Integer
        Dim tempPMSel As PVModul

        RaiseEvent WaitingStatusChanged(True)

        For intCounterRoofpoint = 0 To m_RoofpointsControls.Count - 1
            m_RoofpointsControls(intCounterRoofpoint).Visible = False
        Next

        For intCounterDK = 0 To ListeDachkonstruktion.Count - 1
            ListeDachkonstruktion(intCounterDK).Visible = False
            ListeDachkonstruktion(intCounterDK).IsSelected = False
        Next

        For intCounterSchiene = 0 To m_ListeSchienen.Count - 1
            m_ListeSchienen(intCounterSchiene).Visible = False
        Next

        For intCounterRafterpoint = 0 To m_Rafterpoints.Count - 1
            m_Rafterpoints(intCounterRafterpoint).Visible = False
        Next

        For intCounterBuegel = 0 To ListeBuegel.Count - 1
            ListeBuegel(intCounterBuegel).Visible = False
        Next

        'Kontextmenu deaktivieren
        Me.Parent.ContextMenu = New ContextMenu()

        If Not roofpointShift Then
            For intCounterPVModul = 0 To m_ListePVModule.Count - 1
                m_ListePVModule(intCounterPVModul).Visible = True
            Next

            For intCounterStoerObject = 0 To m_ListeStoerObjekte.Count - 1
                m_ListeStoerObjekte(intCounterStoerObject).Enabled = True
            Next
        End If

        ' Shadows are computed before they are drawn, then the horizon and shading views are
        ' updated, and finally each PV module updates its own shading.
        If parentRoof.Verschattung.Aktiv Then
            SchattenBerechnen(Nothing)
            SchattenZeichnen(Nothing)
            HorizontAktualisieren(Nothing)
            VerschattungAktualisieren(Nothing)

            For Each tempPMSel In ListePVModule
                tempPMSel.VerschattungAktualisieren()
            Next
        End If

        Me.Refresh()

        RaiseEvent WaitingStatusChanged(False)

    End Sub

#End Region

End Class
