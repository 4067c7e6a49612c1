' Draws one horizontal row of a wiring schematic for printing, section by section from the
' Y_Stecker through Modulverteiler2, Modulverteiler1 and the DC Trennschalter to the
' Wechselrichter, with connecting segments in between. Each drawing method takes its width as a
' fraction of m_AuslegungSchaltbildWidth (or from berechneBreite), draws at m_CursorX/m_CursorY
' and then advances m_CursorX by that width. The cursor is therefore shared state, and the methods
' must be called in left-to-right order. When peripherals are hidden, a component collapses to a
' plain mid-height line of the same width, so later sections keep their positions. Connecting
' segments can carry a shield half-circle at their midpoint.
Imports Galnelio.Druck

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits Galnelio.PVscout.PrintRange

#Region "Member"

#End Region

    ''' <summary>
    ''' Draws the Y_Stecker either as a label, a distributor count and two converging lines, or as a
    ''' plain line when peripherals are hidden; both branches consume the same width.
    ''' </summary>
    Private Sub druckeVerschaltungYSteckerSchaltbild(p_periphgerieAnzeigen As Boolean, p_verschaltung As Auslegung.Verschaltung)
        Dim p_width As Single = m_AuslegungProcentYSteckerWidth * m_AuslegungSchaltbildWidth

        If (p_periphgerieAnzeigen) Then

            PrintEngine.doPrintText(PrintEngine.getText(27790), m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, p_width, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleCenter)

            PrintEngine.doPrintText(PrintEngine.getText(27746) & CStr(p_verschaltung.Y_Stecker.AnzahlVerteiler), m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, p_width, m_AuslegungSchaltbildHeight), PrintEngine.Alignment.MiddleCenter)

            Dim pvGenFlaeche As Single = berechneBreite(m_AuslegungProcentPVGeneratorWidth)

            ' The offset sets how far above and below the centre the two lines start at the left
            ' edge before meeting at the centre of the right edge. With pvGenFlaeche 100, a gap
            ' fraction of 0.1 and a small-field fraction of 0.2, the offset is 5 + 10 = 15.
            Dim p_offsetStrich As Single = pvGenFlaeche * m_AusleungProcentAbstandZwischenPVFelderSize / 2
            p_offsetStrich += pvGenFlaeche * m_AuslegungProcentKleinesFeldZuGrossenFeldSize / 2

            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + (m_AuslegungSchaltbildHeight / 2) - p_offsetStrich, m_CursorX + p_width, m_CursorY + (m_AuslegungSchaltbildHeight / 2))

            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + (m_AuslegungSchaltbildHeight / 2) + p_offsetStrich, m_CursorX + p_width, m_CursorY + (m_AuslegungSchaltbildHeight / 2))

        Else

            Me.zeichneVerbindungsStreckeZwischenPherepherie(p_width)
        End If

        ' Advances the shared cursor so the next section starts where this one ends.
        Me.m_CursorX += p_width

    End Sub

    ''' <summary>
    ''' Draws a connecting segment; the shield half-circle at its middle appears only when both
    ''' drawing and the section's active flag are set.
    ''' </summary>
    Private Sub druckeVerschaltungYSteckerModulverteiler2Schaltbild(p_verKabelungsStreckeAktiv As Boolean, p_verkabelungZeichnenDrucken As Boolean)
        Dim p_width As Single = m_AuslegungProcentYSteckerModulverteiler2Width * m_AuslegungSchaltbildWidth

        Me.zeichneVerbindungsStreckeZwischenPherepherie(p_width)

        If (p_verkabelungZeichnenDrucken) Then

            If (p_verKabelungsStreckeAktiv) Then

                Me.zeichneSchirmungsHalbkreis(p_width / 2)

            End If

        End If

        Me.m_CursorX += p_width

    End Sub


    ''' <summary>
    ''' AnzahlVerteilerStr is untyped (Object) and defaults to 0 when Modulverteiler2 is Nothing.
    ''' CStr then gives "0", which zeichenVerteilerX suppresses, so no count is printed.
    ''' </summary>
    Private Sub druckeVerschaltungModulverteiler2Schaltbild(p_periphgerieAnzeigen As Boolean, p_verschaltung As Auslegung.Verschaltung)

        Dim AnzahlVerteilerStr

        AnzahlVerteilerStr = 0
        If (p_verschaltung.Modulverteiler2 IsNot Nothing) Then
            AnzahlVerteilerStr = p_verschaltung.Modulverteiler2.AnzahlVerteiler
        End If
        ' Passes False for squares, so the box height comes from getVerteilerHoehe rather than the
        ' width.
        zeichenVerteilerX(p_periphgerieAnzeigen, PrintEngine.getText(27848) & "Y-String", m_AuslegungProcentModulverteiler2Width, False, CStr(AnzahlVerteilerStr))

    End Sub

    Private Sub druckeVerschaltungModulverteiler2Modulverteiler1Schaltbild(p_verKabelungsStreckeAktiv As Boolean, p_verkabelungZeichnenDrucken As Boolean)

        Dim p_width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth

        Me.zeichneVerbindungsStreckeZwischenPherepherie(p_width)

        If (p_verkabelungZeichnenDrucken) Then
            If (p_verKabelungsStreckeAktiv) Then
                Me.zeichneSchirmungsHalbkreis(p_width / 2)
            End If
        End If

        Me.m_CursorX += p_width

    End Sub


    ''' <summary>
    ''' Same pattern as the Modulverteiler2 section, but reads Modulverteiler1 and uses its own
    ''' width fraction and label suffix.
    ''' </summary>
    Private Sub druckeVerschaltungModulverteiler1Schaltbild(p_periphgerieAnzeigen As Boolean, p_verschaltung As Auslegung.Verschaltung)

        Dim AnzahlVerteilerStr

        AnzahlVerteilerStr = 0
        If (p_verschaltung.Modulverteiler1 IsNot Nothing) Then
            AnzahlVerteilerStr = p_verschaltung.Modulverteiler1.AnzahlVerteiler
        End If
        zeichenVerteilerX(p_periphgerieAnzeigen, PrintEngine.getText(27848) & "Modulverteiler", m_AuslegungProcentModulverteiler1Width, False, CStr(AnzahlVerteilerStr))

    End Sub

    Private Sub druckeVerschaltungModulverteiler1DCTrennschalterSchaltbild(p_verKabelungsStreckeAktiv As Boolean, p_verkabelungZeichnenDrucken As Boolean)

        Dim p_width As Single = m_AuslegungProcentModulverteiler1DCTrennschalterWidth * m_AuslegungSchaltbildWidth

        zeichneVerbindungsStreckeZwischenPherepherie(p_width)

        If (p_verkabelungZeichnenDrucken) Then
            If (p_verKabelungsStreckeAktiv) Then

                zeichneSchirmungsHalbkreis(p_width / 2)

            End If
        End If

        Me.m_CursorX += p_width

    End Sub



    Private Sub druckeVerschaltungDCTrennschalterSchaltbild(p_periphgerieAnzeigen As Boolean, p_verschaltung As Auslegung.Verschaltung)

        ' Passes True for squares, so the disconnector box is as tall as it is wide.
        zeichenVerteilerX(p_periphgerieAnzeigen, CStr(PrintEngine.getText(27918)), m_AuslegungProcentDCTrennschalterWidth, True, CStr(GetAnzahlDCTrennschalter(p_verschaltung)))

    End Sub

    Private Sub druckeVerschaltungDCTrennschalterWechselrichterSchaltbild(p_verKabelungsStreckeAktiv As Boolean, p_verkabelungZeichnenDrucken As Boolean)
        Dim p_width As Single = m_AuslegungProcentDCTrennschalterWechselrichterWidth * m_AuslegungSchaltbildWidth

        Me.zeichneVerbindungsStreckeZwischenPherepherie(p_width)

        If (p_verkabelungZeichnenDrucken) Then

            If (p_verKabelungsStreckeAktiv) Then

                zeichneSchirmungsHalbkreis(p_width / 2)

            End If
        End If

        Me.m_CursorX += p_width

    End Sub

    ''' <summary>
    ''' Always draws the inverter box, whatever the flag: a square of side p_width, vertically
    ''' centred in the schematic height.
    ''' </summary>
    Private Sub druckeVerschaltungWechselrichterSchaltbild(p_periphgerieAnzeigen As Boolean)

        Dim p_width As Single = berechneBreite(m_AuslegungProcentWechselrichterWidth)

        ' Centres the square vertically; with a schematic height of 60 and a width of 40, the top
        ' offset is 10.
        Dim p_offsetTop As Single = (m_AuslegungSchaltbildHeight - p_width) / 2

        PrintEngine.doPrintText(PrintEngine.getText(27988), m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, p_width, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleCenter)

        ' Insets the text area by the padding on every side, so the two texts sit inside the
        ' square's corners and clear of its border.
        Dim Wechselrichter_soll_Zeichen_rectangle As New Rectangle(m_CursorX + m_AuslegungImRahmenPaddingWechselrichterZeichen, m_CursorY + p_offsetTop + m_AuslegungImRahmenPaddingWechselrichterZeichen, (p_width - 2 * m_AuslegungImRahmenPaddingWechselrichterZeichen), (p_width - 2 * m_AuslegungImRahmenPaddingWechselrichterZeichen))

        PrintEngine.doPrintText(PrintEngine.getText(22752), m_fontArial10Regular, Wechselrichter_soll_Zeichen_rectangle, PrintEngine.Alignment.TopLeft)
        PrintEngine.doPrintText(PrintEngine.getText(22738), m_fontArial10Regular, Wechselrichter_soll_Zeichen_rectangle, PrintEngine.Alignment.BottomRight)

        PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + p_offsetTop, p_width, p_width)

        ' Draws the diagonal from the bottom-left to the top-right corner, between the two corner
        ' texts.
        PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + p_offsetTop + p_width, m_CursorX + p_width, m_CursorY + p_offsetTop)

        m_CursorX += p_width

    End Sub


    ''' <summary>
    ''' Shared drawer for distributor-like components: an optional label strip, a centred count and
    ''' a rectangle vertically centred in the schematic height.
    ''' </summary>
    Private Sub zeichenVerteilerX(p_periphgerieAnzeigen As Boolean, c_ModulverteilerName As String, p_procentWidth As Single, Optional p_zeichneQuadrate As Boolean = False, Optional p_AnzahlVerteiler As String = "")

        Dim p_width As Single = p_procentWidth * m_AuslegungSchaltbildWidth


        If (p_periphgerieAnzeigen) Then

            Dim p_offSet As Single

            If (p_zeichneQuadrate) Then
                p_offSet = p_width
            Else
                p_offSet = getVerteilerHoehe()
            End If

            ' Vertically centres the rectangle; with a height of 60 and a box height of 20, it
            ' starts 20 below the cursor.
            Dim p_offsetSchirm As Single = (m_AuslegungSchaltbildHeight - p_offSet) / 2

            PrintEngine.doPrintText(c_ModulverteilerName, m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, p_width, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleCenter)

            If p_AnzahlVerteiler IsNot Nothing Then

                If Not String.IsNullOrEmpty(p_AnzahlVerteiler) Then

                    ' The string is compared numerically, so "3" prints a count while "0", the
                    ' default from missing distributors, prints nothing.
                    If p_AnzahlVerteiler <> 0 Then

                        PrintEngine.doPrintText(PrintEngine.getText(27746) & p_AnzahlVerteiler, m_fontArial8Regular, New Rectangle(m_CursorX, m_CursorY, p_width, m_AuslegungSchaltbildHeight), PrintEngine.Alignment.MiddleCenter)

                    End If
                End If
            End If

            PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + p_offsetSchirm, p_width, p_offSet)

        Else

            zeichneVerbindungsStreckeZwischenPherepherie(p_width)

        End If
        m_CursorX += p_width

    End Sub
    ''' <summary>
    ''' Draws only the horizontal line at mid-height and leaves m_CursorX unchanged; callers advance
    ''' the cursor themselves.
    ''' </summary>
    Private Sub zeichneVerbindungsStreckeZwischenPherepherie(p_width As Single)

        PrintEngine.doPrintLine(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + (m_AuslegungSchaltbildHeight / 2), m_CursorX + p_width, m_CursorY + (m_AuslegungSchaltbildHeight / 2))

    End Sub


    ''' <summary>
    ''' Totals AnzahlStraenge over all non-null Stranggruppen; a null Verschaltung or Stranggruppen
    ''' list gives 0. The cursor is not advanced.
    ''' </summary>
    Private Sub druckeVerkabelungAnzahlStraengPVGeneratorModulverteiler1(p_kabelstreckeStr As String, p_verschaltung As Auslegung.Verschaltung)
        Dim p_width As Single = m_AuslegungProcentYSteckerModulverteiler2Width * m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If p_verschaltung IsNot Nothing Then
            If p_verschaltung.Stranggruppen IsNot Nothing Then
                ' The upper bound comes from the array's length, and each element is then read by
                ' index from Stranggruppen itself.
                For i As Integer = 0 To p_verschaltung.Stranggruppen.ToArray().GetLength(0) - 1
                    If p_verschaltung.Stranggruppen(i) IsNot Nothing Then
                        anzahlStraenge += p_verschaltung.Stranggruppen(i).AnzahlStraenge
                    End If
                Next
            End If
        End If

        ' Passes minus half the Y_Stecker–Modulverteiler2 segment width as the offset; with a
        ' width of 40 it is -20 for both the count and the cable label.
        druckeAnzahlStraenge(-p_width / 2, anzahlStraenge)
        druckeKabelstrecke(-p_width / 2, p_kabelstreckeStr)
    End Sub


End Class
End Namespace
