' Draws and redraws a roof in a Windows Forms panel for each roof mode: plain module view,
' mounting, side view, string wiring and cable routing. RoofAnsichtGeandert picks the drawing
' steps for the chosen mode, and m_SeitenansichtWarAktiv carries over whether side view was shown,
' so the next module or mounting mode can reset the parent's view. The zoom menu handlers keep
' m_zoomCounts between its limits and enable or disable the menu items, and RoofZoomBack puts the
' counter back to 0. UpdateProjektMonitor12 clears or recomputes modules before redrawing modules
' and cables.
#Region "Imports"

Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Typ

Imports System.Linq
Imports System.Xml.Linq

Imports Galnelio.Zeichnung
Imports Galnelio.Zeichnung.Controls

#End Region ' Imports

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Event declarations"
#End Region ' Event declarations

#Region "Members"
#End Region ' Members

    ''' <summary>
    ''' WaitingStatusChanged is raised True before the mode-specific drawing and False after it.
    ''' Scroll, context and status updates run for every mode, even when side view is not possible
    ''' and nothing new is drawn.
    ''' </summary>
    Sub RoofAnsichtGeandert(ByVal p_value As enumDachModus)

        RaiseEvent WaitingStatusChanged(True)

        Select Case p_value
            Case enumDachModus.ModulEbene
                DeselectRoof(False)
                ZeichneModulansicht()
                ' The view is reset only once, on the first switch back after side view, because
                ' the flag is cleared right away.
                If m_SeitenansichtWarAktiv Then
                    parentRoof.ResetAnsichtAuf0()
                    m_SeitenansichtWarAktiv = False
                End If
            Case enumDachModus.GestellsystemEbene
                SelectRoof(RoofAufgewaehlt(), True)
                ' Flat roofs and facades get the mounting drawing; all other roof types get the
                ' module view in this mode.
                If Dachart.FLACHDACH = parentRoof.dachart OrElse Dachart.FASSADE = parentRoof.dachart Then
                    ZeichneAufstaenderung()
                Else
                    ZeichneModulansicht()
                End If
                If m_SeitenansichtWarAktiv Then
                    parentRoof.ResetAnsichtAuf0()
                    m_SeitenansichtWarAktiv = False
                End If
            Case enumDachModus.SeitenAnsicht
                If getSeitenAnsichtMoeglich() Then
                    parentRoof.SeitenAnsichtAnzeigen()
                    ' The flag is set only when side view was really shown, so leaving it triggers
                    ' a reset only in that case.
                    m_SeitenansichtWarAktiv = True
                End If
            Case enumDachModus.Strangverschaltung
                BereiteStrangverschaltungVor()
                ZeichneStraenge()
                ZeichneWechselrichter()
                ZeichneStrangLegende()
                parentRoof.AktualisiereAnsicht()
            Case enumDachModus.StrangverschaltungVekabelungsEbene
                BereiteStrangverschaltungVor()
                ZeichneStrangLegende()
                ZeichneKabeltrassen()
                ErmittleKabel()
                ' With an empty cable list, cable mode is switched on; otherwise it is switched
                ' off.
                If listeKabel.Count = 0 Then
                    SetzeKabelmodus(True)
                    MarkiereKabel(-1, -1)
                Else
                    SetzeKabelmodus(False)
                End If
                parentRoof.AktualisiereAnsicht()
        End Select

        RaiseEvent RoofSelectedChanged(Me)

        TurnOnOffAutoScroll(Me, AutoScrollAktiv())
        TurnOnOffAutoScroll(gibScrollContainer(), AutoScrollAktiv())
        kontextAnpassen()
        AktualisiereStatus()

        RaiseEvent WaitingStatusChanged(False)

    End Sub

    Public Function istDachzeichnungDachzeichnung() As Boolean
        ' Module, mounting and side view modes return True; any other mode returns False.
        Select Case DachModus
            Case enumDachModus.GestellsystemEbene, enumDachModus.ModulEbene, enumDachModus.SeitenAnsicht
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function istDachzeichnungStrangverschaltung() As Boolean
        ' Only the two string wiring modes return True.
        Select Case DachModus
            Case enumDachModus.Strangverschaltung, enumDachModus.StrangverschaltungVekabelungsEbene
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub RoofZoomBack()
        ' The scale and the zoom step counter are reset together, so the zoom menu limits
        ' count from 0 again. The picture is painted anew at that zoom (as zoomen does): its
        ' layers were made at the page's early size, before the page was laid out.
        Me.m_ScaleFactor = 1.0F 'Minimale Zoom stufe 1:1
        Me.m_zoomCounts = 0
        SetScale(parentRoof.ZoomPassend)
        ZeichneDach(Nothing)
    End Sub

    Private Sub zoomFit_ContextMenueClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ZoomFit(sender, e)
    End Sub

    Private Sub zoomIn_ContextMenueClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Anpassen des Kontextes
        If m_zoomCounts = c_zoomCountsMax Then
            cmZoomIn.Enabled = False
        Else
            RaiseEvent ZoomIn(sender, e)
            m_zoomCounts = m_zoomCounts + 1
            cmZoomOut.Enabled = True
            If m_zoomCounts = c_zoomCountsMax - 1 Then
                cmZoomIn.Enabled = False
            End If
        End If
    End Sub

    Private Sub zoomOut_ContextMenueClick(ByVal sender As Object, ByVal e As EventArgs)
        'Anpassen des Kontextes
        If m_zoomCounts = c_zoomCountsMin Then
            cmZoomOut.Enabled = False
        Else
            m_zoomCounts = m_zoomCounts - 1
            RaiseEvent ZoomOut(sender, e)
            cmZoomIn.Enabled = True
            If m_zoomCounts = c_zoomCountsMin + 1 Then
                cmZoomOut.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeichnet das Roofelement neu
    ''' </summary>
    ''' <param name="p_NeuBerechnen">Das Dach wird neu berechnet</param>
    ''' <param name="p_zeigeKeineMeldungAn">Bei Projektneubearbeitung oder Dachkopie soll es zu keinen Ausgaben kommen</param>
    ''' <param name="p_ErzwingeLoeschen">Ungeachtet der PVModul Design Einstellung, werden alle Module gelöscht</param>
    ''' <remarks></remarks>
    Public Sub UpdateProjektMonitor12(ByVal p_NeuBerechnen As Boolean, Optional p_zeigeKeineMeldungAn As Boolean = False, Optional p_ErzwingeLoeschen As Boolean = False)

        ' ModulNamenListe neu filtern und positionieren
        ResetModulName(0)

        ' Auslöser für die Statistik...
        RaiseEvent eventModulAnzahlChanged(Me, EventArgs.Empty, m_ListePVModule.Count, False)

        ' The roof is recomputed when the caller asks for it or when RoofAufgewaehlt() returns
        ' True.
        Dim neuBerechnen As Boolean = p_NeuBerechnen OrElse RoofAufgewaehlt()

        ' A forced delete skips the follow-up cleanup, because all modules are removed below
        ' anyway.
        If neuBerechnen AndAlso Not p_ErzwingeLoeschen Then
            LoescheDachnachberechung(p_zeigeKeineMeldungAn, neuBerechnen)
        End If

        ' Modules are deleted when forced, or when recomputing with no modules present; the roof
        ' is then marked as changed.
        If p_ErzwingeLoeschen _
            OrElse (neuBerechnen AndAlso (m_ListePVModule Is Nothing OrElse m_ListePVModule.Count = 0)) Then
            ' löscht alle Module
            DeleteAllModules()
            SetzeDachGeaendert(True)
        End If

        ' Modules and cables are redrawn on every call, whichever branch ran above.
        ZeichneModuleUndKabelNeu()

    End Sub

    ''' <summary>
    ''' Zeichnet den Markierungsrahmen um das Dach
    ''' </summary>
    Private Sub DrawMarkWindow()
        ' The frame is drawn on the layer indexed by GitGraphik. Each bound is rounded to an
        ' integer by CInt, which rounds halves to even.
        objGraphikZeichnung(GitGraphik).DrawRectangle(m_penMarkierung, New Rectangle(CInt(Me.getBoundsAsRectangleF.Location.X), CInt(Me.getBoundsAsRectangleF.Location.Y), CInt(Me.getBoundsAsRectangleF.Size.Width), CInt(Me.getBoundsAsRectangleF.Size.Height)))
    End Sub

End Class
