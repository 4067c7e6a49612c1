Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Zeichnung.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Variablen"

#End Region

#Region "Eigenschaften / Properties"

    ''' <summary>
    ''' Rows are counted as distinct Y positions in mm, compared exactly. Modules that are off
    ''' by any amount count as separate rows.
    ''' </summary>
    Private Function getAnzahlZeilenVonModulen(p_pvmodule As List(Of PVModul)) As Integer
        Dim y_alle As New List(Of Single)
        For Each xM As PVModul In p_pvmodule
            If y_alle.Contains(xM.PositionInMM.Y) = False Then y_alle.Add(xM.PositionInMM.Y)
        Next
        Return y_alle.Count
    End Function

#End Region

#Region "Funktionen Panel Einbindung"
    ' Eigenschaften

    'Eigenschaften PVModules

#End Region

    Public Sub SelectedModulShift(p_Id As Integer, p_NewLocation As Point)
        If MarkingStrangVerschaltung Then Return

        'Moving Module
        m_ListePVModule(p_Id).Location = p_NewLocation

        ' Screen to real position: subtract half the panel width and the pan offset, divide by
        ' ResizingFactor to get cm, then times 10 for mm. For example, with Left 300, Width
        ' 400, offset 0 and factor 2: (300 - 200) * 0.5 * 10 = 500 mm.
        m_ListePVModule(p_Id).PositionInMM = New Point(CInt((m_ListePVModule(p_Id).Left - Me.Width / 2.0F - m_OffsetXTemp_cm) * (1 / ResizingFactor) * 10), CInt((m_ListePVModule(p_Id).Top - Me.Width / 2.0F - m_OffsetYTemp_cm) * (1 / ResizingFactor) * 10))

        Me.Refresh()

        Me.UpdateProjektMonitor12(False, False, True)
    End Sub

    ''' <summary>
    ''' bewege pvmodule vom linken oberen rand ausgehend hin zu
    ''' </summary>
    ''' <param name="p_RealPositionLinksOben_cm">Koordinaten in Centimetern</param>
    Public Function SelectedModulMoveTo(p_RealPositionLinksOben_cm As PointF) As Boolean
        If MarkingStrangVerschaltung Then Return False

        Dim realRegion As Region = GetRegionValidReal(0, False)

        Dim pvm As PVModul = Nothing
        If getSelectedPVModule().Count > 0 Then pvm = getSelectedPVModule()(0)
        If pvm IsNot Nothing Then
            ' The shift in cm is the target minus the current position. For Y the module
            ' height is also subtracted. For example, target (100, 200), position (500, 1000)
            ' mm and height 1700 mm give a shift of (50, -70).
            Return SelectedModulShiftStart(CSng(p_RealPositionLinksOben_cm.X - pvm.PositionInMM().X / 10), CSng(p_RealPositionLinksOben_cm.Y - pvm.PositionInMM().Y / 10 - pvm.sizeInMM.Height / 10), 0, 0, Nothing)
        End If

        Return False
    End Function

#Region "Delete"
    ' X Löschen Butten press methode 
    Public Sub DeleteAllModule()
        ' Deleting, like moving, is blocked while string wiring is being marked.
        If MarkingStrangVerschaltung Then Exit Sub

        ' Alle Module, Modulfelder und Generator Einheiten entfernen
        m_ListePVModule = New List(Of PVModul)()
        m_ListeModulFelder = New List(Of ModulField)()
        m_PvGeneratorEinheiten = New List(Of IGeneratorEinheit)()

        UpdatePVModulZusammengehoerigeListe()

        res_InstanceCreateModulliste(RectangleF.Empty)

        Me.Refresh()

        m_Marking = False

        Me.UpdateProjektMonitor12(False, False, True)
    End Sub
#End Region

#Region "Delete Select"
    ''' <summary>
    ''' löscht alle ausgewählten module aus der Gesammt Liste der Module. und aus der Liste der PV_Module in den Strang verschaltungen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteAllSelectedModule()
        Dim needWaitingStatus As Boolean

        ' The module form is hidden even when string wiring mode blocks the delete.
        Me.HidePVModulForm()

        If MarkingStrangVerschaltung Then Exit Sub

        'die nötige Infomation für ein erneutes laden der Daten wird zwischengespeichert.
        Dim lt_DachZeichnung As New Galnelio.Dachzeichnung.Data.Dachzeichnung()
        ' The undo snapshot is taken before anything is removed, so the saved step holds the
        ' state prior to deletion.
        lt_DachZeichnung = CType(toDatenDachzeichnung(lt_DachZeichnung, True, False), Galnelio.Dachzeichnung.Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.MODUL_LOESCHEN, lt_DachZeichnung)

        RaiseEvent WaitingStatusChanged(True)

        'Update Liste PV Module
        Dim listGeneratorEinheiten As New List(Of IGeneratorEinheit)
        Dim p_Liste_fuer_Loechen_Strang_Module = New List(Of PVModul)
        ' The loop runs backwards so that RemoveAt does not shift modules that have not been
        ' visited yet.
        For i As Integer = m_ListePVModule.Count - 1 To 0 Step -1
            If m_ListePVModule(i).Selected Then
                'Verschattungsdaten des Moduls entfernen
                Me.DeleteVerschattungPVModul(ModVerschattung.getShadyIDPVModulRow(Me.GetPVModulRow(m_ListePVModule(i).ID), -1))

                p_Liste_fuer_Loechen_Strang_Module.Add(m_ListePVModule(i))

                ' This collects each generator unit once. Modules without a Tag belong to no
                ' unit and are skipped.
                If listGeneratorEinheiten.Contains(DirectCast(m_ListePVModule(i).Tag, IGeneratorEinheit)) = False Then
                    If m_ListePVModule(i).Tag IsNot Nothing Then
                        listGeneratorEinheiten.Add(DirectCast(m_ListePVModule(i).Tag, IGeneratorEinheit))
                    End If
                End If

                m_ListePVModule(i) = Nothing
                m_ListePVModule.RemoveAt(i)
                needWaitingStatus = True
            End If
        Next

        'Geloeschte Module aus den Generator Einheiten entfernen
        For Each generatorEinheit As IGeneratorEinheit In listGeneratorEinheiten
            Dim p_Module_toDelete = New List(Of Integer)
            For j As Integer = 0 To generatorEinheit.ZusammengehoerigeElemente.Count - 1
                For Each pvmodul As PVModul In p_Liste_fuer_Loechen_Strang_Module
                    If generatorEinheit.ZusammengehoerigeElemente(j).Contains(pvmodul) = True Then
                        ' Exit For adds each group index at most once. Because j ascends, the
                        ' indices come out in ascending order.
                        p_Module_toDelete.Add(j)
                        Exit For
                    End If
                Next
            Next
            ' Removing from the highest index down keeps the lower stored indices valid.
            For ind = p_Module_toDelete.Count - 1 To 0 Step -1
                generatorEinheit.ZusammengehoerigeElemente.RemoveAt(p_Module_toDelete(ind))
            Next

            For Each pvmodul As PVModul In p_Liste_fuer_Loechen_Strang_Module
                If generatorEinheit.PV_Module.Contains(pvmodul) = True Then
                    'PV_Module is a List of Pv_moduls instances without nullelemten
                    generatorEinheit.PV_Module.Remove(pvmodul)
                Else
                    Continue For
                End If
            Next

            ' A unit that has lost all its modules is dropped entirely.
            If generatorEinheit.PV_Module.Count = 0 Then
                PvGeneratorEinheiten.Remove(generatorEinheit)
            End If
        Next

        ' Names, lists, repaint and selection are rebuilt only if at least one module was
        ' actually deleted.
        If needWaitingStatus = True Then
            ResetModulName(0)

            UpdatePVModulZusammengehoerigeListe()

            res_InstanceCreateModulliste(RectangleF.Empty)

            NotifyLanguageChanged()

            Me.Refresh()

            Me.UpdateProjektMonitor12(False, False, True)

            ResetSelection(True)
            m_Marking = False

            ' Die Zeichenebene ist ein Bild: ein Refresh allein zeigte die gelöschten Module weiter.
            Me.Neuzeichnen()
        End If

        RaiseEvent WaitingStatusChanged(False)

        Me.UpdateModulAnzahl()
    End Sub
#End Region

#Region "Teile"

    Public Sub DeselectAllSelectedModule()
        'Die Bilder der deselektierten Module werden zwischengespeichert und für gleichartige Module wiederverwendet.
        Dim imgDeselectedHochformat As Image = Nothing
        Dim imgDeselectedQuerformat As Image = Nothing
        Dim querformatAltHasError As Boolean = False

        RaiseEvent SelectedModulChanged(Nothing, System.EventArgs.Empty, 0)

        For i As Integer = 0 To m_ListePVModule.Count - 1

            If m_ListePVModule(i).Selected = True Then
                'Nur bei selektierten module kann sich der Hintergrund ändern.
                If m_ListePVModule(i).IstHochformat Then
                    ' A cached portrait image is reused only if the cached module had the same
                    ' error state, because the image depends on it.
                    If imgDeselectedHochformat IsNot Nothing AndAlso m_ModulAltHasError = m_ListePVModule(i).HasError Then
                        m_ListePVModule(i).SetSelectedOhneBildUpdate(False)
                        m_ListePVModule(i).Bild = imgDeselectedHochformat
                    Else
                        ' The first module of each orientation regenerates its image through
                        ' Selected. Its Bild then serves as the cache for the following
                        ' modules.
                        m_ListePVModule(i).Selected = False
                        imgDeselectedHochformat = CType(m_ListePVModule(i).Bild, Image)
                        m_ModulAltHasError = m_ListePVModule(i).HasError
                    End If
                Else
                    If imgDeselectedQuerformat IsNot Nothing AndAlso querformatAltHasError = m_ListePVModule(i).HasError Then
                        m_ListePVModule(i).SetSelectedOhneBildUpdate(False)
                        m_ListePVModule(i).Bild = imgDeselectedQuerformat
                    Else
                        m_ListePVModule(i).Selected = False
                        imgDeselectedQuerformat = CType(m_ListePVModule(i).Bild, Image)
                        querformatAltHasError = m_ListePVModule(i).HasError
                    End If
                End If

                m_ListePVModule(i).Invalidate()
            End If

            ' In string wiring mode the caches are cleared on every pass, so each module keeps
            ' its own image.
            If MarkingStrangVerschaltung Then
                imgDeselectedHochformat = Nothing
                imgDeselectedQuerformat = Nothing
            End If
        Next

        Me.UpdateModulInfo(Nothing)

        ' Leaving string wiring mode discards the pending multi-module swap state.
        If MarkingStrangVerschaltung Then
            'markierte module für Strang Verschaltung zurücksetzen
            strangVerschaltungSonderMakierungMehrerePVModule = False
            listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung = New List(Of PVModul)
            anzahlUrspruenglichMakierterModule = 0
            Me.UpdateStrangVerschaltung()
        Else
            Me.UpdateModulAuswahl()
        End If

        res_InstanceCreateModulliste(RectangleF.Empty)
    End Sub

#End Region

    Public Sub SelectedModuleShift(ByRef p_RegionUnselectedFreeVirtual As Region, ByRef p_RegionRoofReal As Region, ByRef g As Graphics, p_OffsetX_cm As Single, p_Offsety_cm As Single, ByRef p_ImgModulSelectedHochformat As Image, ByRef p_ImgModulDeselectedHochformat As Image, ByRef p_ImgModulSelectedQuerformat As Image, ByRef p_ImgModulDeselectedQuerformat As Image, p_faktor As Single, Optional ByVal begin As Integer = 0, Optional lastSelectedID As Integer = 0)
        ' begin = 0 marks the start of a shift. Only then are the scroll position and the
        ' current module ID recorded. Calls with a later begin skip modules before that index.
        If begin = 0 Then
            'Scrollposition der Zeichenfläche merken
            Me.DachDaten.ScrollPositionen(parentRoof.RoofFrame.Name) = New Point(-parentRoof.RoofFrame.AutoScrollPosition.X, -parentRoof.RoofFrame.AutoScrollPosition.Y)

            lastSelectedID = Me.ModulID
        End If

        Dim faktor As Single = p_faktor
        Dim faktorGrafik As Single = p_faktor

        Dim Index As Integer

        For Index = begin To m_ListePVModule.Count - 1 'Jedes selektierte Modul wird verschoben

            If m_ListePVModule(Index).Selected = False Then Continue For

            ' This is the inverse of the mapping in SelectedModulShift. The shift is added in
            ' cm before scaling, so Location already reflects the new position.
            ' The module's place on the drawing moves by the shift in pixels (cm times the scale): the factor handed in is
            ' the module transparency, which is no scale, and the drawing lays modules from its offsets alone (no half width).
            ' The pixels are those between the old and the new place on the roof, each rounded as the zoom lays them, so the
            ' rounding of many steps does not add up (a 1 cm step rounded to 1 px at 1.39 px/cm left the module 0.39 px short).
            m_ListePVModule(Index).Location = New Point(m_ListePVModule(Index).Location.X + CInt((m_ListePVModule(Index).PositionInMM.X / 10 + p_OffsetX_cm) * Me.ScaleFactor) - CInt(m_ListePVModule(Index).PositionInMM.X / 10 * Me.ScaleFactor), m_ListePVModule(Index).Location.Y + CInt((m_ListePVModule(Index).PositionInMM.Y / 10 + p_Offsety_cm) * Me.ScaleFactor) - CInt(m_ListePVModule(Index).PositionInMM.Y / 10 * Me.ScaleFactor))

            ' This must run after Location, because Location reads the old PositionInMM.
            ' Swapping the two lines would apply the offset twice on screen.
            m_ListePVModule(Index).PositionInMM = New Point(CInt(m_ListePVModule(Index).PositionInMM.X + p_OffsetX_cm * 10), CInt(m_ListePVModule(Index).PositionInMM.Y + p_Offsety_cm * 10))

            m_ListePVModule(Index).updateImage(True, p_ImgModulSelectedHochformat, p_ImgModulDeselectedHochformat, p_ImgModulSelectedQuerformat, p_ImgModulDeselectedQuerformat, False)

        Next
    End Sub

#Region "ModulBelegung"

#End Region

End Class
