' Draws the circuit-diagram part of a printout. For one Verschaltung it collects the distinct PV
' module types from the roof list, picks one of twelve drawing routines, and then moves the
' vertical cursor down by one diagram height plus spacing. zeichneWrMitGenerator draws the
' inverter-side chain inside a fixed-height frame and then lays out one nameplate per distinct
' module in two columns. That layout reads the module dictionary that zeichneVerschaltungsBlock
' builds. m_CursorX and m_CursorY are shared positions that each drawing step reads and moves.
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Infragistics.Documents.Report.Document
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Ausgabe
Imports Galnelio.Auslegung.Anschlussklemme
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange


    ''' <summary>
    ''' Folgender Programmcode kümmert sich darum, dass Verschaltungen, WRs und Generatoren auf dem Blatt Papier untereinander eingezeichnet werden.
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub zeichneVerschaltungsBlock(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        With p_verschaltung
            ' A fresh dictionary is made on every call so module types from an earlier
            ' Verschaltung are not carried over. Each key is a module and its value is the MPP
            ' index of the first roof that uses it.
            m_DictUnterschiedlichePVModule = New Dictionary(Of IPVModul, Integer)

            ' With several roofs, roofs without a module and modules already recorded are skipped.
            ' For example, roofs with MPP 0, 1 and 2, where 0 and 2 share a module, give two
            ' entries mapped to 0 and 1. Duplicates are detected by the keys' equality.
            If ModPVscout.getDachInfoListe().Count > 1 Then

                For Each tmpdach As DachInfo In ModPVscout.getDachInfoListe

                    If .PvModule(tmpdach.MPP) Is Nothing Then
                        Continue For
                    ElseIf m_DictUnterschiedlichePVModule.ContainsKey(.PvModule(tmpdach.MPP)) Then
                        Continue For
                    Else
                        m_DictUnterschiedlichePVModule.Add(.PvModule(tmpdach.MPP), tmpdach.MPP)
                    End If
                Next

            ' This single-roof branch reads index 0 directly, so it expects the list to hold at
            ' least one roof.
            ElseIf .PvModule(ModPVscout.getDachInfoListe(0).MPP) IsNot Nothing Then
                m_DictUnterschiedlichePVModule.Add(.PvModule(ModPVscout.getDachInfoListe(0).MPP), ModPVscout.getDachInfoListe(0).MPP)
            End If

            ' The generator, inverter, DC disconnector and MPP tests choose one of twelve
            ' routines. The inverter test is only made when a generator is present.
            If istBelegt(.Generator) Then
                If istBelegt(.Wechselrichter) Then
                    If hatEintraege(.DCFreischalter) Then
                        If .HatMPP Then
                            zeichneWrGeneratorMitFreischalterUndMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        Else
                            zeichneWrGeneratorMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        End If
                    Else
                        If .HatMPP Then
                            zeichneWrGeneratorMitMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        Else
                            zeichneWrGenerator(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        End If
                    End If
                Else
                    If hatEintraege(.DCFreischalter) Then
                        If .HatMPP Then
                            zeichneGeneratorMitFreischalterUndMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        Else
                            zeichneGeneratorMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        End If
                    Else
                        If .HatMPP Then
                            zeichneGeneratorMitMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        Else
                            zeichneGenerator(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                        End If
                    End If
                End If
            Else
                If hatEintraege(.DCFreischalter) Then
                    If .HatMPP Then
                        zeichneVerschaltungMitFreischalterUndMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                    Else
                        zeichneVerschaltungMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                    End If
                Else
                    If .HatMPP Then
                        zeichneVerschaltungMitMPP(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                    Else
                        zeichneVerschaltung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
                    End If
                End If
            End If
        End With

        ' The cursor moves after whichever routine ran, so the next block starts one diagram
        ' height plus the gap lower.
        m_CursorY += m_AuslegungSchaltbildOffsetZwischenSchaltbildern + m_AuslegungSchaltbildHeight


    End Sub


    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub druckeAuslegungRahmen(ByVal p_printingArea As RectangleF)
        ' The Using block disposes the pen as soon as the frame has been drawn.
        Using rahmenPen As New Pen(Color.Black, 0.1F)
            Druckhelfer.DrawRectangle(g, rahmenPen, p_printingArea)
        End Using
    End Sub

    ''' <summary>
    ''' gibt die Anzahl der PVModule einer Verschaltung zurück
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Function getAnzahlPVModuleVonVerschaltung(ByVal p_verschlatung As Verschaltung) As Integer
        ' Returning Nothing from an Integer function yields 0, so a missing Verschaltung counts as
        ' zero modules.
        If p_verschlatung Is Nothing Then Return Nothing
        Dim tmp As Global.Datentypen.Anschlussklemme() = p_verschlatung.Anschlussklemmen.ToArray()
        Dim ret As Integer = 0
        ' Null terminals are skipped, and the result is the sum of getAnzahlModule over the rest.
        For Each akl As Global.Datentypen.Anschlussklemme In tmp
            If akl IsNot Nothing Then
                ret += akl.getAnzahlModule
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' gibt die Anzahl der DC-Freischalter einer Verschaltung zurück
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Function getAnzahlDCFreischalterVonVerschaltung(ByVal p_verschlatung As Verschaltung) As Integer
        ' Only a positive count is returned. Otherwise the function ends without a Return, which
        ' in Visual Basic gives the Integer default 0.
        If p_verschlatung IsNot Nothing AndAlso p_verschlatung.DCFreischalter IsNot Nothing AndAlso p_verschlatung.DCFreischalter.Anzahl > 0 Then
            Return p_verschlatung.DCFreischalter.Anzahl
        End If
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Function berechneMaximaleBreiteUndHoehe(ByVal p_procentWidth As Single) As Single
        ' The bottom labelling offset is subtracted twice from the diagram height. The width share
        ' is then taken of the diagram width, and the smaller value wins. For example, height 60,
        ' offset 5, share 0.25 and width 180 give min(50, 45) = 45.
        Dim maxHeight = m_AuslegungSchaltbildHeight - m_AuslegungImRahmenOffsetBottomFuerBeschriftung - m_AuslegungImRahmenOffsetBottomFuerBeschriftung
        Dim maxWidth = p_procentWidth * m_AuslegungSchaltbildWidth

        Return Math.Min(maxHeight, maxWidth)
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Function berechneMaximaleHoehe() As Single
        ' This is the same height limit as in berechneMaximaleBreiteUndHoehe, but without the
        ' width cap.
        Return m_AuslegungSchaltbildHeight - m_AuslegungImRahmenOffsetBottomFuerBeschriftung - m_AuslegungImRahmenOffsetBottomFuerBeschriftung
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Public Overridable Sub zeichneWrMitGenerator(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        With Me
            ' The area is cut to one diagram height before the frame is drawn, and the cursor
            ' restarts at the frame's top.
            p_printingArea.Height = m_AuslegungSchaltbildHeight
            druckeAuslegungRahmen(p_printingArea)
            m_CursorY = p_printingArea.Top

            ' Components are drawn in chain order: inverter, DC disconnector, meter, fuse and grid
            ' connection, each followed by its wiring. Only the meter wiring is passed True as its
            ' first argument.
            .zeichneWechselrichter(False, p_verschaltung)
            .zeichneWechselrichterVerkabelung(False, p_verkabelungZeichnenDrucken)
            .zeichneDCFreischalter(False, p_verschaltung)
            .zeichneDCFreischalterVerkabelung(False, p_verkabelungZeichnenDrucken)
            .zeichneZaehler(False, p_verschaltung)
            .zeichneZaehlerVerkabelung(True, p_verkabelungZeichnenDrucken)

            ' The Auslegung caption is added only when the wiring flag is set.
            If p_verkabelungZeichnenDrucken Then
                .bezeichneVerschaltung(Druckhelfer.getText(Messages.Auslegung), p_verschaltung)
            End If

            .zeichneSicherung(False, p_verschaltung)
            .zeichneSicherungVerkabelung(False, p_verkabelungZeichnenDrucken)
            .zeichneNetzanschluss(False, p_verschaltung)
            .zeichneNetzanschlussVerkabelung(False, p_verkabelungZeichnenDrucken)
            .zeichneLegende(False)

            ' The cursor goes below the frame with a gap of 2 units and returns to the left margin
            ' for the module area.
            m_CursorY += m_AuslegungSchaltbildHeight + 2.0F
            m_CursorX = m_randLinks

            ' The two columns share the width minus a 4-unit gap. For example, width 180 gives
            ' columns 88 wide, with the right one starting 92 units in.
            Dim pvprintingWidth As Single = 4
            Dim pvModulBreite As Single = (p_printingArea.Width - pvprintingWidth) / 2.0F

            ' With the wiring flag only the generator caption is drawn. Otherwise every distinct
            ' module type gets its own nameplate.
            If p_verkabelungZeichnenDrucken Then
                .bezeichneGenerator(p_verschaltung)
            Else
                Dim pvmodulePrintArea As Single = m_CursorY
                Dim maxOberkante As Single = 0.0F
                Dim nextX As Boolean = False
                Dim versatzX As Single = pvModulBreite + pvprintingWidth
                Dim anzahl As Integer = 0

                Dim pvPrintArea As RectangleF
                Dim rectpv As RectangleF

                For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                    ' The left column starts at m_CursorX and the right one is shifted by the
                    ' column width plus the gap. The MPP index stored for the module is passed on.
                    pvPrintArea = New RectangleF(CSng(m_CursorX + IIf(nextX, versatzX, 0)), pvmodulePrintArea, pvModulBreite, p_printingArea.Height)
                    rectpv = .zeichnePVmodulschild(pvPrintArea, p_verschaltung, m_DictUnterschiedlichePVModule(pvModul), True, nextX)

                    ' Trace with three modules: the first goes left and the second right, both at
                    ' the starting y. After the second, the row drops to the largest returned top
                    ' edge, so the third starts a new left column there.
                    maxOberkante = Math.Max(rectpv.Top, maxOberkante)

                    nextX = Not nextX
                    ' The y position is held for the first module. A new row begins only when the
                    ' next label falls into the left column, at the largest top edge returned so
                    ' far; Math.Max keeps it from moving back up.
                    If anzahl > 0 AndAlso Not nextX Then
                        pvmodulePrintArea = Math.Max(maxOberkante, pvmodulePrintArea)
                    End If
                    anzahl += 1
                Next

                ' After the loop, this area is the next free slot: the column given by the last
                ' toggle and the current row.
                pvPrintArea = New RectangleF(CSng(m_CursorX + IIf(nextX, versatzX, 0)), pvmodulePrintArea, pvModulBreite, p_printingArea.Height)

                ' The module captions go into that slot, directly after the last nameplate.
                .bezeichnePVModule(pvPrintArea, p_verschaltung, True, nextX)
            End If
        End With

    End Sub

End Class
End Namespace
