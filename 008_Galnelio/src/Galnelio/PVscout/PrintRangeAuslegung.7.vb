' Draws the wiring-diagram part of the Auslegung print range for a layout with PV generators,
' Y-Stecker, DCF, two MV and an inverter. The public routine fills a header strip with one head
' per component. It then either hands the body to zeichneVerkabelung or places the component boxes
' in two columns, where the Top of each rectangle returned by a drawing call decides where the
' next row starts. The two private routines draw a generator block and a Y-Stecker block on one
' horizontal line, sharing m_CursorX and m_CursorY: each draws from the current m_CursorX and
' leaves it at its own right edge, so a block drawn afterwards continues where the previous one
' stopped.
Imports Galnelio.Auslegung
Imports Galnelio.Druck
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange

#Region "Attribute"

#End Region

#Region "Schaltbild"


#Region "Setting"

#End Region


#Region "Zeichnen"

#End Region


#End Region

#Region "Verschaltung Zeichen"

#Region "Setting"
#End Region


#End Region


#Region "Zeichnen Anlage Schaltbild"

#Region "Setting"


#End Region

#End Region


#Region "Zeichnen Anlage Schaltbild"

#Region "Setting"

#End Region

#End Region


#Region "Zeichnen Schaltbild"

    ''' <summary>
    ''' Zeichnet Wechselrichter mit Generator, DCF, zwei MV und Y-Stecker
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <param name="p_verschaltung"></param>
    ''' <param name="p_verkabelungZeichnenDrucken"></param>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)

        Dim feldWidth As Single
        Dim feldAbstand As Single
        Dim feldRect As RectangleF
        Dim zaehler As Integer
        ' rechteSpalte flips after every placed box and selects the column; zeileY is the Top of
        ' the current row and changes only when the layout wraps back to the left column.
        Dim rechteSpalte As Boolean
        Dim rechteSpalteX As Single
        Dim zeileY As Single
        Dim topGenerator As Single
        Dim topYStecker As Single
        Dim topDCF As Single
        Dim topMV1 As Single
        Dim topMV2 As Single
        Dim gezeichnetRect As RectangleF

        With Me

            ' RectangleF is a structure passed ByVal, so forcing its height to the diagram height
            ' changes only this copy; every field rectangle below reuses this height.
            p_printingArea.Height = m_AuslegungSchaltbildHeight

            ' initialisiereSchaltbild receives the rectangle with the already adjusted height,
            ' which is why the assignment comes first.
            initialisiereSchaltbild(p_printingArea)

            m_CursorY = p_printingArea.Top

#Region "Kopf"

            'Generator
            .zeichneKopfGenerator(True, p_verschaltung)
            ' Every component repeats the same pattern of head, separator and, only in cabling
            ' mode, a header text.
            .zeichneKopfTrennerGenerator(True, p_verkabelungZeichnenDrucken)
            If p_verkabelungZeichnenDrucken Then
                .zeichneKopfTextGenerator(PrintEngine.GetText("Verkabelung n zu Y-Stecker ..."), p_verkabelungZeichnenDrucken, p_verschaltung)
            End If

            'Y-Stecker
            .zeichneKopfYStecker(True, p_verschaltung)
            .zeichneKopfTrennerYStecker(True, p_verkabelungZeichnenDrucken)
            If p_verkabelungZeichnenDrucken Then
                .zeichneKopfTextYStecker(PrintEngine.GetText(""), p_verschaltung)
            End If

            'DCF
            .zeichneKopfDCF(True, p_verschaltung)
            .zeichneKopfTrennerDCF(True, p_verkabelungZeichnenDrucken)
            If p_verkabelungZeichnenDrucken Then
                .zeichneKopfTextDCF(PrintEngine.GetText(""), p_verschaltung)
            End If

            'MV
            .zeichneKopfMV(True, p_verschaltung)
            .zeichneKopfTrennerMV(True, p_verkabelungZeichnenDrucken)
            If p_verkabelungZeichnenDrucken Then
                .zeichneKopfTextMV(PrintEngine.GetText(""), p_verschaltung)
            End If

            'Wechselrichter
            .zeichneKopfWechselrichter(True, p_verschaltung)
            .zeichneKopfTrennerWechselrichter(True, p_verkabelungZeichnenDrucken)
            If p_verkabelungZeichnenDrucken Then
                .zeichneKopfTextWechselrichter(PrintEngine.GetText(""), p_verschaltung)
            End If

            .zeichneKopfRahmen(False)

#End Region

            'neue Zeile unterhalb des Kopfes
            m_CursorY += m_AuslegungSchaltbildHeight + 2
            ' The body starts one header height plus 2 below the area's top and always at the left
            ' border; e.g. height 60 and Top 100 put the first row at 162.
            m_CursorX = m_randLinks

            'zwei Spalten mit Abstand
            feldAbstand = 4
            ' Two equal columns share the width minus the gap: for a width of 200 each column is
            ' 98 wide and the right column starts 102 from the left border.
            feldWidth = (p_printingArea.Width - feldAbstand) / 2

            If p_verkabelungZeichnenDrucken Then

                ' In cabling mode no component boxes are placed here; the whole body is left to
                ' zeichneVerkabelung.
                .zeichneVerkabelung(p_verschaltung)

            Else

                zeileY = m_CursorY
                ' With no PV modules the loop is skipped, the Y-Stecker opens the left column and
                ' topGenerator is never read; with an odd count it is compared with the
                ' Y-Stecker's Top when that row closes.
                topGenerator = 0
                rechteSpalte = False
                rechteSpalteX = feldWidth + feldAbstand
                zaehler = 0

                'alle Generatoren
                For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys

                    ' One generator box is drawn per distinct module key, in dictionary
                    ' enumeration order, and the value stored under that key goes to the drawing
                    ' routine; the IIf offset moves the box into the right column.
                    feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                    gezeichnetRect = .zeichnePVGenerator(feldRect, p_verschaltung, m_DictUnterschiedlichePVModule(pvModul), True, rechteSpalte)

                    ' topGenerator keeps the largest Top over all generators drawn so far, not
                    ' just the current row, and later stands for the generators when the Y-Stecker
                    ' closes a row.
                    topGenerator = Math.Max(gezeichnetRect.Top, topGenerator)

                    rechteSpalte = Not rechteSpalte

                    ' After the first generator the row stays unchanged, so the second generator
                    ' shares its row. A new row begins only when the next generator falls into the
                    ' left column, at the largest Top returned so far. Because of Math.Max, the row
                    ' never moves upwards.
                    If zaehler > 0 AndAlso Not rechteSpalte Then
                        zeileY = Math.Max(topGenerator, zeileY)
                    End If

                    zaehler += 1
                Next

                'Y-Stecker
                feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                ' The remaining boxes continue the same alternation: each takes the column after
                ' the previous box, and when the flag flips back to the left column the row moves
                ' to the larger Top of the two boxes that shared it.
                gezeichnetRect = .zeichneYStecker(feldRect, p_verschaltung, True, rechteSpalte)
                topYStecker = gezeichnetRect.Top
                rechteSpalte = Not rechteSpalte
                If Not rechteSpalte Then
                    ' With one generator the generator is left and the Y-Stecker right, so the row
                    ' closes here; with no generators the Y-Stecker is on the left and this branch
                    ' is skipped.
                    zeileY = Math.Max(topGenerator, topYStecker)
                End If

                'DCF
                feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                gezeichnetRect = .zeichneDCF(feldRect, p_verschaltung.DCFreischalter, True, rechteSpalte)
                topDCF = gezeichnetRect.Top
                rechteSpalte = Not rechteSpalte
                If Not rechteSpalte Then
                    ' With an even generator count, including none, the Y-Stecker and DCF share a
                    ' row and close it here; with an odd count the DCF starts a new row and this
                    ' branch is skipped.
                    zeileY = Math.Max(topYStecker, topDCF)
                End If

                'erster MV
                feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                gezeichnetRect = .zeichneMV1(feldRect, p_verschaltung.MV1, True, rechteSpalte)
                topMV1 = gezeichnetRect.Top
                rechteSpalte = Not rechteSpalte
                If Not rechteSpalte Then
                    ' A DCF/MV1 row is closed here only for an odd generator count; otherwise MV1
                    ' starts a new row on the left.
                    zeileY = Math.Max(topDCF, topMV1)
                End If

                'zweiter MV
                feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                gezeichnetRect = .zeichneMV2(feldRect, p_verschaltung.MV2, True, rechteSpalte)
                topMV2 = gezeichnetRect.Top
                rechteSpalte = Not rechteSpalte
                If Not rechteSpalte Then
                    ' For an even generator count MV1 and MV2 share a row and the inverter opens a
                    ' new left-hand row; for an odd count MV2 is on the left and the inverter
                    ' lands beside it on the same row.
                    zeileY = Math.Max(topMV1, topMV2)
                End If

                'Wechselrichter
                feldRect = New RectangleF(m_CursorX + IIf(rechteSpalte, rechteSpalteX, 0), zeileY, feldWidth, p_printingArea.Height)
                gezeichnetRect = .zeichneWechselrichter(feldRect, p_verschaltung.Wechselrichter, True, rechteSpalte)
                Dim topWechselrichter As Single = gezeichnetRect.Top

            End If

        End With

    End Sub


    '''<summary>
    '''Zeichnet Schaltbild im Printrange Auslegung eines PVGenerators mit Ystecker
    '''</summary>
    Private Sub druckeVerschaltungPVGeneratorSchaltbild(ByVal p_zweiFelder As Boolean, ByVal p_verschaltung As Verschaltung)

        'Groesse eines PVGenerators
        Dim pvGeneratorWidth As Single = berechneSchaltbildBreite(m_AuslegungProcentPVGeneratorWidth)

        'Abstand des Generators zum oberen Rand
        Dim pvGeneratorYBorderMinus As Object = (m_AuslegungSchaltbildHeight - pvGeneratorWidth) / 2

        'Cursor auf Beginn des Generators
        m_CursorX = m_randLinks + m_AuslegungProcentImRahmenOffsetLeftZuPVGenerator * m_AuslegungSchaltbildWidth

        'Hoehe des Dreiecks im PVGenerator
        Dim pvGeneratorDreieckHeight As Single = pvGeneratorWidth / 3

        ' The result is joined to the caption with &, so it is rendered as text after the caption
        ' in both branches.
        Dim steckverteiler As Object = EinzelneVerschaltungsAusgabenZeilenNachKategorieUndStufe(p_verschaltung)

        'Beschriftung
        DrucktextAnPrintRange(m_engine, PrintEngine.GetText(""), m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, pvGeneratorWidth, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleCenter)

        ' In two-field mode the slot of width pvGeneratorWidth holds two smaller squares stacked
        ' vertically and centred horizontally in the slot.
        If p_zweiFelder = True Then

            'Generatorgroesse um richtiges Kleines Feld festzulegen
            Dim kleineGenerator As Single = pvGeneratorWidth * m_AuslegungProcentKleinesFeldZuGrossenFeldSize

            Dim generatorStartX As Single = m_CursorX

            ' For a width of 40 and a small-field ratio of 0.5 the small square is 20 and the
            ' cursor moves 10 to the right of generatorStartX.
            m_CursorX += (pvGeneratorWidth - kleineGenerator) / 2

            'Abstand zwischen PV Felder
            Dim abstand As Object = pvGeneratorWidth * m_AusleungProcentAbstandZwischenPVFelderSize

            ' Here the triangle height is a percentage of the small square instead of the one
            ' third used for a single field.
            pvGeneratorDreieckHeight = kleineGenerator * m_AuslegungProcentDreieckHoeheImPVGenerator

            'oberer Generator
            PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus, kleineGenerator, kleineGenerator)

            'unterer Generator
            PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator + abstand, kleineGenerator, kleineGenerator)

            'Dreieck oberer Generator
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus, m_CursorX + kleineGenerator / 2, m_CursorY + pvGeneratorYBorderMinus + pvGeneratorDreieckHeight)
            ' Each pair of lines forms a V from the top-left corner down to the middle at the
            ' triangle height and back up to the top-right corner.
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX + kleineGenerator / 2, m_CursorY + pvGeneratorYBorderMinus + pvGeneratorDreieckHeight, m_CursorX + kleineGenerator, m_CursorY + pvGeneratorYBorderMinus)

            'Dreieck unterer Generator
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator + abstand, m_CursorX + kleineGenerator / 2, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator + abstand + pvGeneratorDreieckHeight)
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX + kleineGenerator / 2, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator + abstand + pvGeneratorDreieckHeight, m_CursorX + kleineGenerator, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator + abstand)

            'Leitungen zum Ystecker
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX + kleineGenerator, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator / 2, generatorStartX + pvGeneratorWidth, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator / 2)
            ' Each lead leaves a small square's right edge at its vertical middle and runs to the
            ' right edge of the full slot, so the two leads end where a single field would end and
            ' lie kleineGenerator + abstand apart.
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX + kleineGenerator, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator / 2 + abstand + kleineGenerator, generatorStartX + pvGeneratorWidth, m_CursorY + pvGeneratorYBorderMinus + kleineGenerator / 2 + abstand + kleineGenerator)

            ' The following advance adds the remaining margin plus the small square: with 40 and
            ' 20 that is 10 + 20, ending at generatorStartX + 40, the same end point as the
            ' single-field branch.
            DrucktextAnPrintRange(m_engine, PrintEngine.GetText("Ystecker = ") & steckverteiler, m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, pvGeneratorWidth, m_AuslegungSchaltbildHeight), PrintEngine.Alignment.MiddleCenter)

            'neues X
            m_CursorX += (pvGeneratorWidth - kleineGenerator) / 2 + kleineGenerator

        Else

            'ein Generator
            PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus, pvGeneratorWidth, pvGeneratorWidth)

            'Dreieck
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + pvGeneratorYBorderMinus, m_CursorX + pvGeneratorWidth / 2, m_CursorY + pvGeneratorYBorderMinus + pvGeneratorDreieckHeight)
            ' With one field the triangle height is a third of the width, about 13.3 for a width
            ' of 40.
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX + pvGeneratorWidth / 2, m_CursorY + pvGeneratorYBorderMinus + pvGeneratorDreieckHeight, m_CursorX + pvGeneratorWidth, m_CursorY + pvGeneratorYBorderMinus)

            DrucktextAnPrintRange(m_engine, PrintEngine.GetText("Ystecker = ") & steckverteiler, m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, pvGeneratorWidth, m_AuslegungSchaltbildHeight), PrintEngine.Alignment.MiddleCenter)

            'neues X
            m_CursorX += pvGeneratorWidth

        End If

    End Sub


#End Region

    '''<summary>
    '''Y-Stecker mit Strikte Linie, nicht Dash
    ''' </summary>
    Private Sub druckeVerschaltungPVGeneratorYSteckerSchaltbild(ByVal p_periphgerieAnzeigen As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)

        'Breite des Steckverteilers
        Dim steckverteilerWidth As Single = m_AuslegungProcentPVGeneratorYSteckerverteiler1Width * m_AuslegungSchaltbildWidth

        ' Both branches advance m_CursorX by steckverteilerWidth at the end, so a block drawn
        ' afterwards starts at the connector's right end.
        If p_periphgerieAnzeigen = True Then

            'Groesse eines PVGenerators
            Dim pvGeneratorWidth As Single = berechneSchaltbildBreite(m_AuslegungProcentPVGeneratorWidth)

            'Abstand der Leitungen zur Mitte
            Dim linienAbstand As Single = pvGeneratorWidth * m_AusleungProcentAbstandZwischenPVFelderSize / 2
            linienAbstand += pvGeneratorWidth * m_AuslegungProcentKleinesFeldZuGrossenFeldSize / 2

            'obere Leitung
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + m_AuslegungSchaltbildHeight / 2 - linienAbstand, m_CursorX + steckverteilerWidth, m_CursorY + m_AuslegungSchaltbildHeight / 2 - linienAbstand)

            'untere Leitung
            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + m_AuslegungSchaltbildHeight / 2 + linienAbstand, m_CursorX + steckverteilerWidth, m_CursorY + m_AuslegungSchaltbildHeight / 2 + linienAbstand)

            If p_verkabelungZeichnenDrucken = True Then
                ' PrintYStreifen gets half the connector width and the two offsets from the
                ' middle; CInt rounds the offsets to whole numbers using banker's rounding, so
                ' 12.5 becomes 12.
                PrintYStreifen(steckverteilerWidth / 2, CInt(-linienAbstand), CInt(linienAbstand))
            End If

        Else

            ' Without periphery only the connector width is passed on, and no lead spacing is
            ' computed.
            PrintYSteckerOhnePeripherie(steckverteilerWidth)

        End If

        'neues X
        m_CursorX += steckverteilerWidth

    End Sub

End Class
End Namespace
