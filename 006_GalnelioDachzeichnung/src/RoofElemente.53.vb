Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Typ.Kabel
Imports Galnelio.Dachzeichnung.Controls
Imports System.Math
Imports Galnelio.Typ.Kabel.enumArtDesVerarbeitungspunktes
Imports Galnelio.enumKonstruktionsart
Imports Galnelio.Helper

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Module"

    Public Shared Sub UeberschrittenenKragarmPruefen(p_KragArm_mm As Decimal, p_endKlemmenAbstand_mm As Decimal, ByRef r_ListePVModule As List(Of PVModul), p_ListeSchienen As List(Of Rail), p_RafterPoints As List(Of RafterPoint), p_roofelemente As RoofElemente, p_relevanteDkAusrichtungVertikal As Boolean)

        ' Only a Nothing list returns before the reset. An empty list passes through the reset
        ' loop harmlessly.
        If r_ListePVModule Is Nothing Then Exit Sub

        ' alle Fehlerkennzeichnungen entfernen
        For Each modul As Controls.PVModul In r_ListePVModule
            ' Flags are reset before the emptiness checks below, so a call with no modules or no
            ' rails still clears every module and keeps no error from an earlier run.
            modul.HasError = False
        Next

        If r_ListePVModule.Count = 0 Then Exit Sub
        ' Without rails the modules stay cleared and nothing is marked.
        If p_ListeSchienen Is Nothing Then Exit Sub
        If p_ListeSchienen.Count = 0 Then Exit Sub

        ' Wenn das Gestellsystem zweidimensional ist, dann sind die Hauptschienen die Grundschienen
        Dim IstZweidimensional = False

        ' A configured Gestellsystem decides on its own. Only when none is set does the presence
        ' of any Grundschiene in the list make the system count as two-dimensional.
        If Not p_roofelemente.parentRoof.DatenZeichnung.Gestellsystem Is Nothing Then
            If TypeOf p_roofelemente.parentRoof.DatenZeichnung.Gestellsystem Is [Interface].Gestellsystem.IZweidimensionalesGestell Then
                IstZweidimensional = True
            End If

        Else
            'Wir hecken aus, ob eine GrundSchiene dabei ist...
            For Each schiene As Rail In p_ListeSchienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    IstZweidimensional = True
                    Exit For
                End If

            Next
        End If


        If IstZweidimensional = True Then

            ' Hauptschienen-Array ermitteln
            Dim ListeHauptSchienen As New List(Of Rail)
            ' Grundschienen act as main rails and Tragschienen as their supports. Rails of any
            ' other kind take no part in the two-dimensional check.
            ListeHauptSchienen = p_ListeSchienen.FindAll(Function(predSchiene As Rail)
                                                             Return predSchiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene
                                                         End Function)
            ' Unterschienen-Array ermitteln
            Dim listeUnterSchienen As New List(Of Rail)
            listeUnterSchienen = p_ListeSchienen.FindAll(Function(predSchiene As Rail)
                                                             Return predSchiene.ArtDerSchiene = enumArtDerSchiene.Tragschiene
                                                         End Function)

            ' Only the first Tragschiene's orientation is read, and together with
            ' p_relevanteDkAusrichtungVertikal it picks one of four branches for all rails. If
            ' that rail reports neither istHorizontal nor IstVertikal, no branch runs and nothing
            ' is marked.
            If listeUnterSchienen.Count = 0 Then Exit Sub
            If listeUnterSchienen(0).istHorizontal = True AndAlso Not p_relevanteDkAusrichtungVertikal Then

                ' zu jeder Hauptschiene (zweidimensionales Gestellsystem) die direkt darunter liegenden Unterschienen ermitteln
                For Each hauptschiene As Rail In ListeHauptSchienen
                    ' davon ausgehend werden alle darunter liegenden Schienen ermittelt
                    Dim listeUnterSchienenDarunter As New List(Of Rail)
                    listeUnterSchienenDarunter = listeUnterSchienen.FindAll(Function(p As Rail)
                                                                                ' Tragschienen whose top edge lies below the main
                                                                                ' rail's top edge and which overlap it horizontally
                                                                                ' count as its supports.
                                                                                Return p.Top_cm > hauptschiene.Top_cm AndAlso p.Left_cm < hauptschiene.Right_cm AndAlso p.Right_cm > hauptschiene.Left_cm
                                                                            End Function)
                    ' If no Tragschiene lies beneath the main rail, both sentinels stay in place
                    ' and both distances below become huge. Both ends then count as overhanging,
                    ' and modules above and below get marked.
                    Dim Schiene_hoechster_Punkt_cm As Double = Double.MaxValue
                    Dim Schiene_tiefster_Punkt_cm As Double = Double.MinValue
                    For Each schiene As Rail In listeUnterSchienenDarunter
                        If schiene.Top_cm < Schiene_hoechster_Punkt_cm Then
                            Schiene_hoechster_Punkt_cm = schiene.Top_cm
                        End If
                        If schiene.Bottom_cm > Schiene_tiefster_Punkt_cm Then
                            Schiene_tiefster_Punkt_cm = schiene.Bottom_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(hauptschiene.Top_cm - Schiene_hoechster_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' obere Hauptschiene
                        '                                                                           AND darüber Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm - 10, hauptschiene.Right_cm + 10, hauptschiene.Top_cm, 0, Richtung.OBEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    ' p_KragArm_mm is divided by 10 to compare in cm. For example, 400 mm allows
                    ' 40 cm between a rail end and the outermost support. Abs makes the check work
                    ' both ways, so a support reaching past the rail end by more than the limit is
                    ' flagged as well.
                    If Abs(hauptschiene.Bottom_cm - Schiene_tiefster_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' untere Hauptschiene
                        '                                                                           AND darunter Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm - 10, hauptschiene.Right_cm + 10, 0, hauptschiene.Bottom_cm, Richtung.UNTEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                Next

            ElseIf p_relevanteDkAusrichtungVertikal = False AndAlso listeUnterSchienen(0).IstVertikal = True Then

                ' zu jeder Hauptschiene (zweidimensionales Gestellsystem) die direkt darunter liegenden Unterschienen ermitteln
                For Each hauptschiene As Rail In listeUnterSchienen
                    ' davon ausgehend werden alle darunter liegenden Schienen ermittelt
                    Dim listeSparrenPunkteDarunter As List(Of RafterPoint)
                    ' In this branch the loop variable holds Tragschienen, not Grundschienen. Each
                    ' is checked against rafter points lying strictly inside its vertical span
                    ' whose left edge is within 10 cm of the rail's left edge.
                    listeSparrenPunkteDarunter = p_RafterPoints.FindAll(Function(p As RafterPoint)
                                                                            Return p.Top_cm > hauptschiene.Top_cm AndAlso p.Bottom_cm < hauptschiene.Bottom_cm AndAlso p.Left_cm >= hauptschiene.Left_cm - 10 AndAlso p.Left_cm <= hauptschiene.Left_cm + 10
                                                                        End Function)
                    Dim Schiene_hoechster_Punkt_cm As Double = Double.MaxValue
                    Dim Schiene_tiefster_Punkt_cm As Double = Double.MinValue
                    For Each sparrenpunkt As RafterPoint In listeSparrenPunkteDarunter
                        If sparrenpunkt.Top_cm < Schiene_hoechster_Punkt_cm Then
                            Schiene_hoechster_Punkt_cm = sparrenpunkt.Top_cm
                        End If
                        If sparrenpunkt.Bottom_cm > Schiene_tiefster_Punkt_cm Then
                            Schiene_tiefster_Punkt_cm = sparrenpunkt.Bottom_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(hauptschiene.Top_cm - Schiene_hoechster_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' obere Hauptschiene
                        '                                                                           AND darüber Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm - 10, hauptschiene.Right_cm + 10, hauptschiene.Top_cm, 0, Richtung.OBEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    ' Both ends are judged independently, so one main rail can mark modules on
                    ' both sides in the same pass.
                    If Abs(hauptschiene.Bottom_cm - Schiene_tiefster_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' untere Hauptschiene
                        '                                                                           AND darunter Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm - 10, hauptschiene.Right_cm + 10, 0, hauptschiene.Bottom_cm, Richtung.UNTEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                Next

            ElseIf listeUnterSchienen(0).IstVertikal = True AndAlso p_relevanteDkAusrichtungVertikal Then


                ' zu jeder Hauptschiene (zweidimensionales Gestellsystem) die direkt darunter liegenden Unterschienen ermitteln
                For Each hauptschiene As Rail In ListeHauptSchienen
                    ' davon ausgehend werden alle darunter liegenden Schienen ermittelt
                    Dim listeUnterSchienenDarunter As New List(Of Rail)
                    listeUnterSchienenDarunter = listeUnterSchienen.FindAll(Function(p As Rail)
                                                                                ' Tragschienen to the right of the main rail's left
                                                                                ' edge that span its full height count as its
                                                                                ' supports. Their leftmost and rightmost edges are
                                                                                ' compared with the main rail's ends.
                                                                                Return p.Left_cm > hauptschiene.Left_cm AndAlso p.Top_cm <= hauptschiene.Top_cm AndAlso p.Bottom_cm >= hauptschiene.Bottom_cm
                                                                            End Function)
                    ' As above, an empty support list leaves the sentinels in place and marks
                    ' modules on both sides.
                    Dim Schiene_linker_Punkt_cm As Double = Double.MaxValue
                    Dim Schiene_rechter_Punkt_cm As Double = Double.MinValue
                    For Each schiene As Rail In listeUnterSchienenDarunter
                        If schiene.Left_cm < Schiene_linker_Punkt_cm Then
                            Schiene_linker_Punkt_cm = schiene.Left_cm
                        End If
                        If schiene.Right_cm > Schiene_rechter_Punkt_cm Then
                            Schiene_rechter_Punkt_cm = schiene.Right_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(hauptschiene.Left_cm - Schiene_linker_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' linke Hauptschiene
                        '                                                                           AND links Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm, 0, hauptschiene.Top_cm - 10, hauptschiene.Bottom_cm + 10, Richtung.LINKS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    If Abs(hauptschiene.Right_cm - Schiene_rechter_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' rechte Hauptschiene
                        '                                                                           AND rechts Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(0, hauptschiene.Right_cm, hauptschiene.Top_cm - 10, hauptschiene.Bottom_cm + 10, Richtung.RECHTS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                Next


            ElseIf p_relevanteDkAusrichtungVertikal AndAlso listeUnterSchienen(0).istHorizontal Then


                ' zu jeder Hauptschiene (zweidimensionales Gestellsystem) die direkt darunter liegenden Unterschienen ermitteln
                For Each hauptschiene As Rail In listeUnterSchienen
                    ' davon ausgehend werden alle darunter liegenden Schienen ermittelt
                    Dim listeSparrenPunkteDarunter As List(Of RafterPoint)
                    ' Here too the loop variable holds Tragschienen, checked against rafter points
                    ' with the same filter as the branch above.
                    listeSparrenPunkteDarunter = p_RafterPoints.FindAll(Function(p As RafterPoint)
                                                                            Return p.Left_cm > hauptschiene.Left_cm AndAlso p.Top_cm <= hauptschiene.Top_cm AndAlso p.Bottom_cm >= hauptschiene.Bottom_cm
                                                                        End Function)
                    Dim Schiene_linker_Punkt_cm As Double = Double.MaxValue
                    Dim Schiene_rechter_Punkt_cm As Double = Double.MinValue
                    For Each schiene As RafterPoint In listeSparrenPunkteDarunter
                        If schiene.Left_cm < Schiene_linker_Punkt_cm Then
                            Schiene_linker_Punkt_cm = schiene.Left_cm
                        End If
                        If schiene.Right_cm > Schiene_rechter_Punkt_cm Then
                            Schiene_rechter_Punkt_cm = schiene.Right_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(hauptschiene.Left_cm - Schiene_linker_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' linke Hauptschiene
                        '                                                                           AND links Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(hauptschiene.Left_cm, 0, hauptschiene.Top_cm - 10, hauptschiene.Bottom_cm + 10, Richtung.LINKS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    If Abs(hauptschiene.Right_cm - Schiene_rechter_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' rechte Hauptschiene
                        '                                                                           AND rechts Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(0, hauptschiene.Right_cm, hauptschiene.Top_cm - 10, hauptschiene.Bottom_cm + 10, Richtung.RECHTS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                Next


            End If
        Else ' eindimensional


            ' solange Module
            For Each schiene As Rail In p_ListeSchienen

                ' In the one-dimensional case every rail in the list is checked directly against
                ' rafter points, whatever its ArtDerSchiene.
                If p_relevanteDkAusrichtungVertikal Then


                    ' Eindimensional und Rahmen vertikal
                    ' zu jeder Schiene die Sparrenpunkte links und rechts der Schiene ermitteln
                    Dim listeSparrenPunkte_LinksRechts As List(Of RafterPoint)
                    listeSparrenPunkte_LinksRechts = p_RafterPoints.FindAll(Function(p As RafterPoint)
                                                                                ' Rafter points within the rail's vertical span,
                                                                                ' widened by 10 cm on each side, count as its
                                                                                ' supports.
                                                                                Return p.Top_cm >= schiene.Top_cm - 10 AndAlso p.Bottom_cm <= schiene.Bottom_cm + 10
                                                                            End Function)
                    ' With no rafter point in range, both distances become huge and both rail ends
                    ' are reported.
                    Dim Sparrenpunkt_linker_Punkt_cm As Double = Double.MaxValue
                    Dim Sparrenpunkt_rechter_Punkt_cm As Double = Double.MinValue
                    For Each sparrenpunkt As RafterPoint In listeSparrenPunkte_LinksRechts
                        If sparrenpunkt.Left_cm < Sparrenpunkt_linker_Punkt_cm Then
                            Sparrenpunkt_linker_Punkt_cm = sparrenpunkt.Left_cm
                        End If
                        If sparrenpunkt.Right_cm > Sparrenpunkt_rechter_Punkt_cm Then
                            Sparrenpunkt_rechter_Punkt_cm = sparrenpunkt.Right_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(schiene.Left_cm - Sparrenpunkt_linker_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' linke Schiene
                        '                                                                           AND links Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(schiene.Left_cm, 0, schiene.Top_cm - 10, schiene.Bottom_cm + 10, Richtung.LINKS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    If Abs(schiene.Right_cm - Sparrenpunkt_rechter_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' rechte Schiene
                        '                                                                           AND rechts Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, oberhalb und unterhalb vom Ziel ist 1,1-mal Endklemmenabstand, in y ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(0, schiene.Right_cm, schiene.Top_cm - 10, schiene.Bottom_cm + 10, Richtung.RECHTS, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If

                Else

                    ' Eindimensional und Rahmen horizontal
                    ' zu jeder Schiene die Punkte darüber und darunter der Schiene ermitteln
                    Dim listeSparrenPunkte_OberUnter As List(Of RafterPoint)
                    listeSparrenPunkte_OberUnter = p_RafterPoints.FindAll(Function(p As RafterPoint)
                                                                              ' Rafter points within the rail's horizontal span,
                                                                              ' widened by 10 cm on each side, count as its
                                                                              ' supports. Their topmost and bottommost edges are
                                                                              ' compared with the rail ends.
                                                                              Return p.Left_cm >= schiene.Left_cm - 10 AndAlso p.Right_cm <= schiene.Right_cm + 10
                                                                          End Function)
                    ' Same sentinel rule: no rafter point in range marks modules above and below
                    ' the rail.
                    Dim Sparrenpunkt_oberer_Punkt_cm As Double = Double.MaxValue
                    Dim Sparrenpunkt_unterer_Punkt_cm As Double = Double.MinValue
                    For Each sparrenpunkt As RafterPoint In listeSparrenPunkte_OberUnter
                        If sparrenpunkt.Top_cm < Sparrenpunkt_oberer_Punkt_cm Then
                            Sparrenpunkt_oberer_Punkt_cm = sparrenpunkt.Top_cm
                        End If
                        If sparrenpunkt.Bottom_cm > Sparrenpunkt_unterer_Punkt_cm Then
                            Sparrenpunkt_unterer_Punkt_cm = sparrenpunkt.Bottom_cm
                        End If
                    Next

                    ' Erkennung eines überschrittenen Kragarm-Maßes
                    If Abs(schiene.Top_cm - Sparrenpunkt_oberer_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' obere Schiene
                        '                                                                           AND darüber Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(schiene.Left_cm - 10, schiene.Right_cm + 10, schiene.Top_cm, 0, Richtung.OBEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If
                    If Abs(schiene.Bottom_cm - Sparrenpunkt_unterer_Punkt_cm) > decimal.Divide(p_KragArm_mm, 10) Then ' untere Schiene
                        '                                                                           AND darunter Module, die nicht markiert sind, ermitteln und FehlerMarkieren
                        ' die Schwelle, links und rechts vom Ziel ist 1,1-mal Endklemmenabstand, in x ist 10cm, d.h. ca. 6 cm Ausuferung aufs Glas
                        fehlerhafteModuleMarkieren(schiene.Left_cm - 10, schiene.Right_cm + 10, 0, schiene.Bottom_cm, Richtung.UNTEN, p_endKlemmenAbstand_mm * 1.1, r_ListePVModule)
                    End If


                End If

            Next


        End If
        ' Ich lasse die Punkte erstmal glatt, da ich nicht weiss, ob am Endpunkte ein Fehler oder ein Verschnitt vorliegt...

    End Sub

    ''' <summary>
    ''' Sucht vom Referenzmodul p_refPVM ausgehend in Richtung p_Richtung das nächste Modul und gibt es zurück
    ''' </summary>
    ''' <param name="p_Richtung">Die Suchrichtung.</param>
    ''' <param name="p_refPVM">Das Referenzmodul von welchem aus in p_Richtung gesucht wird, und das daher nicht zu den Ergebnismodulen gehört.</param>
    ''' <param name="p_ListePVModule">Liste aller zu berücksichtigenden Module (inklusive p_refPVM).</param>
    ''' <returns>Das nächste gefundene Modul.</returns>
    Public Shared Function getPVModulLautRichtungVonReferenzModul(ByVal p_Richtung As Galnelio.Typ.Richtung, ByVal p_refPVM As Controls.PVModul, ByVal p_ListePVModule As List(Of Controls.PVModul)) As Controls.PVModul

        ' inkorrekte Aufrufe abfangen
        If p_Richtung = Galnelio.Typ.Richtung.UNBEKANNT Then Return Nothing
        If p_refPVM Is Nothing Then Return Nothing

        Select Case p_Richtung
            Case Richtung.LINKS
                ' The spacing passed on is always the reference module's own ModulAbstand_mm, so
                ' neighbours are judged by its gaps, not by theirs.
                Return getPVModulLinksVonReferenzModul(p_ListePVModule, p_refPVM, p_refPVM.ModulAbstand_mm)

            Case Richtung.RECHTS
                Return getPVModulRechtsVonReferenzModul(p_ListePVModule, p_refPVM, p_refPVM.ModulAbstand_mm)

            Case Richtung.OBEN
                Return getPVModulObenVonReferenzModul(p_ListePVModule, p_refPVM, p_refPVM.ModulAbstand_mm)

            Case Richtung.UNTEN
                Return getPVModulUntenVonReferenzModul(p_ListePVModule, p_refPVM, p_refPVM.ModulAbstand_mm)
        End Select

        ' Any direction other than the four handled ones returns Nothing.
        Return Nothing

    End Function

    ''' <summary>
    ''' Sucht vom Referenzmodul p_refPVM ausgehend nach links das nächste Modul und gibt es zurück
    ''' </summary>
    ''' <param name="p_ListePVModule">Liste aller zu berücksichtigenden Module (inklusive p_refPVM).</param>
    ''' <param name="p_refPVM">Das Referenzmodul von welchem aus nach links gesucht wird, und das daher nicht zu den Ergebnismodulen gehört.</param>
    ''' <param name="p_modulabstaende_mm">Die Modulabstände in mm; die Breite gilt als Abstand in x-Richtung.</param>
    ''' <returns>Das nächste gefundene Modul.</returns>
    Public Shared Function getPVModulLinksVonReferenzModul(ByVal p_ListePVModule As List(Of Controls.PVModul), ByVal p_refPVM As Controls.PVModul, ByVal p_modulabstaende_mm As Size) As Controls.PVModul

        ' inkorrekte Aufrufe abfangen
        If p_refPVM Is Nothing Then Return Nothing

        Dim gesuchtesModul As PVModul
        ' Modulgrenzen des Referenzmoduls ermitteln und im grafischen Pfad hinterlegen
        Dim referenzModulRahmen As RectangleF = p_refPVM.GetGraphicsPath_mm.GetBounds

        ' The Integer width of the Size is taken as the x spacing in the same units as the module
        ' bounds.
        Dim xAbstand_mm As Decimal = CDec(p_modulabstaende_mm.Width)
        ' alle Module der Liste durchgehen
        For Each modul As PVModul In p_ListePVModule
            ' Modulgrenzen des gerade verwendeten Moduls ermitteln und im grafischen Pfad hinterlegen
            Dim modulRahmen As RectangleF = modul.GetGraphicsPath_mm.GetBounds

            '!!!  Die Module sind nebeneinander, sind gleich groß, y1 = y1´, y2 = y2´ 
            ' Referenz: x1 = x2´ + (xAbstand in pix)   d.h. x2= x1 - x2´> (xAbstand in pix)
            If Abs(modulRahmen.Top - referenzModulRahmen.Top) <= 1 AndAlso Abs(modulRahmen.Bottom - referenzModulRahmen.Bottom) <= 1 Then
                ' Same row means Top and Bottom agree within 1 unit of GetGraphicsPath_mm. The
                ' strict comparison keeps the reference module itself out of the result.
                If modulRahmen.Left < referenzModulRahmen.Left Then
                    Dim test As Decimal = CDec(referenzModulRahmen.Left - modulRahmen.Left)
                    ' test minus the candidate's width is the gap between the two modules, and it
                    ' may differ from zero by up to 1.5 times the x spacing either way. Example:
                    ' width 1000, spacing 20, reference Left 2020, candidate Left 1000 gives test
                    ' 1020, a gap of 20, and 20 <= 30 matches.
                    If test > 0 AndAlso Abs(test - modulRahmen.Width) <= xAbstand_mm * 1.5 Then
                        ' The first matching module in list order is returned, not necessarily the
                        ' nearest one, so with overlapping candidates the list order decides.
                        gesuchtesModul = modul
                        GoTo Ergebnis
                    End If
                End If
            End If

        Next

        ' kein Modul gefunden
        Return Nothing

Ergebnis:
        Return gesuchtesModul
    End Function

    ''' <summary>
    ''' Sucht vom Referenzmodul p_refPVM ausgehend nach rechts das nächste Modul und gibt es zurück
    ''' </summary>
    ''' <param name="p_ListePVModule">Liste aller zu berücksichtigenden Module (inklusive p_refPVM).</param>
    ''' <param name="p_refPVM">Das Referenzmodul von welchem aus nach rechts gesucht wird, und das daher nicht zu den Ergebnismodulen gehört.</param>
    ''' <param name="p_modulabstaende_mm">Die Modulabstände in mm; die Breite gilt als Abstand in x-Richtung.</param>
    ''' <returns>Das nächste gefundene Modul.</returns>
    Public Shared Function getPVModulRechtsVonReferenzModul(ByVal p_ListePVModule As List(Of Controls.PVModul), ByVal p_refPVM As Controls.PVModul, ByVal p_modulabstaende_mm As Size) As Controls.PVModul

        ' inkorrekte Aufrufe abfangen
        If p_refPVM Is Nothing Then Return Nothing

        Dim gesuchtesModul As PVModul

        Dim xAbstand_mm As Decimal = CDec(p_modulabstaende_mm.Width)
        ' Modulgrenzen des Referenzmoduls ermitteln und im grafischen Pfad hinterlegen
        Dim referenzModulRahmen As RectangleF = p_refPVM.GetGraphicsPath_mm.GetBounds
        ' alle Module der Liste durchgehen
        For Each modul As PVModul In p_ListePVModule
            ' Modulgrenzen des gerade verwendeten Moduls ermitteln und im grafischen Pfad hinterlegen
            Dim modulRahmen As RectangleF = modul.GetGraphicsPath_mm.GetBounds

            '!!!  Die Module sind nebeneinander, sind gleich groß, y1 = y1´, y2 = y2´ 
            ' Referenz: x2´ = x1 + (xAbstand in pix)   d.h. x2´-x1> (xAbstand in pix)
            If Abs(modulRahmen.Top - referenzModulRahmen.Top) <= 1 AndAlso Abs(modulRahmen.Bottom - referenzModulRahmen.Bottom) <= 1 Then
                ' Same column tolerance as the left search applies to rows here; the strict
                ' comparison excludes the reference module.
                If referenzModulRahmen.Right < modulRahmen.Right Then
                    Dim test As Decimal = CDec(modulRahmen.Right - referenzModulRahmen.Right)
                    ' Example: width 1000, spacing 20, reference Right 2000, candidate Right 3020
                    ' gives test 1020. The gap is 20, which is within 1.5 x 20 = 30, so it
                    ' matches.
                    If test > 0 AndAlso Abs(test - modulRahmen.Width) <= xAbstand_mm * 1.5 Then
                        gesuchtesModul = modul
                        GoTo Ergebnis
                    End If
                End If
            End If

        Next

        ' kein Modul gefunden
        Return Nothing

Ergebnis:
        Return gesuchtesModul
    End Function

    ''' <summary>
    ''' Sucht vom Referenzmodul p_refPVM ausgehend nach oben das nächste Modul und gibt es zurück
    ''' </summary>
    ''' <param name="p_ListePVModule">Liste aller zu berücksichtigenden Module (inklusive p_refPVM).</param>
    ''' <param name="p_refPVM">Das Referenzmodul von welchem aus nach oben gesucht wird, und das daher nicht zu den Ergebnismodulen gehört.</param>
    ''' <param name="p_modulabstaende_mm">Die Modulabstände in mm; die Höhe gilt als Abstand in y-Richtung.</param>
    ''' <returns>Das nächste gefundene Modul.</returns>
    Public Shared Function getPVModulObenVonReferenzModul(ByVal p_ListePVModule As List(Of Controls.PVModul), ByVal p_refPVM As Controls.PVModul, ByVal p_modulabstaende_mm As Size) As Controls.PVModul

        ' inkorrekte Aufrufe abfangen
        If p_refPVM Is Nothing Then Return Nothing

        Dim gesuchtesModul As PVModul
        ' Modulgrenzen des Referenzmoduls ermitteln und im grafischen Pfad hinterlegen
        Dim referenzModulRahmen As RectangleF = p_refPVM.GetGraphicsPath_mm.GetBounds

        ' The Height of the Size is taken as the y spacing.
        Dim yAbstand_mm As Decimal = CDec(p_modulabstaende_mm.Height)

        ' alle Module der Liste durchgehen
        For Each modul As PVModul In p_ListePVModule
            ' Modulgrenzen des gerade verwendeten Moduls ermitteln und im grafischen Pfad hinterlegen
            Dim modulRahmen As RectangleF = modul.GetGraphicsPath_mm.GetBounds

            '!!!  Die Module sind übereinander, sind gleich groß, x1 = x1´, x2 = x2´ 
            ' Referenz: y1 = y2´ + (yAbstand in pix)   d.h. y1- y2´> (yAbstand in pix)
            If Abs(modulRahmen.Left - referenzModulRahmen.Left) <= 1 AndAlso Abs(modulRahmen.Right - referenzModulRahmen.Right) <= 1 Then
                ' Modules share a column when Left and Right agree within 1 unit; the strict
                ' comparison excludes the reference module.
                If referenzModulRahmen.Top > modulRahmen.Top Then
                    Dim test As Decimal = CDec(Abs(modulRahmen.Top - referenzModulRahmen.Top))
                    ' Example: height 1700, spacing 20, reference Top 1720, candidate Top 0 gives
                    ' test 1720. The gap is 20, which is within 30, so it matches.
                    If test > 0 AndAlso Abs(test - modulRahmen.Height) <= yAbstand_mm * 1.5 Then
                        gesuchtesModul = modul
                        GoTo Ergebnis
                    End If
                End If
            End If

        Next

        ' kein Modul gefunden
        Return Nothing

Ergebnis:
        Return gesuchtesModul
    End Function

    ''' <summary>
    ''' Sucht vom Referenzmodul p_refPVM ausgehend nach unten das nächste Modul und gibt es zurück
    ''' </summary>
    ''' <param name="p_ListePVModule">Liste aller zu berücksichtigenden Module (inklusive p_refPVM).</param>
    ''' <param name="p_refPVM">Das Referenzmodul von welchem aus nach unten gesucht wird, und das daher nicht zu den Ergebnismodulen gehört.</param>
    ''' <param name="p_modulabstaende_mm">Die Modulabstände in mm; die Höhe gilt als Abstand in y-Richtung.</param>
    ''' <returns>Das nächste gefundene Modul.</returns>
    Public Shared Function getPVModulUntenVonReferenzModul(ByVal p_ListePVModule As List(Of Controls.PVModul), ByVal p_refPVM As Controls.PVModul, ByVal p_modulabstaende_mm As Size) As Controls.PVModul

        ' inkorrekte Aufrufe abfangen
        If p_refPVM Is Nothing Then Return Nothing

        Dim gesuchtesModul As PVModul
        Dim yAbstand_mm As Decimal = CDec(p_modulabstaende_mm.Height)
        ' Modulgrenzen des Referenzmoduls ermitteln und im grafischen Pfad hinterlegen
        Dim referenzModulRahmen As RectangleF = p_refPVM.GetGraphicsPath_mm.GetBounds
        ' alle Module der Liste durchgehen
        For Each modul As PVModul In p_ListePVModule
            ' Modulgrenzen des gerade verwendeten Moduls ermitteln und im grafischen Pfad hinterlegen
            Dim modulRahmen As RectangleF = modul.GetGraphicsPath_mm.GetBounds

            '!!!  Die Module sind übereinander, sind gleich groß, x1 = x1´, x2 = x2´ 
            ' Referenz: y2´ = y1 + (yAbstand in pix)   d.h. y2´-y1> (yAbstand in pix)
            If Abs(modulRahmen.Left - referenzModulRahmen.Left) <= 1 AndAlso Abs(modulRahmen.Right - referenzModulRahmen.Right) <= 1 Then
                ' Same column rule as the upward search, measured at the bottom edges.
                If modulRahmen.Bottom > referenzModulRahmen.Bottom Then
                    Dim test As Decimal = CDec(Abs(referenzModulRahmen.Bottom - modulRahmen.Bottom))
                    ' Example: height 1700, spacing 20, reference Bottom 1700, candidate Bottom
                    ' 3420 gives test 1720. The gap is 20, so it matches.
                    If test > 0 AndAlso Abs(test - modulRahmen.Height) <= yAbstand_mm * 1.5 Then
                        gesuchtesModul = modul
                        GoTo Ergebnis
                    End If
                End If
            End If

        Next

        ' kein Modul gefunden
        Return Nothing

Ergebnis:
        Return gesuchtesModul
    End Function

    ''' <summary>
    ''' Sucht unter Angabe einer nummerischen ID in der Liste der PVModul nach dem Modul zurueck 
    ''' </summary>
    ''' <param name="p_id">Die nummerische ID des PVModuls</param>
    ''' <returns>Das gefundene PVModulobjekt (Erfolg) oder Null</returns>
    Public Function getPVModulAusListe(ByVal p_id As Integer) As PVModul
        Dim Ergebnis As PVModul
        For Each modul As PVModul In Me.ListePVModule
            ' The first module with this ID is returned, later duplicates are never reached, and
            ' no match gives Nothing.
            If modul.ID = p_id Then
                Ergebnis = modul
                GoTo Abschluss
            End If
        Next
        Return Nothing
Abschluss:
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Prüft, ob sich die Flächen zweier grafischer Pfade überschneiden.
    ''' </summary>
    ''' <param name="p_g">Das Graphik-Element, und damit der Seiten-Bezug der Pfadkoordinaten</param>
    ''' <param name="p_path1">Das erste zu untersuchende Element</param>
    ''' <param name="p_path2">Das zweite zu untersuchende Element</param>
    ''' <param name="p_bildAusgeben">Wird nicht ausgewertet.</param>
    ''' <returns>Wahr: die Elemente überschneiden sich; Falsch: die Elemente haben keine gemeinsame Fläche</returns>
    Public Function IsGraphicsPathInGraphicsPath( _
                    ByVal p_g As System.Drawing.Graphics, _
                    ByVal p_path1 As System.Drawing.Drawing2D.GraphicsPath, _
                    ByVal p_path2 As System.Drawing.Drawing2D.GraphicsPath, _
                    ByVal p_bildAusgeben As Boolean) As Boolean

        Dim Ergebnis As Boolean


        ' Both paths are converted to filled regions, so overlap is judged by area, not by outline
        ' crossings.
        Using test As New Drawing.Region(p_path1), region2 As New Drawing.Region(p_path2)
            test.Intersect(region2)
            ' IsEmpty is evaluated in the coordinate context of p_g, so both paths must be given in
            ' the coordinates that p_g refers to.
            Ergebnis = Not (test.IsEmpty(p_g))
        End Using

        Return Ergebnis
    End Function

    ''' <summary>
    ''' Gibt als Pfad alle Pfade der Schienen zurueck, sofern vorhanden.
    ''' </summary>
    ''' <returns>Pfad der Schienen</returns>
    Friend Function GetGraphicsPathRails() As GraphicsPath
        ' Grafischer Pfad
        Dim r_ErgebnisPath As New GraphicsPath(FillMode.Winding)

        If Me.ListeSchienen IsNot Nothing Then
            For index = 0 To Me.ListeSchienen.Count - 1
                ' Passing False keeps each rail its own figure. With the Winding mode set at
                ' creation, overlaps between figures wound the same way stay filled instead of
                ' alternating to holes.
                r_ErgebnisPath.AddPath(Me.ListeSchienen(index).GetGraphicsPathRail, False)
            Next
        End If

        ' When there are no rails, an empty path is returned, never Nothing.
        Return r_ErgebnisPath
    End Function


#End Region

End Class
