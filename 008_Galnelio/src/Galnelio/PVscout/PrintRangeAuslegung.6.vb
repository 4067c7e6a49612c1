' Draws the wiring diagram page for an inverter fed by the module generator through a DCF and MV
' stage, in two variants: one with a first MV and a Y-Stecker, and one with two MVs. Both variants
' fix the print area to m_AuslegungSchaltbildHeight and draw the symbol chain with its cables and
' optional labels. They then move m_CursorY below the diagram. Below it they draw either the
' wiring via zeichneVerkabelung or a two-column grid of data blocks. The grid places each block in
' the left or right column and starts a new row at the lowest bottom reached by the row just
' filled.
Imports System.Drawing.Drawing2D
Imports Galnelio.Artikel
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Verschattung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Druck
Imports Galnelio.Sprache

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits Galnelio.PVscout.PrintRange

#Region "Membervariablen"

#End Region

    ''' <summary>
    ''' Draws the variant with a first MV and a Y-Stecker, then either the wiring or the data blocks
    ''' for each distinct module type, the inverter, the DCF, the first MV and the Y-Stecker.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(ByVal p_printingArea As System.Drawing.RectangleF, ByVal p_verschaltung As Auslegung.Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim vausgangspunkt As PrintRangeAuslegung
        Dim breiteSpalte As Single
        Dim abstandSpalten As Single
        Dim versatzNaechsteSpalte As Single
        Dim rectSpalte As RectangleF
        Dim rectErgebnis As RectangleF
        Dim isNextChartColumn As Boolean
        Dim zaehler As Integer
        Dim topZeile As Single
        Dim yNachModulen As Single
        Dim yNachWR As Single
        Dim yNachDCF As Single
        Dim yNachMV As Single

        vausgangspunkt = Me
        ' The height is overwritten here, so every column rectangle built later also gets
        ' m_AuslegungSchaltbildHeight as its height.
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        initialisiereDruckbereich(p_printingArea)
        m_CursorY = p_printingArea.Top

        ' The leading Boolean differs between the two variants: here the Y-Stecker, the single MV
        ' and the MV cable get True, while zeichneZweiMVKabel and zeichneZweiMV get False.
        vausgangspunkt.zeichneYStecker(True, p_verschaltung)
        vausgangspunkt.zeichneYSteckerKabel(True, p_verkabelungZeichnenDrucken)
        ' Labels are drawn only when the wiring is printed, so the data-block layout below shows
        ' the bare symbols.
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteYStecker(Language.Sprachtexte.GetText(""), p_verkabelungZeichnenDrucken, p_verschaltung)
        End If
        vausgangspunkt.zeichneEinenMV(True, p_verschaltung)
        vausgangspunkt.zeichneZweiMVKabel(False, p_verkabelungZeichnenDrucken)
        vausgangspunkt.zeichneZweiMV(False, p_verschaltung)
        vausgangspunkt.zeichneMVKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteMV(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneDCF(True, p_verschaltung)
        vausgangspunkt.zeichneDCFKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteDCF(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneWechselrichter(True, p_verschaltung)
        vausgangspunkt.zeichneWechselrichterKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteWechselrichter(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneNetzanschluss(False)

        ' Moves the cursor past the diagram plus a 2-unit gap, so the blocks below start beneath
        ' it.
        m_CursorY += m_AuslegungSchaltbildHeight + 2.0F
        m_CursorX = m_randLinks

        abstandSpalten = 4.0F
        ' Two equal columns share the width minus the gap, e.g. a width of 180 gives columns of 88
        ' and a right-column offset of 92.
        breiteSpalte = (p_printingArea.Width - abstandSpalten) / 2.0F

        ' The wiring and the data-block grid rule each other out; only one of them is drawn under
        ' the diagram.
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.zeichneVerkabelung(p_verschaltung)
        Else
            topZeile = m_CursorY
            yNachModulen = 0.0F
            isNextChartColumn = False
            versatzNaechsteSpalte = breiteSpalte + abstandSpalten
            zaehler = 0

            ' The dictionary keys are the distinct module types, and each gets its own data block
            ' in key order.
            For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                ' isNextChartColumn picks the column: False places the block at m_CursorX, True
                ' shifts it by versatzNaechsteSpalte.
                rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
                rectErgebnis = vausgangspunkt.zeichneModulDaten(rectSpalte, p_verschaltung, m_DictUnterschiedlichePVModule(pvModul), True, isNextChartColumn)
                ' The Top of the returned rectangle is used as the y below the block, and
                ' yNachModulen keeps the lowest of these over all module blocks.
                yNachModulen = Math.Max(rectErgebnis.Top, yNachModulen)
                isNextChartColumn = Not isNextChartColumn
                ' The first module leaves topZeile as it is, so the second one sits beside it. A
                ' new row begins only when the next block falls into the left column, no higher
                ' than the lowest module block so far.
                If zaehler > 0 AndAlso Not isNextChartColumn Then
                    topZeile = Math.Max(yNachModulen, topZeile)
                End If
                zaehler += 1
            Next

            ' The inverter block takes whichever column the last module block left free, or the
            ' left column at m_CursorY when there are no module types.
            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneWechselrichterDaten(rectSpalte, p_verschaltung, True, isNextChartColumn)
            yNachWR = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            ' A row is closed only after the right column is filled. With one module type, the
            ' inverter sits beside it, so the next row starts below the lower of the two.
            If Not isNextChartColumn Then
                topZeile = Math.Max(yNachModulen, yNachWR)
            End If

            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneDCFDaten(rectSpalte, p_verschaltung.DCF, True, isNextChartColumn)
            yNachDCF = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            ' This fires when the DCF filled the right column, e.g. after two module types put the
            ' inverter on the left, so the row bottom is taken from the inverter and DCF blocks.
            If Not isNextChartColumn Then
                topZeile = Math.Max(yNachWR, yNachDCF)
            End If

            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneMVDaten(rectSpalte, p_verschaltung.ErsterMV, True, isNextChartColumn)
            yNachMV = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            ' If the MV block was on the right, the new row starts below the lower of the DCF and
            ' MV blocks, which sit side by side.
            If Not isNextChartColumn Then
                topZeile = Math.Max(yNachDCF, yNachMV)
            End If

            ' The Y-Stecker block is the last one, so the cursor and row bounds are not updated
            ' after it.
            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneYSteckerDaten(rectSpalte, p_verschaltung.YStecker, True, isNextChartColumn)
            Dim yNachYStecker As Single = rectErgebnis.Top
        End If

        ' vausgangspunkt only refers to Me, so clearing it leaves the object itself untouched.
        vausgangspunkt = Nothing
    End Sub

    ''' <summary>
    ''' Draws the variant with two MVs and no Y-Stecker, using the same two-column layout. The last
    ''' data block is the second MV instead of the Y-Stecker.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndZweiMV(ByVal p_printingArea As System.Drawing.RectangleF, ByVal p_verschaltung As Auslegung.Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim vausgangspunkt As PrintRangeAuslegung
        Dim breiteSpalte As Single
        Dim abstandSpalten As Single
        Dim versatzNaechsteSpalte As Single
        Dim rectSpalte As RectangleF
        Dim rectErgebnis As RectangleF
        Dim isNextChartColumn As Boolean
        Dim zaehler As Integer
        Dim topZeile As Single
        Dim yNachModulen As Single
        Dim yNachWR As Single
        Dim yNachDCF As Single
        Dim yNachErstemMV As Single

        vausgangspunkt = Me
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        initialisiereDruckbereich(p_printingArea)
        m_CursorY = p_printingArea.Top

        ' Here the Y-Stecker, its cable and the single MV get False, while the two-MV cable, the
        ' two MVs and the MV cable get True, the reverse of the other variant.
        vausgangspunkt.zeichneYStecker(False, p_verschaltung)
        vausgangspunkt.zeichneYSteckerKabel(False, p_verkabelungZeichnenDrucken)
        vausgangspunkt.zeichneEinenMV(False, p_verschaltung)
        vausgangspunkt.zeichneZweiMVKabel(True, p_verkabelungZeichnenDrucken)
        ' Unlike the other variant, the labels go on the two-MV cable and on the two MVs instead
        ' of on the Y-Stecker and the single MV.
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteZweiMVKabel(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneZweiMV(True, p_verschaltung)
        vausgangspunkt.zeichneMVKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteZweiMV(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneDCF(True, p_verschaltung)
        vausgangspunkt.zeichneDCFKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteDCF(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneWechselrichter(True, p_verschaltung)
        vausgangspunkt.zeichneWechselrichterKabel(True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.beschrifteWechselrichter(Language.Sprachtexte.GetText(""), p_verschaltung)
        End If
        vausgangspunkt.zeichneNetzanschluss(False)

        ' Same 2-unit gap below the diagram as in the first variant, so both variants start their
        ' blocks at the same offset.
        m_CursorY += m_AuslegungSchaltbildHeight + 2.0F
        m_CursorX = m_randLinks

        abstandSpalten = 4.0F
        breiteSpalte = (p_printingArea.Width - abstandSpalten) / 2.0F

        If p_verkabelungZeichnenDrucken Then
            vausgangspunkt.zeichneVerkabelung(p_verschaltung)
        Else
            topZeile = m_CursorY
            yNachModulen = 0.0F
            isNextChartColumn = False
            versatzNaechsteSpalte = breiteSpalte + abstandSpalten
            zaehler = 0

            ' The module loop matches the first variant: each second block closes a row at the
            ' lowest bottom reached by the module blocks so far.
            For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
                rectErgebnis = vausgangspunkt.zeichneModulDaten(rectSpalte, p_verschaltung, m_DictUnterschiedlichePVModule(pvModul), True, isNextChartColumn)
                yNachModulen = Math.Max(rectErgebnis.Top, yNachModulen)
                isNextChartColumn = Not isNextChartColumn
                If zaehler > 0 AndAlso Not isNextChartColumn Then
                    topZeile = Math.Max(yNachModulen, topZeile)
                End If
                zaehler += 1
            Next

            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneWechselrichterDaten(rectSpalte, p_verschaltung, True, isNextChartColumn)
            yNachWR = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            ' With an odd number of module types, the inverter block fills the right column and
            ' the row bottom includes every module block.
            If Not isNextChartColumn Then
                topZeile = Math.Max(yNachModulen, yNachWR)
            End If

            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneDCFDaten(rectSpalte, p_verschaltung.DCF, True, isNextChartColumn)
            yNachDCF = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            ' The order of the Math.Max arguments differs from the first variant, but the result
            ' is the same lower edge of the inverter and DCF row.
            If Not isNextChartColumn Then
                topZeile = Math.Max(yNachDCF, yNachWR)
            End If

            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneMVDaten(rectSpalte, p_verschaltung.ErsterMV, True, isNextChartColumn)
            yNachErstemMV = rectErgebnis.Top
            isNextChartColumn = Not isNextChartColumn
            If Not isNextChartColumn Then
                ' After the first MV fills the right column, the second MV starts a new row below
                ' the lower of the DCF and first MV blocks.
                topZeile = Math.Max(yNachErstemMV, yNachDCF)
            End If

            ' The second MV block ends the grid, and its Top is not carried into m_CursorY.
            rectSpalte = New RectangleF(CSng(m_CursorX + IIf(isNextChartColumn, versatzNaechsteSpalte, 0)), topZeile, breiteSpalte, p_printingArea.Height)
            rectErgebnis = vausgangspunkt.zeichneZweitenMVDaten(rectSpalte, p_verschaltung.ZweiterMV, True, isNextChartColumn)
            Dim yNachZweitemMV As Single = rectErgebnis.Top
        End If

        vausgangspunkt = Nothing
    End Sub
End Class
End Namespace
