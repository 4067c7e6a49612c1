' Shows the current project's roof drawing on the string wiring page and lays strings on its
' modules automatically. schreibeWerteAufGui takes the project's first combination and the current
' roof drawing, hands the drawing to roof_Strangverschaltung, and starts automatic wiring to the
' left when no module is wired yet. StarteAutomatik is also started by the four direction
' handlers. It clears the wiring, writes a combination for each module orientation and passes the
' wired roof back to the drawing for redrawing. Both methods share m_Kombinationen and
' m_DatenDachzeichung, so the project must be written to the page before the direction buttons can
' wire anything. The remaining handlers zoom the view and supply module spacings for the Velterex
' rack system.
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung.Data

Namespace GUI.Auslegung
    Partial Public Class UserStrangverschaltung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Declarations"

#End Region

        ''' <summary>
        ''' Resets the drawing's offset to (0,0), clears the info text and sets the minimum size to
        ''' 608 by 290; any exception is discarded.
        ''' </summary>
        Private Sub init_roof(ByRef frmMain As FrmMain)

            Try
                Me.toggleWaitingStatus(True)

                Me.roof_Strangverschaltung.Offset = Point.Empty
                Me.info("")
                MinWidth = 608
                MinHeight = 290

            Catch ex As Exception
            End Try

        End Sub

        Private Sub faerbeDachEin(p_dachart As Galnelio.Typ.Dachart)

            ' The colour settings are applied between SuspendLayout and ResumeLayout, so layout
            ' runs once after the change.
            Me.roof_Strangverschaltung.SuspendLayout()
            Me.roof_Strangverschaltung.farbEinstellung = ModPVscout.g_FarbeinstellungenDachzeichnung
            Me.roof_Strangverschaltung.ResumeLayout()

        End Sub

#Region "Gui"

        Public Sub schreibeWerteAufGui(ByVal sender As Object, ByVal p_projekt As Projekt)

            ' Any exception in this method is discarded, and the page stays as far as it got.
            Try
                If p_projekt Is Nothing Then Exit Sub
                ' Only the first entry of CollKombinationen is used as the wiring combination.
                If p_projekt.CollKombinationen IsNot Nothing AndAlso p_projekt.CollKombinationen(0) IsNot Nothing Then
                    ' Kombinationen erzeugen
                    m_Kombinationen = New Galnelio.Auslegung.Kombination.Data()
                    m_Kombinationen = CType(p_projekt.CollKombinationen(0), Galnelio.Auslegung.Kombination.Data)
                Else
                    m_Kombinationen = Nothing
                End If

                Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = CType(ModPVscout.getAktuelleDachzeichnung(), PVscout.Dachzeichnung.DatenDachzeichnung)
                If daten IsNot Nothing Then
                    m_DatenDachzeichung = daten
                    Me.roof_Strangverschaltung.DatenZeichnung = m_DatenDachzeichung
                    ' the drawing reads the roof in and draws it (as the roof drawing page takes its data,
                    ' UserDachZeichnung.DatenDachzeichnung); the view is switched once it has its roof, as
                    ' before it its scale is 0 and DrawCoordinate fails on it
                    Me.roof_Strangverschaltung.UpdateModul(m_DatenDachzeichung.PVModul, False)
                    Me.roof_Strangverschaltung.AktualisiereDach(m_DatenDachzeichung)
                    Me.roof_Strangverschaltung.RoofElemente1.ZeichneDach(m_DatenDachzeichung)
                    ' Manual roof editing and the X/Y arrow are switched off after the view
                    ' change, so on this page the roof can only be looked at and wired.
                    Me.roof_Strangverschaltung.AktiviereAnsichtStrangverschaltung(Me, EventArgs.Empty)
                    Me.roof_Strangverschaltung.AllowDachManuellVerarbeiten = False
                    Me.roof_Strangverschaltung.AllowX_YPfeil = False
                End If

                ' Automatic wiring runs only when no module is wired yet, so wiring that already
                ' exists is kept when the page is loaded again.
                If m_DatenDachzeichung.getAnzahlModuleVerschaltet() = 0 Then
                    StarteAutomatik(Galnelio.Typ.Richtung.LINKS, False)
                End If

                faerbeDachEin(m_DatenDachzeichung.Dachart)
            Catch ex As Exception

            End Try

        End Sub

#End Region

#Region "Buttons"

        Private Sub StarteAutomatik(ByVal p_Richtung As Galnelio.Typ.Richtung, p_comesFromInit As Boolean)

            ' Without a combination the method returns before the reset, so the existing wiring
            ' and the drawing stay unchanged.
            If m_Kombinationen Is Nothing Then Exit Sub

            ' The whole wiring is cleared first, so each run in any direction lays its strings
            ' from scratch rather than on top of an earlier run.
            m_DatenDachzeichung.SetzeGesamteStrangVerschaltungZurueck()

            ' The detail lists are built once from the combination, keyed by combination index,
            ' and are shared by every orientation in the loop.
            Dim kombinationsDetails As SortedList(Of Integer, List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung.stangVerschaltungKombinationsDetailObjekt)) = _
                Galnelio.Dachzeichnung.Data.Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails(CType(m_Kombinationen, Galnelio.[Interface].Strangverschaltung.Kombination.IData))

            For Each modulAusrichtung As Integer In m_DatenDachzeichung.ModulAusrichtungen
                ' Orientations without modules are skipped.
                If m_DatenDachzeichung.PvModule(modulAusrichtung).Count > 0 Then
                    ' CInt rounds the module's power to the nearest integer, with halves going to
                    ' the even value, so 375.5 W gives 376 and 374.5 W gives 374.
                    Dim leistung As Integer = CInt(CType(m_DatenDachzeichung.PVModul, Galnelio.Artikel.PVModul).Pmpp_W)
                    ' The combination is picked from the roof module's power and the roof area;
                    ' if that index has no entry in kombinationsDetails, the SortedList indexer
                    ' raises KeyNotFoundException and this method stops without a Try around it.
                    Dim index As Integer = ModPVscout.g_projekt.Auslegung.ermittleKombinationsIndex(leistung, m_DatenDachzeichung.Dachflaeche)
                    ' The strings are laid along the modules of this orientation, stepping by the
                    ' module's length and width.
                    Galnelio.Dachzeichnung.Data.Dachzeichnung.strangVerschaltungSchreibeKombination(kombinationsDetails(index), p_Richtung, m_DatenDachzeichung.PvModule(modulAusrichtung), _
                        CSng(m_DatenDachzeichung.PVModul.Laenge_mm), CSng(m_DatenDachzeichung.PVModul.Breite_mm))
                End If
            Next

            Me.roof_Strangverschaltung.DatenZeichnung = m_DatenDachzeichung
            ' the drawing reads the wired roof in again, so that it shows the new strings
            Me.roof_Strangverschaltung.AktualisiereDach(m_DatenDachzeichung)
            Me.roof_Strangverschaltung.RoofElemente1.ZeichneDach(m_DatenDachzeichung)
            ' Refresh forces an immediate repaint with the new strings before the view is switched
            ' back to the string view.
            Me.roof_Strangverschaltung.Refresh()

            Me.roof_Strangverschaltung.AktiviereAnsichtStrangverschaltung(Me, EventArgs.Empty)

        End Sub

        ''' <summary>
        ''' Switches the drawing to the string view without changing any wiring.
        ''' </summary>
        Public Sub SetzeStrangverschaltungStringansicht()

            Me.roof_Strangverschaltung.AktiviereAnsichtStrangverschaltung(Me, EventArgs.Empty)

        End Sub

        ''' <summary>
        ''' Switches the drawing to the cabling view of the same roof.
        ''' </summary>
        Public Sub SetzeStrangverschaltungKabelansicht()

            Me.roof_Strangverschaltung.AktiviereAnsichtVekabelung(Me, EventArgs.Empty)

        End Sub

        ''' <summary>
        ''' Each of the four direction handlers only chooses the direction for StarteAutomatik, so
        ''' every direction clears and rewires the whole roof.
        ''' </summary>
        Public Sub starteAutomatikHorizontaleVerschaltungLinks(ByVal sender As Object, ByVal e As EventArgs)

            StarteAutomatik(Galnelio.Typ.Richtung.LINKS, False)

        End Sub

        Public Sub starteAutomatikVertikaleVerschaltungUnten(ByVal sender As Object, ByVal e As EventArgs)

            StarteAutomatik(Galnelio.Typ.Richtung.UNTEN, False)

        End Sub

        Public Sub starteAutomatikHorizontaleVerschaltungRechts(ByVal sender As Object, ByVal e As EventArgs)

            StarteAutomatik(Galnelio.Typ.Richtung.RECHTS, False)

        End Sub

        Public Sub starteAutomatikVertikaleVerschaltungOben(ByVal sender As Object, ByVal e As EventArgs)

            StarteAutomatik(Galnelio.Typ.Richtung.OBEN, False)

        End Sub

        ''' <summary>
        ''' The waiting status is raised before the zoom and cleared after it.
        ''' </summary>
        Private Sub Roof1_zoomFit_Roof(ByVal sender As Object, ByVal e As System.EventArgs)

            RaiseEvent eventWaitingStatusChanged(True)

            ' Zoomen
            If Me.roof_Strangverschaltung.ScaleFactor <> 0.0F Then
                Me.roof_Strangverschaltung.Zoomen(1.0F / Me.roof_Strangverschaltung.ScaleFactor)
            End If

            RaiseEvent eventWaitingStatusChanged(False)

        End Sub

        Private Sub Roof1_zoomIn_Roof(ByVal sender As Object, ByVal e As System.EventArgs)

            RaiseEvent eventWaitingStatusChanged(True)

            ' Zoomen
            Me.roof_Strangverschaltung.Zoomen(2.0F)

            RaiseEvent eventWaitingStatusChanged(False)

        End Sub

        Private Sub Roof1_zoomOut_Roof(ByVal sender As Object, ByVal e As System.EventArgs)

            RaiseEvent eventWaitingStatusChanged(True)

            ' Zoomen
            Me.roof_Strangverschaltung.Zoomen(0.5F)

            RaiseEvent eventWaitingStatusChanged(False)

        End Sub

        ' Das Hauptfenster verkleinert die Ansicht der Strangverschaltung über diesen Namen (FrmMain.22).
        Public Sub ZoomOut(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Goes through the private handler, so the waiting status is raised and cleared around
            ' the zoom as for the button.
            Roof1_zoomOut_Roof(sender, e)
        End Sub

#End Region

#Region "Dachzeichung Events"

        ''' <summary>
        ''' Spacings are written only for the Velterex rack system; for any other rack system both
        ''' ByRef values keep whatever the caller passed in.
        ''' </summary>
        Private Sub Roof1_AbstandZwischenDenPVModulenBerechnen(ByVal sender As Object, ByVal p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, _
                                                               ByRef r_AbstandPVModuleVertikal_mm As Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.[Interface].Zeichnung.IPVModul)

            If TypeOf CType(Me.roof_Strangverschaltung.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
                r_AbstandPVModuleHorizontal_mm = CType(CType(Me.roof_Strangverschaltung.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.BaseGestellsystem.Velterex).getAbstandPVModuleHorizontal_mm(p_IstHochkant, CType(p_PVModul, Galnelio.Artikel.PVModul))
                ' Only on a concrete roof does the vertical spacing get the module; on other roof
                ' constructions Nothing is passed instead of the module.
                If Me.roof_Strangverschaltung.DatenZeichnung.Dachkonstruktionsart = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                    r_AbstandPVModuleVertikal_mm = CType(CType(Me.roof_Strangverschaltung.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.BaseGestellsystem.Velterex).getAbstandPVModuleVertikal_mm(p_IstHochkant, CType(p_PVModul, Galnelio.Artikel.PVModul))
                Else
                    r_AbstandPVModuleVertikal_mm = CType(CType(Me.roof_Strangverschaltung.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.BaseGestellsystem.Velterex).getAbstandPVModuleVertikal_mm(p_IstHochkant, Nothing)
                End If
            End If

        End Sub

#End Region


    End Class

End Namespace
