' Draws a page section for an inverter configuration: a schematic strip built from a fixed
' sequence of component and wiring calls, followed either by a cabling list or by a two-column
' grid of component blocks. Both methods rely on shared class state: m_CursorY is set to the area
' top before the schematic calls, then advanced past the strip, and m_CursorX is reset to
' m_randLinks before the lower part. The grid places each block in the left or right column and
' uses the Top of the RectangleF each drawing call returns to decide where the next row starts.
' The first method ends with generator and DC feeder blocks, the second with an MV block.
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Elektrik
Namespace Galnelio.PVscout

Partial Public Class PrintRangeAuslegung
    Inherits PrintRange

#Region "Member"

#End Region

    ''' <summary>
    ''' Für Wechselrichter mit Generator-Funktion und DC-Feeder Verkabelung
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <param name="p_verschaltung"></param>
    ''' <param name="p_verkabelungZeichnenDrucken"></param>
    ''' <remarks></remarks>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndYStecker(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        ' RectangleF is a structure passed ByVal, so forcing the height only changes this local
        ' copy; the caller's rectangle is untouched, and this height is reused for every block
        ' area below.
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        zeichneSchaltbildHintergrund(p_printingArea)
        ' The schematic calls run in this order from the top of the area; the ...Stecknummer calls
        ' run only when p_verkabelungZeichnenDrucken is set.
        m_CursorY = p_printingArea.Top
        zeichneSchaltbildGenerator(True, p_verschaltung)
        zeichneVerdrahtungGenerator(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            zeichenDCFeederStecknummerDrucken(PrintEngine.getText("lblStringEinspeisung"), p_verkabelungZeichnenDrucken, p_verschaltung)
        End If
        zeichneSchaltbildDCFeeder(True, p_verschaltung)
        zeichneVerdrahtungKabelFeederZuWR(False, p_verkabelungZeichnenDrucken)
        zeichneSchaltbildImageEmpty(False, p_verschaltung)
        zeichenY3SteckersVonWrNachGC(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            zeichneGeneratorDC3StecknummerDrucken(PrintEngine.getText("lblStringEinspeisung"), p_verschaltung)
        End If
        zeichneSchaltbildYStecker(False, p_verschaltung)
        zeichneVerdrahtungYStecker(False, p_verkabelungZeichnenDrucken)
        zeichneSchaltbildMV(True, p_verschaltung)
        zeichneVerdrahtungKabelFeederZuMV(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            zeichenY3StecknummerDrucken(PrintEngine.getText("lblStringEinspeisung"), p_verschaltung)
        End If
        zeichneSchaltbildLegende(False)
        ' Moves past the strip plus a gap of 2 and returns X to the left margin, so the list or
        ' grid starts below the strip.
        m_CursorY += m_AuslegungSchaltbildHeight + 2
        m_CursorX = m_randLinks

        Dim breite As Single = 4
        ' Two equal columns separated by a 4-unit gap; a width of 204 gives columns of 100, with
        ' the right column starting 104 to the right of m_CursorX.
        Dim spacer As Single = (p_printingArea.Width - breite) / 2

        ' With wiring printing on, the cabling list replaces the whole block grid.
        If p_verkabelungZeichnenDrucken Then
            zeichneVerkabelungsliste(p_verschaltung)
        Else
            Dim top As Single = m_CursorY
            Dim maxTopStrings As Single = 0
            Dim istRechts As Boolean = False
            Dim rechts As Single = spacer + breite
            Dim stringNr As Integer = 0
            Dim zeichenBereich As RectangleF
            Dim newZeichnungsNachfolger As RectangleF

            For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys ' Durchläuft alle verschiedenen PV-Modulgruppen, die für Strings an einen Wechselrichter angeschlossen werden
                ' Blocks alternate left, right, left; X comes from istRechts, and Y comes from
                ' top, which both cells of a row share.
                zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
                newZeichnungsNachfolger = zeichneStringsForPVModul(zeichenBereich, p_verschaltung, m_DictUnterschiedlichePVModule.Item(pvModul), True, istRechts)
                maxTopStrings = Math.Max(newZeichnungsNachfolger.Top, maxTopStrings)
                istRechts = Not istRechts
                ' Top only advances once a row is complete, so each right-column group shares
                ' its row with the group to its left. A new row starts no higher than the lowest
                ' successor top seen so far.
                If Not istRechts Then
                    top = Math.Max(maxTopStrings, top)
                End If
                stringNr += 1
            Next

            ' The inverter block takes the next free cell after the module groups. With three
            ' groups, G1 goes left, G2 right, top advances, and G3 goes left, so the inverter goes
            ' right beside G3 at the same top.
            zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
            newZeichnungsNachfolger = zeichneWR(zeichenBereich, p_verschaltung, True, istRechts)
            Dim topWR As Single = newZeichnungsNachfolger.Top
            istRechts = Not istRechts
            ' Top advances only when the inverter closed a row; that row's left cell was a module
            ' group, so both maxTopStrings and topWR count.
            If Not istRechts Then
                top = Math.Max(maxTopStrings, topWR)
            End If

            zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
            newZeichnungsNachfolger = zeichneGenerator(zeichenBereich, p_verschaltung.Generator, True, istRechts)
            Dim topGenerator As Single = newZeichnungsNachfolger.Top
            istRechts = Not istRechts
            ' Reached only when the generator sat in the right column, so its row partner was the
            ' inverter and only those two tops matter. In the three-group example the generator
            ' lands left, no update happens, and the DC feeder shares its row.
            If Not istRechts Then
                top = Math.Max(topWR, topGenerator)
            End If

            ' The DC feeder takes the last cell, left or right depending on how many blocks came
            ' before it.
            zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
            zeichneDCFeeder(zeichenBereich, p_verschaltung.DCFeeder, True, istRechts)
        End If

    End Sub


    ''' <summary>
    ''' Fpr Wechselrichter Generator Funktion und MV Anschluss
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <param name="p_verschaltung"></param>
    ''' <param name="p_verkabelungZeichnenDrucken"></param>
    ''' <remarks></remarks>
    Public Overridable Sub zeichneWrMitGeneratorUndErstenMV(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        ' Same local height override and strip sequence pattern as above, with the MV plug-number
        ' calls instead of the generator ones.
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        zeichneSchaltbildHintergrund(p_printingArea)
        m_CursorY = p_printingArea.Top
        zeichneSchaltbildGenerator(False, p_verschaltung)
        zeichneVerdrahtungGenerator(False, p_verkabelungZeichnenDrucken)
        zeichneSchaltbildDCFeeder(False, p_verschaltung)
        zeichneVerdrahtungKabelFeederZuWR(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            zeichneMVStecknummerDrucken(PrintEngine.getText("lblStringEinspeisung"), p_verschaltung)
        End If
        zeichneSchaltbildImageEmpty(False, p_verschaltung)
        zeichenY3SteckersVonWrNachGC(False, p_verkabelungZeichnenDrucken)
        zeichneSchaltbildYStecker(True, p_verschaltung)
        zeichneVerdrahtungYStecker(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            zeichneMVY3StecknummerDrucken(PrintEngine.getText("lblStringEinspeisung"), p_verschaltung)
        End If
        zeichneSchaltbildMV(False, p_verschaltung)
        zeichneVerdrahtungKabelFeederZuMV(True, p_verkabelungZeichnenDrucken)
        zeichneSchaltbildLegende(False)
        ' As above, the lower part starts a gap of 2 below the strip, at the left margin.
        m_CursorY += m_AuslegungSchaltbildHeight + 2
        m_CursorX = m_randLinks

        Dim breite As Single = 4
        Dim spacer As Single = (p_printingArea.Width - breite) / 2

        ' As above, the cabling list replaces the block grid when wiring is printed.
        If p_verkabelungZeichnenDrucken Then
            zeichneVerkabelungsliste(p_verschaltung)
        Else
            Dim top As Single = m_CursorY
            Dim maxTopStrings As Single = 0
            Dim istRechts As Boolean = False
            Dim rechts As Single = spacer + breite
            Dim stringNr As Integer = 0
            Dim zeichenBereich As RectangleF
            Dim newZeichnungsNachfolger As RectangleF

            For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys ' Durchläuft alle verschiedenen PV-Modulgruppen, die für Strings an einen Wechselrichter angeschlossen werden
                zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
                newZeichnungsNachfolger = zeichneStringsForPVModul(zeichenBereich, p_verschaltung, m_DictUnterschiedlichePVModule.Item(pvModul), True, istRechts)
                maxTopStrings = Math.Max(newZeichnungsNachfolger.Top, maxTopStrings)
                istRechts = Not istRechts
                ' As above, top only advances once a row is complete.
                If Not istRechts Then
                    top = Math.Max(maxTopStrings, top)
                End If
                stringNr += 1
            Next

            ' Placement follows the same alternation. With one group the inverter goes right
            ' beside it. With two groups it goes left in a new row.
            zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
            newZeichnungsNachfolger = zeichneWR(zeichenBereich, p_verschaltung, True, istRechts)
            Dim topWR As Single = newZeichnungsNachfolger.Top
            istRechts = Not istRechts
            ' Top advances only when the inverter filled the right cell of a row.
            If Not istRechts Then
                top = Math.Max(maxTopStrings, topWR)
            End If

            zeichenBereich = New RectangleF(m_CursorX + IIf(istRechts, rechts, 0), top, spacer, p_printingArea.Height)
            ' The MV block takes the final cell. With an odd number of groups the inverter sat
            ' right, so MV starts a new row at the left. Otherwise MV goes right, in the
            ' inverter's row.
            zeichneMV(zeichenBereich, p_verschaltung.MV, True, istRechts)
        End If

    End Sub

End Class

End Namespace
