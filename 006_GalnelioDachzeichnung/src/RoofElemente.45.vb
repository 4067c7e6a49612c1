Partial Public Class RoofElemente : Inherits System.Windows.Forms.Panel
#Region " Private Felder "
#End Region
#Region " Private Felder für Kontextmenu "
    'Variable zur Speicherung der momentanen Höhe des Moduls über dem Dach in Metern. Wird in der Erstverschattung bei der Prüfung eines Moduls gesetzt und dann über die Prüfroutine weitergereicht
#End Region

#Region " Klick - Methoden "
    ''' <summary>
    ''' Verschiebt das aktuell ausgewählte Störobjekt auf die angegebene Position
    ''' </summary>
    ''' <param name="p_RealPosition_cm"></param>
    ''' <remarks></remarks>
    Public Sub SelectedPVDisturbObjectFieldMoveTo(ByVal p_RealPosition_cm As PointF)
        Dim offsetX As Single, offsetY As Single
        Dim positionOnRoofXY As PointF

        ' A locked drawing ignores the move request completely.
        If Me.gesperrt Then
            Return
        End If

        'Das obere linke Eck des angeklickten Objekts wird als Referenzpunkt zur Berechnung des Offsets benötigt
        '=> Ermitteln, welches Objekt angeklicket wurde und dann an das gefundene Objekt einen Aufruf zur Berechnung der Startposition leiten
        For v1 As Integer = 0 To m_ListeStoerObjekte.Count - 1

            ' The move call runs once, with offsets measured from the corner of the first
            ' selected roof object.
            If m_ListeStoerObjekte(v1).istSelektiert() Then

                ' With five corner points the origin X is added, with four it is negated. Example
                ' with five points: origin (100, 200) and Eckpunkte(3) = (30, 50) give (130, 150),
                ' and a click at (140, 160) then gives offsets (10, 10). With any other point
                ' count, positionOnRoofXY stays (0, 0).
                If m_ListeStoerObjekte(v1).Eckpunkte.Length = 5 Then
                    'Tecklicher Ursprung ist oben links, astronomischer Ursprung ist oben rechts => Ursprung X plus die X-Koordinate
                    positionOnRoofXY = New PointF(Origin_cm.X + m_ListeStoerObjekte(v1).Eckpunkte(3).X, Origin_cm.Y - m_ListeStoerObjekte(v1).Eckpunkte(3).Y)

                ElseIf m_ListeStoerObjekte(v1).Eckpunkte.Length = 4 Then
                    positionOnRoofXY = New PointF(-Origin_cm.X + m_ListeStoerObjekte(v1).Eckpunkte(3).X, Origin_cm.Y - m_ListeStoerObjekte(v1).Eckpunkte(3).Y)
                End If

                'Berechnung des X-Abstands zwischen Mausklick und dem oberen, linken Eck des Störobjekts
                offsetX = p_RealPosition_cm.X - positionOnRoofXY.X

                'Berechnung des Y-Abstands zwischen Mausklick und dem oberen, linken Eck des Störobjekts
                offsetY = p_RealPosition_cm.Y - positionOnRoofXY.Y

                Me.MoveSelectedPVDisturbObjects(offsetX, offsetY)
                Exit For
            End If

        Next
    End Sub

    ''' <summary>
    ''' Bernet die Spur, die beim verschieben eines Störobjekts angezeigt wird.
    ''' </summary>
    ''' <param name="stoerobj">Schablone für das Dachobjekt</param>
    ''' <param name="offsetX">Offset der linken oberen Ecke in cm, da die Maus ja nicht genau auf der Ecke hängt, wenn es angeklickt wurde.</param>
    ''' <param name="offsetY">Siehe offsetX</param>
    ''' <remarks></remarks>
    Public Sub DrawDachobjektSpur(ByRef stoerobj As Controls.Dachobjekt, ByVal offsetX As Single, ByVal offsetY As Single)

        ' Errors are only logged, so a failed trace does not interrupt the drag.
        Try
            Dim currentTCPPaint As Graphics
            ' This draws straight onto the window outside of Paint. The background image is drawn
            ' first so the previous trace is covered, and the next Invalidate repaints over all of
            ' it.
            currentTCPPaint = Graphics.FromHwnd(Me.Handle)
            ' The image is shifted back by the canvas start point so it lines up with the visible
            ' section. A start point of (40, 25) draws the image at (-40, -25).
            currentTCPPaint.DrawImage(parentRoof.Zeichenflaeche.Hintergrundbild, New Point(0 - parentRoof.Zeichenflaeche.GetDrawStartpointOfCanvasSurface.X, 0 - parentRoof.Zeichenflaeche.GetDrawStartpointOfCanvasSurface.Y))

            Dim reg As Region

            For v1 As Integer = 0 To Me.ListeStoerObjekte.Count - 1

                If Me.ListeStoerObjekte(v1).istSelektiert() Then
                    ' Each selected object gets its own rectangle from Location and GroesseF, and
                    ' each one is drawn separately.
                    Dim currentPolygon As New RectangleF(Me.ListeStoerObjekte(v1).Location, Me.ListeStoerObjekte(v1).GroesseF)

                    'Das obere linke Eck des Störresktangels wird benötigt um die ungewünsche Linie zu vermeiden.
                    reg = New Region(currentPolygon)

                    'Einzeichen des Rechtecks:
                    Me.scapeBorder(reg, offsetX, offsetY)
                    reg.Dispose()
                End If
            Next
            currentTCPPaint.Dispose()

        Catch ex As Exception
            ERW.Log.WriteLog("Dachzeichnungsfehler: " & ex.Message & "" & ex.StackTrace)

        End Try

    End Sub

#End Region

#Region " Systemfunktionen für Menüleisten "



    ''' <summary>
    ''' Fügt ein kopiertes Störobjekt an einer angedachten Position ein
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PasteStoerobjektItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' This uses the position stored when the context menu opened, not the current mouse
        ' position.
        Me.PasteDisturbObject(m_MousePositionOnRoof)
    End Sub

    ''' <summary>
    ''' Kopiert per Kontextmenüpunkt ausgewählte PVModule in einen interne Liste, die keine Referenz an die Original-Liste hat
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub copySelection_itemClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.copySelection()
    End Sub


    Public Event evt_getValuesForMulticopySelection As evt_getValuesForMulticopySelectionEventHandler
    ''' <summary>
    ''' Kopiert ein selektiertes Module bis zu der Linie, auf die man bei "Multikopie" geklickt hat
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub multicopySelection_itemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim p_FirstGridLine As Integer = 0
        Dim p_FirstGridColumn As Integer = 0
        Dim p_modulAbstandX As Single = 0.0!
        Dim p_modulAbstandY As Single = 0.0!
        Dim p_switchBetweenPortrait As Boolean = False
        Dim p_selectToRight As Boolean = False
        Dim p_selectTop As Boolean = False
        Dim p_abortWithoutAlert As Boolean = False
        ' If no handler is attached, MulticopySelection receives the defaults set above: zero
        ' lines, columns and spacing, and all flags False.
        RaiseEvent evt_getValuesForMulticopySelection(sender, e, p_FirstGridLine, p_FirstGridColumn, p_modulAbstandX, p_modulAbstandY, p_switchBetweenPortrait, p_selectToRight, p_selectTop, p_abortWithoutAlert)
        Me.MulticopySelection(p_FirstGridLine, p_FirstGridColumn, p_modulAbstandX, p_modulAbstandY, p_switchBetweenPortrait, p_selectToRight, p_selectTop, p_abortWithoutAlert)
    End Sub

    ''' <summary>
    ''' Fügt hinzugefügte PV-Module in das Feld der momentanen Pv-Module ein. Kopiert allerdings nur quadratisch selektierte Objekte (alle ausgewählten in einer Kastenform) 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PastePVModulItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Me.pasteSelection()

    End Sub


    ''' <summary>
    ''' Schneidet selektierte PV-Module und Störobjekte aus. Selektierte PV-Module werden in die interne Liste m_listSelektiertePVModuleGeschnitten kopiert, sodass sie per Einsetzen kopiert abgebildet werden können.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CutSelection_itemClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.cutSelection()
    End Sub


#End Region

#Region " Kopieren, Einfügen, Ausschneiden von Obejkten "
    ''' <summary>
    ''' This overload stores only the Id and leaves m_zwischenablageDachobjekt unchanged.
    ''' </summary>
    <Obsolete("Bitte Funktion 'CopyDachobjekt' mit dem Übergabeparameter 'p_pvObject As Controls.Dachobjekt' verwenden")>
    Public Sub CopyDachobjekt(p_ID As Integer)
        m_copiedStoerobjektId = p_ID
    End Sub
    Public Sub CopyDachobjekt(p_pvObject As Controls.Dachobjekt)
        m_copiedStoerobjektId = p_pvObject.ID
        m_zwischenablageDachobjekt = p_pvObject
    End Sub
    ''' <summary>
    ''' Fügt ein Störobjekt ein
    ''' </summary>
    ''' <param name="p_position">Position, an welchem Punkt das Objekt eingefügt werden soll</param>
    ''' <param name="p_pvObject">Objekt, welches eingefügt werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PasteDisturbObject(ByVal p_position As PointF, ByVal p_pvObject As Controls.Dachobjekt) As Boolean
        Try
            ' A Nothing object adds nothing and still returns True.
            If Not p_pvObject Is Nothing Then
                Dim stromeching As New Data.Dachzeichnung

                'Speicherung einfügen
                stromeching = CType(Me.toDatenDachzeichnung(stromeching, True, False), Data.Dachzeichnung)

                ' If the add is refused, the method returns False and no work step is recorded.
                If Me.AddPVDisturbObject(Me.createDachobjektForPasting(p_position, p_pvObject), False) = False Then
                    Return False
                End If

                'Event auslösen um Log-Shot von DachDaten auszulösen und zum Ausgang des Programms zu speichern
                RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.STOEROBJEKT_PLATZIEREN, stromeching)
            End If
        Catch ex As Exception
            ERW.Log.WriteLog("Dachzeichnungsfehler: " & ex.Message)
            ' An exception or a refused add yields False.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Fügt ein schon kopiertes Dachobjekt ein
    ''' </summary>
    ''' <param name="p_position">Position, an welchem Punkt das Objekt eingefügt werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PasteDisturbObject(ByVal p_position As PointF) As Boolean

        Try
            Dim stromeching As New Data.Dachzeichnung

            'Speicherung einfügen
            stromeching = CType(Me.toDatenDachzeichnung(stromeching, True, False), Data.Dachzeichnung)

            If Me.AddPVDisturbObject(Me.createDachobjektForPasting(p_position, Nothing), False) = False Then
                Return False
            End If

            'Event auslösen um Log-Shot von DachDaten auszulösen und zum Ausgang des Programms zu speichern
            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.STOEROBJEKT_PLATZIEREN, stromeching)
        Catch ex As Exception
            ERW.Log.WriteLog("Dachzeichnungsfehler: " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Only the first selected roof object is cut. Its Return leaves before the power form update
    ''' and redraw below, which run only when no roof object is selected; selected modules are not
    ''' removed here.
    ''' </summary>
    Public Sub cutSelection()
        For Each obj As Controls.Dachobjekt In Me.ListeStoerObjekte
            If obj.istSelektiert() Then
                'Element, welches eingefügt werden soll, aus der Liste in die Zwischenablage kopieren und das UserControl löschen
                Me.CopyDachobjekt(obj)
                Me.removeDisturbObjekt(obj.Ki)
                'Hinzugefügte Module aus dem Dach entfernen
                Me.DeleteModul(obj.ID)

                ' Clearing the module list marks the roof object as the clipboard content.
                m_listSelektiertePVModuleDieKopiertWerdenSollen = Nothing
                Return
            End If
        Next

        Me.aktualisierePowerFormular()


        'Grafisches Element neu zeichnen
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Kopiert die Auswahl der Selektion in den temporär verwendeten Speicher
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub copySelection()
        ' A selected roof object takes priority: only the first one is copied, and selected
        ' modules are ignored.
        For Each obj As Controls.Dachobjekt In Me.ListeStoerObjekte
            If obj.istSelektiert() Then
                Me.CopyDachobjekt(obj)
                Me.m_listSelektiertePVModuleDieKopiertWerdenSollen = Nothing
                Return
            End If
        Next

        'Kopieren der aktuell ausgewählten PV-Module in temporären Speicher
        Me.m_listSelektiertePVModuleDieKopiertWerdenSollen = New List(Of Controls.PVModul)
        For Each pvm As Controls.PVModul In Me.m_ListePVModule
            If pvm.istSelektiert() Then

                Me.m_listSelektiertePVModuleDieKopiertWerdenSollen.Add(pvm)

                ' This only runs when at least one module is selected.
                m_zwischenablageDachobjekt = Nothing 'Das zwischengespeicherte Objekt löschen, damit true abgeleitet wird, dass Module kopiert sind
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike copySelection, this builds new module instances from the selected ones.
    ''' </summary>
    Private Sub setzeTemporaerePVModuleListe()
        Dim globalFactorX As Single = Me.getGlobaleGroesenaenderunggX
        Dim globalFactorY As Single = Me.getGlobaleGroesenaenderunggY
        Me.m_listSelektiertePVModuleDieKopiertWerdenSollen = New List(Of Controls.PVModul)
        For Each pvm As Controls.PVModul In Me.m_ListePVModule
            If pvm.istSelektiert() Then
                ' Size is the cm dimension times the global factor divided by 10, converted to
                ' Integer. Example: 165 cm times 1.2 divided by 10 gives 19.8, which becomes 20.
                Dim size As New Size(pvm.getModulabmessungenInCM_Horizontal * globalFactorX / 10, pvm.getModulabmessungenInCM_Vertikal * globalFactorY / 10)
                ' The height comes from the current m_ModulHoeheZ_m and not from the source
                ' module.
                Dim neuModul As New Controls.PVModul(Me, size, AddressOf AddModulNachReferenzModul, pvm.Anzahl, pvm.Anstellwinkel, pvm.Ausrichtung, pvm.ModulTyp, pvm.gewaelterWR, pvm.PVParkName, m_ModulHoeheZ_m, 0D, 0D)

                ' Grid index and location are taken from the source module, so the copies keep
                ' their relative layout.
                neuModul.setRasterWerte(pvm.Index)
                neuModul.Location = pvm.Location

                Me.m_listSelektiertePVModuleDieKopiertWerdenSollen.Add(neuModul)

                m_zwischenablageDachobjekt = Nothing 'Das zwischengespeicherte Objekt löschen, damit true abgeleitet wird, dass Module kopiert sind
            End If
        Next
    End Sub
#End Region

End Class
