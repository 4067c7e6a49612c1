' Marks which modules on the roof drawing can be extended at a free end onto a roof construction,
' storing the outcome in each module's Verlaengerung. Modules are first grouped into rows by Y
' position and reset to KEINE. Then, depending on whether the first rail is vertical or
' horizontal, every module with no neighbour on a given side is paired with a construction found
' by position. For each rail under such a module, a simulated load rectangle is built and passed
' with the outofroof region to isSimulierteLastRechtfertigungOk. The first rail that passes sets
' the direction.
Option Strict On

Imports ReportPrintingFramework
Imports Infragistics.Win
Imports Galnelio

Imports System.Drawing.Printing
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.PVScout
Imports Galnelio.Navigation
Imports Galnelio.Web.CloudCom
Imports Galnelio.Dachzeichnung
Imports Galnelio.Validation
Imports Galnelio.Interface
Imports Calnovia
Imports Galnelio.PVScout.Geometrie
Imports Galnelio.Typ
Imports Galnelio.Dokument
Imports Galnelio.Controls
Imports Galnelio.Forms
Imports Galnelio.Auslegung
Imports Galnelio.Statik


Namespace GUI.PVGenerator

    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl
        Implements IControlUserMainFrame, IReloadable
#Region "Klemmen prüfen"

        ''' <summary>
        ''' p_SchienenbreiteEindimensional_m is multiplied by 100 and subtracted from a position for
        ''' the right and bottom construction lookups. DachKonstruktionenAusrichtungVertikal and
        ''' p_artDK are only passed through to getDachkonstruktionLautPos.
        ''' </summary>
        Private Sub KlemmenEinlagigFehlerhafteModuleAufVerlaengernPruefen(ByVal p_artDK As Galnelio.Typ.Dachkonstruktion, ByVal p_SchienenbreiteEindimensional_m As Decimal, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal outofroof As System.Drawing.Region)

            Dim dzn As PVscout.Dachzeichnung.DatenDachzeichnung = DirectCast(Me.Roof1.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)
            ' While this stays True, the grouping below always keys modules by PositionInMM.Y.
            Dim vertikalAusrichtung As Boolean = True

            'Map: Key:Bezugsdistanz zur Haltekante; Value: Liste der PV-Module in der Bezugsspalte / reihe
            Dim PVreihenLUTloseKlemmen As SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))

            ' With no rails the method returns before the reset below, so every module keeps the
            ' Verlaengerung it already had.
            If Me.Roof1.RoofElemente.ListeSchienen.Count <= 0 Then
                Return
            End If


            ' ContainsKey before Add keeps the keys unique. Example: modules at Y = 500, 500 and
            ' 1700 give two rows, keyed 500 and 1700, and the SortedList walks them in ascending
            ' order. Within a row, modules keep their order from ListePVModule.
            PVreihenLUTloseKlemmen = New SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))
            For Each loseKlemme As Galnelio.Dachzeichnung.Controls.PVModul In Me.Roof1.RoofElemente.ListePVModule

                If vertikalAusrichtung = False Then
                    If PVreihenLUTloseKlemmen.ContainsKey(loseKlemme.PositionInMM.X) = False Then
                        PVreihenLUTloseKlemmen.Add(loseKlemme.PositionInMM.X, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                    End If
                    PVreihenLUTloseKlemmen(loseKlemme.PositionInMM.X).Add(loseKlemme)
                Else
                    If PVreihenLUTloseKlemmen.ContainsKey(loseKlemme.PositionInMM.Y) = False Then
                        PVreihenLUTloseKlemmen.Add(loseKlemme.PositionInMM.Y, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                    End If
                    PVreihenLUTloseKlemmen(loseKlemme.PositionInMM.Y).Add(loseKlemme)
                End If
                ' Every module is reset here, before any check, so a module that passes no test
                ' below ends the method as KEINE.
                loseKlemme.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
            Next
            'diese Schleife stößt die Nachbearbeitung an. Sie prüft die Verlängerbarkeit der PV-Module am 'freien' Ende
            For Each PVreihe As List(Of Galnelio.Dachzeichnung.Controls.PVModul) In PVreihenLUTloseKlemmen.Values
                'Bezug auf die gleiche linke Kante der PV Module der Reihe=PV reihe(0)
                If Me.Roof1.RoofElemente.ListeSchienen(0).IstVertikal = True Then
                    ' Neighbour lookups go through Me.Dachzeichnung.RoofElemente, while rows and
                    ' rails come from Me.Roof1.RoofElemente.
                    For Each PVm As Galnelio.Dachzeichnung.Controls.PVModul In PVreihe
                        If Me.Dachzeichnung.RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.LINKS, PVm, Me.Dachzeichnung.RoofElemente.ListePVModule) Is Nothing Then

                            Dim verlangerteLastDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                            ' The lookup uses the X of the row's first module, not PVm's own X.
                            ' Every left-free module in one row therefore queries the same
                            ' position.
                            verlangerteLastDK = getDachkonstruktionLautPos(PVreihe(0).PositionInMM.X, True, DachKonstruktionenAusrichtungVertikal, p_artDK)
                            If verlangerteLastDK IsNot Nothing Then

                                'Bereich von X-begrenzung bis Position des freistehenden PVModul abdecken
                                Dim positionModulEnde As System.Drawing.PointF
                                Dim simLastGroesse As System.Drawing.SizeF
                                Dim simLast As System.Drawing.RectangleF
                                Dim deltaX As Single
                                ' Rails are tried one by one; the first whose rectangle passes
                                ' sets Links and stops the loop, and a failing rail just moves on
                                ' to the next.
                                For Each s As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(PVm)
                                    ' The gap is PVm's X minus the construction's left edge. Only
                                    ' a gap above 3 widens the rectangle.
                                    If (PVm.PositionInMM.X - verlangerteLastDK.GetLinkeKanteDerDachkonstruktiontmm()) > 3 Then '>3 reichlich mußes sein??
                                        ' Example: module X = 1200 and left edge = 1000 give a gap
                                        ' of 200, so deltaX = 180.
                                        deltaX = CSng((PVm.PositionInMM.X - verlangerteLastDK.GetLinkeKanteDerDachkonstruktiontmm()) * 0.9)
                                        ' With deltaX = 180, the rectangle starts 180 left of
                                        ' s.Left_cm at s.Top_cm * 10, and its width becomes
                                        ' (s.Width + 180) * 10.
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm - deltaX), CSng(s.Top_cm * 10))
                                        simLastGroesse = New SizeF(CSng((s.Width + deltaX) * 10), CSng(s.Height * 10))
                                        simLast = New System.Drawing.RectangleF(positionModulEnde, simLastGroesse)
                                    Else
                                        ' For a gap of 3 or less, the rectangle starts at
                                        ' s.Left_cm and s.Y0, and its width term (deltaX * 10) is
                                        ' zero.
                                        deltaX = 0
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm - deltaX), CSng(s.Y0))
                                        simLastGroesse = New SizeF(CSng((deltaX) * 10), CSng(s.Height * 10))
                                        simLast = New System.Drawing.RectangleF(positionModulEnde, simLastGroesse)
                                    End If
                                    If isSimulierteLastRechtfertigungOk(simLast, outofroof) = True Then
                                        PVm.Verlaengerung = VerlaengerungsMoeglichkeiten.Links
                                        Exit For
                                    Else
                                        Continue For
                                    End If
                                Next
                            End If
                        End If
                    Next

                    '**********hiessen überall schiene0.linkeKante, nach Verlängerung nach rechts zeigt Schiene aber nach links,deswegen immer: rechteKante !!!****************************************
                    For Each PVm As Galnelio.Dachzeichnung.Controls.PVModul In PVreihe
                        ' The right-hand pass runs after the left-hand pass over the same row.
                        If Me.Dachzeichnung.RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.RECHTS, PVm, Me.Dachzeichnung.RoofElemente.ListePVModule) Is Nothing Then

                            Dim verlangerteLastDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                            ' Example: a rail width of 0.4 subtracts 40 from the first module's X.
                            ' The False argument selects the other lookup mode of
                            ' getDachkonstruktionLautPos.
                            verlangerteLastDK = getDachkonstruktionLautPos(PVreihe(0).PositionInMM.X - p_SchienenbreiteEindimensional_m * 100, False, DachKonstruktionenAusrichtungVertikal, p_artDK)
                            If verlangerteLastDK IsNot Nothing Then

                                'Bereich von X-begrenzung bis Position des freistehenden PVModul abdecken
                                Dim positionModulEnde As System.Drawing.PointF
                                Dim simLastGroesse As System.Drawing.SizeF
                                Dim deltaX As Single
                                For Each s As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(PVm)
                                    ' The gap is measured against the construction's right edge. A
                                    ' module lying left of that edge gives a negative gap and
                                    ' takes the plain branch.
                                    If (PVm.PositionInMM.X - verlangerteLastDK.GetRechteKanteDerDachkonstruktiontmm()) > 3 Then '>3 reichlich mußes sein??
                                        deltaX = CSng((PVm.PositionInMM.X - verlangerteLastDK.GetRechteKanteDerDachkonstruktiontmm()) * 0.9)
                                        ' The rectangle starts deltaX right of s.Right_cm, and its
                                        ' width grows by deltaX * 10.
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Right_cm + deltaX), CSng(s.Top_cm * 10))
                                        simLastGroesse = New SizeF(CSng((s.Width + deltaX) * 10), CSng(s.Height * 10))
                                    Else
                                        ' Without an offset, the rectangle keeps the rail's own
                                        ' width * 10, starting at s.Right_cm.
                                        deltaX = 0
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Right_cm + deltaX), CSng(s.Top_cm * 10))
                                        simLastGroesse = New SizeF(CSng((s.Width) * 10), CSng(s.Height * 10))
                                    End If

                                    Dim simLast2 As System.Drawing.RectangleF = New System.Drawing.RectangleF(positionModulEnde, simLastGroesse)
                                    If isSimulierteLastRechtfertigungOk(simLast2, outofroof) = True Then
                                        ' Verlaengerung holds one value, so a module that already
                                        ' got Links in the pass above is overwritten with Rechts.
                                        PVm.Verlaengerung = VerlaengerungsMoeglichkeiten.Rechts
                                        Exit For
                                    Else
                                        Continue For
                                    End If
                                Next
                            End If
                        End If
                    Next
                ElseIf Me.Roof1.RoofElemente.ListeSchienen(0).istHorizontal = True Then
                    For Each PVm As Galnelio.Dachzeichnung.Controls.PVModul In PVreihe
                        ' For horizontal rails the free side checked first is above (OBEN), and
                        ' success is recorded as Unten.
                        If Me.Dachzeichnung.RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.OBEN, PVm, Me.Dachzeichnung.RoofElemente.ListePVModule) Is Nothing Then

                            Dim verlangerteLastDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                            ' Unlike the vertical case, this uses the module's own PositionInMM.Y.
                            verlangerteLastDK = getDachkonstruktionLautPos(PVm.PositionInMM.Y, True, DachKonstruktionenAusrichtungVertikal, p_artDK)
                            If verlangerteLastDK IsNot Nothing Then

                                'Bereich von X-begrenzung bis Position des freistehenden PVModul abdecken
                                Dim positionModulEnde As System.Drawing.PointF
                                Dim simLastGroesse As System.Drawing.SizeF
                                Dim deltaY As Single
                                For Each s As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(PVm)
                                    ' The gap is PVm's Y minus the construction's lower edge,
                                    ' requested with True.
                                    If (PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) > 3 Then '>3 reichlich mußes sein??
                                        deltaY = CSng((PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) * 0.9)
                                        ' The rectangle reaches upward: its top moves to s.Y0 -
                                        ' deltaY, and its height grows by deltaY * 10. Example: a
                                        ' gap of 50 gives deltaY = 45.
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm * 10), CSng(s.Y0 - deltaY))
                                        simLastGroesse = New SizeF(CSng((s.Width) * 10), CSng((s.Height + deltaY) * 10))
                                    Else
                                        deltaY = 0
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm * 10), CSng(s.Y0 - deltaY))
                                        simLastGroesse = New SizeF(CSng((s.Width) * 10), CSng(s.Height * 10))
                                    End If
                                    Dim simLast2 As System.Drawing.RectangleF = New System.Drawing.RectangleF(positionModulEnde, simLastGroesse)
                                    If isSimulierteLastRechtfertigungOk(simLast2, outofroof) = True Then
                                        ' The gap test is repeated here. When the gap is 3 or less
                                        ' but the load check passes, the loop still exits, and the
                                        ' module stays KEINE.
                                        If (PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) > 3 Then '>3 reichlich mußes sein??
                                            PVm.Verlaengerung = VerlaengerungsMoeglichkeiten.Unten
                                        End If
                                        Exit For
                                    Else
                                        Continue For
                                    End If
                                Next
                            End If
                        End If
                    Next

                    For Each PVm As Galnelio.Dachzeichnung.Controls.PVModul In PVreihe
                        ' This pass looks for modules with no neighbour below; it runs on the same
                        ' row after the OBEN pass.
                        If Me.Dachzeichnung.RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.UNTEN, PVm, Me.Dachzeichnung.RoofElemente.ListePVModule) Is Nothing Then

                            Dim verlangerteLastDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                            ' The lookup uses PVm's own Y shifted by the rail width * 100, with
                            ' False, mirroring the right-hand lookup of the vertical case.
                            verlangerteLastDK = getDachkonstruktionLautPos(PVm.PositionInMM.Y - p_SchienenbreiteEindimensional_m * 100, False, DachKonstruktionenAusrichtungVertikal, p_artDK)
                            If verlangerteLastDK IsNot Nothing Then

                                'Bereich von X-begrenzung bis Position des freistehenden PVModul abdecken
                                Dim positionModulEnde As System.Drawing.PointF
                                Dim simLastGroesse As System.Drawing.SizeF
                                Dim deltaY As Single
                                For Each s As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(PVm)
                                    ' The gap is again measured against the lower edge with True,
                                    ' the same measure as in the OBEN pass.
                                    If (PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) > 3 Then '>3 reichlich mußes sein??
                                        deltaY = CSng((PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) * 0.9)
                                        ' Unlike the OBEN pass, the rectangle starts at s.Top_cm *
                                        ' 10 and only its height is extended by deltaY * 10.
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm * 10), CSng(s.Top_cm * 10))
                                        simLastGroesse = New SizeF(CSng((s.Width) * 10), CSng((s.Height + deltaY) * 10))
                                    Else
                                        deltaY = 0
                                        ' Without an offset, the start falls back to s.Y0 and the
                                        ' size is the rail's own width and height * 10.
                                        positionModulEnde = New System.Drawing.PointF(CSng(s.Left_cm * 10), CSng(s.Y0 - deltaY))
                                        simLastGroesse = New SizeF(CSng((s.Width) * 10), CSng(s.Height * 10))
                                    End If
                                    Dim simLast2 As System.Drawing.RectangleF = New System.Drawing.RectangleF(positionModulEnde, simLastGroesse)
                                    If isSimulierteLastRechtfertigungOk(simLast2, outofroof) = True Then

                                        If (PVm.PositionInMM.Y - verlangerteLastDK.GetUntereKanteDerDachkonstruktiontmm(True)) > 3 Then '>3 reichlich mußes sein??
                                            ' This pass records Unten as well, so the result
                                            ' cannot show which of the two vertical checks
                                            ' succeeded.
                                            PVm.Verlaengerung = VerlaengerungsMoeglichkeiten.Unten

                                        End If
                                        Exit For
                                    Else
                                        Continue For
                                    End If
                                Next
                            End If
                        End If
                    Next

                End If
            Next

        End Sub
#End Region
    End Class
End Namespace
