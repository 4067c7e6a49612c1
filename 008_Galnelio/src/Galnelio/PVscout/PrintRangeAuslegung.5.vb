' Draws circuit-diagram pages for an inverter layout into a fixed-height region, then fills the
' space below with either a cable list or two columns of component data blocks. Both routines
' follow the same flow: set the print region and cursor, draw each component with its wiring, add
' a label when wiring is printed, then close the diagram. The fields m_CursorX and m_CursorY carry
' the position between these calls, so the order of the drawing calls matters. The data blocks
' alternate left and right, and each new row starts at the largest end position recorded for the
' row above.
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung


Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange

#Region "Fields"
#End Region

#Region "Sub"
    ''' <summary>
    ''' Wechselrichter mit Generator und zwei MVY-Stecker.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndZweiMVYStecker(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim breite As Single
        Dim abstand As Single
        Dim rechteck As RectangleF
        Dim i As Integer
        Dim rechteSpalte As Boolean
        Dim versatz As Single
        Dim posY As Single
        Dim untenModule As Single
        Dim untenWR As Single
        Dim untenDCKabel As Single
        Dim untenACKabel As Single
        Dim bereich As RectangleF
        Dim prgAusleg As PrintRangeAuslegung = Me

        ' The height is forced to the diagram height before the region is set. RectangleF is a
        ' structure passed ByVal, so the caller's rectangle keeps its own height. The same height
        ' is later reused as the height of every data block rectangle.
        p_printingArea.Height = Me.m_AuslegungSchaltbildHeight
        Me.setzeDruckbereich(p_printingArea)
        Me.m_CursorY = p_printingArea.Top

        ' Components are drawn in a fixed order: inverter, generator, DC disconnector, MVY plug,
        ' then connection. The Boolean passed first is a literal per component and does not follow
        ' the wiring switch.
        prgAusleg.zeichneWechselrichter(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungWechselrichter(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            ' Labels are drawn only when wiring is printed. The inverter uses the cable-label call
            ' and the other components use the general one.
            prgAusleg.zeichneKabelbeschriftung(PrintEngine.getText(""), p_verkabelungZeichnenDrucken, p_verschaltung)
        End If

        prgAusleg.zeichneGenerator(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungGenerator(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneDCFreischalter(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungDCFreischalter(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneMVYStecker(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungMVYStecker(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneAnschluss(False, p_verschaltung)
        prgAusleg.zeichneVerkabelungAnschluss(False, p_verkabelungZeichnenDrucken)

        prgAusleg.zeichneAbschluss(False)

        ' Moves the cursor past the diagram height plus a gap of 2 and returns X to the left
        ' margin, so the content below starts at the left edge.
        Me.m_CursorY += Me.m_AuslegungSchaltbildHeight + 2.0!
        Me.m_CursorX = Me.m_randLinks
        abstand = 4.0!
        ' Two columns share the width minus a 4-unit gap. For a width of 180, each column is 88
        ' wide and the right column starts 92 further right (versatz).
        breite = (p_printingArea.Width - abstand) / 2.0!

        ' With wiring printed, a cable list replaces all the data blocks.
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneKabelliste(p_verschaltung)
        Else
            posY = Me.m_CursorY
            untenModule = 0.0!
            rechteSpalte = False
            versatz = breite + abstand
            i = 0
            ' Draws one block per distinct module type, taken from the dictionary keys, and passes
            ' that key's value. Blocks appear in the dictionary's enumeration order.
            For Each pvModul As IPVModul In Me.m_DictUnterschiedlichePVModule.Keys
                rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
                bereich = prgAusleg.zeichnePVModule(rechteck, p_verschaltung, Me.m_DictUnterschiedlichePVModule(pvModul), True, rechteSpalte)
                untenModule = Math.Max(bereich.Top, untenModule)
                rechteSpalte = Not rechteSpalte
                ' A row is complete when rechteSpalte flips back to False. Only then does posY
                ' move down, to the largest end recorded among all module blocks so far. The first
                ' block always leaves rechteSpalte True, so the i > 0 test never changes its
                ' outcome.
                If i > 0 AndAlso Not rechteSpalte Then
                    posY = Math.Max(untenModule, posY)
                End If
                i += 1
            Next

            ' The inverter block continues the alternation. With 3 module types, the modules take
            ' left, right and left, so this block goes right and the next row starts at the larger
            ' of untenModule and untenWR. With 2 types it goes left and posY stays put.
            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            bereich = prgAusleg.zeichneWechselrichterDaten(rechteck, p_verschaltung, True, rechteSpalte)
            untenWR = bereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                posY = Math.Max(untenModule, untenWR)
            End If

            ' Continuing the 3-type example, the DC cable block goes left, the AC cable block
            ' right and the plug data left.
            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            bereich = prgAusleg.zeichneKabelDaten(rechteck, p_verschaltung.DCKabel, True, rechteSpalte)
            untenDCKabel = bereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                posY = Math.Max(untenWR, untenDCKabel)
            End If

            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            bereich = prgAusleg.zeichneACKabelDaten(rechteck, p_verschaltung.ACKabel, True, rechteSpalte)
            untenACKabel = bereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                posY = Math.Max(untenDCKabel, untenACKabel)
            End If

            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            ' The area returned for the last block is not used to move posY or the cursor.
            bereich = prgAusleg.zeichneSteckerDaten(rechteck, p_verschaltung.Stecker, True, rechteSpalte)
        End If

        prgAusleg = Nothing
    End Sub

    ''' <summary>
    ''' Wechselrichter mit Generator und DCF und erstem MV.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndErstenMV(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim breite As Single
        Dim abstand As Single
        Dim rechteck As RectangleF
        Dim i As Integer
        Dim rechteSpalte As Boolean
        Dim versatz As Single
        Dim posY As Single
        Dim untenModule As Single
        Dim untenWR As Single
        Dim untenFreischalter As Single
        Dim bereich As RectangleF
        Dim prgAusleg As PrintRangeAuslegung = Me

        ' The region setup matches the two-plug routine, including the forced diagram height that
        ' is reused for the data blocks.
        p_printingArea.Height = Me.m_AuslegungSchaltbildHeight
        Me.setzeDruckbereich(p_printingArea)
        Me.m_CursorY = p_printingArea.Top

        ' Uses the same component order as the two-plug routine. Here only the generator wiring,
        ' the MVY plug and the connection get labels when wiring is printed, and the inverter and
        ' DC disconnector receive False.
        prgAusleg.zeichneWechselrichter(False, p_verschaltung)
        prgAusleg.zeichneVerkabelungWechselrichter(False, p_verkabelungZeichnenDrucken)

        prgAusleg.zeichneGenerator(False, p_verschaltung)
        prgAusleg.zeichneVerkabelungGenerator(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneDCFreischalter(False, p_verschaltung)
        prgAusleg.zeichneVerkabelungDCFreischalter(False, p_verkabelungZeichnenDrucken)

        prgAusleg.zeichneMVYStecker(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungMVYStecker(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneAnschluss(True, p_verschaltung)
        prgAusleg.zeichneVerkabelungAnschluss(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneBeschriftung(PrintEngine.getText(""), p_verschaltung)
        End If

        prgAusleg.zeichneAbschluss(False)

        Me.m_CursorY += Me.m_AuslegungSchaltbildHeight + 2.0!
        Me.m_CursorX = Me.m_randLinks
        abstand = 4.0!
        ' The column split is the same as above: half of the width minus a 4-unit gap per column.
        breite = (p_printingArea.Width - abstand) / 2.0!

        If p_verkabelungZeichnenDrucken Then
            prgAusleg.zeichneKabelliste(p_verschaltung)
        Else
            posY = Me.m_CursorY
            untenModule = 0.0!
            rechteSpalte = False
            versatz = breite + abstand
            i = 0
            ' The module-type loop is identical to the two-plug routine, so rows advance only
            ' after each right-column block.
            For Each pvModul As IPVModul In Me.m_DictUnterschiedlichePVModule.Keys
                rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
                bereich = prgAusleg.zeichnePVModule(rechteck, p_verschaltung, Me.m_DictUnterschiedlichePVModule(pvModul), True, rechteSpalte)
                untenModule = Math.Max(bereich.Top, untenModule)
                rechteSpalte = Not rechteSpalte
                If i > 0 AndAlso Not rechteSpalte Then
                    posY = Math.Max(untenModule, posY)
                End If
                i += 1
            Next

            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            bereich = prgAusleg.zeichneWechselrichterDaten(rechteck, p_verschaltung, True, rechteSpalte)
            untenWR = bereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                posY = Math.Max(untenModule, untenWR)
            End If

            ' The disconnector data takes the place the DC cable had in the other routine, and the
            ' DC cable block ends the list. With one module type the order is module left,
            ' inverter right, disconnector left, DC cable right.
            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            bereich = prgAusleg.zeichneFreischalterDaten(rechteck, p_verschaltung.Freischalter, True, rechteSpalte)
            untenFreischalter = bereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                posY = Math.Max(untenWR, untenFreischalter)
            End If

            rechteck = New RectangleF(CSng(Me.m_CursorX + IIf(rechteSpalte, versatz, 0)), posY, breite, p_printingArea.Height)
            ' The returned area is stored in bereich but not used further.
            bereich = prgAusleg.zeichneKabelDaten(rechteck, p_verschaltung.DCKabel, True, rechteSpalte)
        End If

        prgAusleg = Nothing
    End Sub

#End Region

End Class

End Namespace
