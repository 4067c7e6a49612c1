' Prints the order summary as a run of pages controlled by six page flags. reset sets each flag
' from its default field combined with an allow check on the roofs, load profile and combination.
' Each print call then handles the first flag still set and returns True, and hasMorePages keeps
' the caller's loop going while any flag remains. Pages one to four draw a frame through the
' PrintEngine and hand its area to a Deckblatt routine; pages one and two also register page
' counts with the engine when multi-page printing is on. The remaining helpers place the footer
' note and shift print areas.
Imports PVscout.Dachzeichnung

Namespace Galnelio.PVscout
    ''' <summary>
    ''' Zusammenfassung des Auftrags über ganzes Dach, also mehrere Seiten um Teilzusammenfassungen anzuzeigen. Zusammenfassungen werden sich ausschließenr, also entweder Dachteil, Projekt oder alle nacheinander bearbeiten. Sonst wird es zu unübersichtlich wenn alle Seiten mehrfach ausgedruxckt würden.
    ''' </summary>
    Partial Public Class PrintRangeZusammenfassung
        Inherits Galnelio.PVscout.PrintRange


#Region "Member"


#Region "Zusammenfassung"

        'Seitenzahlen


        'Seitendruck steuerung

        Private m_SeiteZusammenfassung1 As Boolean
        ''' <summary>
        ''' Each Vorgabe field is the requested default for its page; reset ANDs it with the
        ''' matching allow check to produce the working flag that print later clears.
        ''' </summary>
        Private m_SeiteZusammenfassung1Vorgabe As Boolean

        Private m_SeiteZusammenfassung2 As Boolean
        Private m_SeiteZusammenfassung2Vorgabe As Boolean

        Private m_SeiteZusammenfassung3 As Boolean
        Private m_SeiteZusammenfassung3Vorgabe As Boolean

        Private m_SeiteZusammenfassung4 As Boolean
        Private m_SeiteZusammenfassung4Vorgabe As Boolean

        Private m_SeiteZusammenfassung5 As Boolean
        Private m_SeiteZusammenfassung5Vorgabe As Boolean

        Private m_SeiteZusammenfassung6 As Boolean
        Private m_SeiteZusammenfassung6Vorgabe As Boolean


        ''' <summary>
        ''' Project, customer and location data for the summary pages; the three zone fields are
        ''' also tested by the footer for manually entered values.
        ''' </summary>
        Private m_Projektdaten As Galnelio.Kontakt.Projektdaten
        Private m_Kundendaten As Galnelio.Kontakt.Kundendaten
        Private m_Standort As Galnelio.Standort.Standort
        Private m_StandortListe As Galnelio.StandortListe
        Private m_StandortHoeheNN_m As Single
        Private m_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone
        Private m_Windlastzone As Galnelio.Standort.Typ.Windlastzone
        Private m_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie
        ''' <summary>
        ''' Roof drawings read by the page-two check and the footer; Nothing or an empty list makes
        ''' page two unavailable.
        ''' </summary>
        Private m_DDZ As List(Of DatenDachzeichnung)
        ''' <summary>
        ''' Set back to zero by reset.
        ''' </summary>
        Private m_lastDachIndex As Integer

        Private m_Kombination As Galnelio.Auslegung.Kombination.Data
        Private m_Anwenderdaten As Galnelio.Kontakt.Anwenderdaten
        ''' <summary>
        ''' Name of the chosen load profile; page three needs it non-empty and different from the
        ''' standard load profile name.
        ''' </summary>
        Private m_LastprofilGewaehlt As String
        Private m_LastprofilJahr As String
        Private m_LastprofilImported As Boolean
        Private m_LastprofilStandardGewaehlt As String
        Private m_LastprofilGesamtleistung_kWh As Decimal
#End Region


        'drucksteuerung Dacheigenschaften
        Private m_doPrintStandortDaten As Boolean
        ''' <summary>
        ''' All three print-control flags are set to True by reset at the start of every run.
        ''' </summary>
        Private m_doPrintDachdaten As Boolean
        Private m_doPrintPvSpeicherdaten As Boolean

        'Druck Fonts
        Private m_fontsKey As Font
        Private m_fontsValue As Font
        Private m_fontsUnit As Font


        ''' <summary>
        ''' Cleared by reset before each run.
        ''' </summary>
        Private m_seitenFertig As Boolean

        'Schleifen bei Seitenübergreifendem Druck resetten.
        Private m_AktuellerVerschaltungIndex As Integer
        ''' <summary>
        ''' Loop positions for content spanning several pages; reset sets both to zero so a new run
        ''' starts at the first entry.
        ''' </summary>
        Private m_AktuellerBlitzschutzIndex As Integer


#End Region

#Region "Interface"

        'Interface
        Public Overrides Function hasMorePages() As Boolean
            ' r is always False, so the result is simply the OR of the six page flags, and it
            ' turns False once print has cleared all of them.
            Dim r As Boolean = False
            'Grad ob Seiten kommen, ansonsten false, um schleife zu beenden. 
            'Ansonsten kann es zu Endlosschleife kommen.

            Return r Or m_SeiteZusammenfassung1 Or m_SeiteZusammenfassung2 Or m_SeiteZusammenfassung3 Or m_SeiteZusammenfassung4 Or m_SeiteZusammenfassung5 Or m_SeiteZusammenfassung6

        End Function

        ''' <summary>
        ''' Handles at most one page per call, checking the flags in order one to six; it returns
        ''' False only when no flag is set, which matches hasMorePages.
        ''' </summary>
        Public Overrides Function print() As Boolean

            If m_SeiteZusammenfassung1 Then
                '---------------------
                '-- Zusammenfassung  -
                '---------------------
                If isMultiSeitenDruck() Then
                    ' The page count for page one is registered under the first dictAnzahlen entry
                    ' before anything is drawn.
                    DirectCast(m_PrintEngine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(0), SeitenAnzahl_ZusamenfassungSeite1)
                End If

                ' doPrintFrame draws the frame and returns the area the page routine fills; if the
                ' routine returns False the flag stays set and True is returned, so the next call
                ' enters this branch again.
                If Not druckeDeckblattSeite1(DirectCast(m_PrintEngine, PrintEngine).doPrintFrame(True, PrintEngine.Sprache, getLabel(tSeiten, PrintEngine.Sprache), False, False, Nothing)) Then
                    Return True
                End If

                ' Clearing the flag is what moves the next print call on to page two.
                m_SeiteZusammenfassung1 = False

                If isMultiSeitenDruck() Then
                    ' After drawing, the same count key and the cleared flag are passed to the
                    ' engine.
                    DirectCast(m_PrintEngine, PrintEngine).setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(0), SeitenAnzahl_ZusamenfassungSeite1, m_SeiteZusammenfassung1)
                End If
                Return True
            End If

            If m_SeiteZusammenfassung2 Then
                '---------------------
                '-- Zusammenfassung --
                '---------------------
                If isMultiSeitenDruck() Then
                    ' Same registration as for page one, but with the page-two count under the
                    ' same dictAnzahlen entry.
                    DirectCast(m_PrintEngine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(0), SeitenAnzahl_ZusamenfassungSeite2)
                End If

                If Not druckeDeckblattSeite2(DirectCast(m_PrintEngine, PrintEngine).doPrintFrame(True, PrintEngine.Sprache, getLabel(tSeiten, PrintEngine.Sprache), False, False, Nothing)) Then
                    Return True
                End If

                m_SeiteZusammenfassung2 = False

                If isMultiSeitenDruck() Then
                    DirectCast(m_PrintEngine, PrintEngine).setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(0), SeitenAnzahl_ZusamenfassungSeite2, m_SeiteZusammenfassung2)
                End If
                Return True
            End If

            ' Pages three and four do no multi-page registration; they only draw and clear their
            ' flag.
            If m_SeiteZusammenfassung3 Then
                '---------------------
                '-- Zusammenfassung -
                '---------------------
                If Not druckeDeckblattSeite3(DirectCast(m_PrintEngine, PrintEngine).doPrintFrame(True, PrintEngine.Sprache, getLabel(tSeiten, PrintEngine.Sprache), False, False, Nothing)) Then
                    Return True
                End If

                m_SeiteZusammenfassung3 = False
                Return True
            End If

            If m_SeiteZusammenfassung4 Then
                '---------------------
                '-- Zusammenfassung -
                '---------------------
                If Not druckeDeckblattSeite4(DirectCast(m_PrintEngine, PrintEngine).doPrintFrame(True, PrintEngine.Sprache, getLabel(tSeiten, PrintEngine.Sprache), False, False, Nothing)) Then
                    Return True
                End If

                m_SeiteZusammenfassung4 = False
                Return True
            End If

            If m_SeiteZusammenfassung5 Then
                m_SeiteZusammenfassung5 = False
                Return True
            End If

            If m_SeiteZusammenfassung6 Then
                m_SeiteZusammenfassung6 = False
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Margins come from the engine's default border through the ByRef parameters.
        ''' </summary>
        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            PrintEngine.doGetDefaultBorder(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        ''' <summary>
        ''' Returns False in every case, so each page of this summary is portrait.
        ''' </summary>
        Public Overrides Function Landscape() As Boolean

            If m_SeiteZusammenfassung1 Then
                Return False
            End If

            If m_SeiteZusammenfassung2 Then
                Return False
            End If

            If m_SeiteZusammenfassung3 Then
                Return False
            End If

            If m_SeiteZusammenfassung4 Then
                Return False
            End If

            If m_SeiteZusammenfassung5 Then
                Return False
            End If

            Return False

        End Function

        Public Overrides Sub reset()

            ' AndAlso skips the allow check when the default is False, so a page prints only if
            ' both are True.
            m_SeiteZusammenfassung1 = m_SeiteZusammenfassung1Vorgabe AndAlso allow_Zusammenfassung1()
            m_SeiteZusammenfassung2 = m_SeiteZusammenfassung2Vorgabe AndAlso allow_Zusammenfassung2()
            m_SeiteZusammenfassung3 = m_SeiteZusammenfassung3Vorgabe AndAlso allow_Zusammenfassung3()
            m_SeiteZusammenfassung4 = m_SeiteZusammenfassung4Vorgabe AndAlso allow_Zusammenfassung4()
            m_SeiteZusammenfassung5 = m_SeiteZusammenfassung5Vorgabe AndAlso allow_Zusammenfassung5()
            m_SeiteZusammenfassung6 = m_SeiteZusammenfassung6Vorgabe AndAlso allow_Zusammenfassung6()

            ' Resetting the indices and print flags here lets the same instance print again from
            ' the start.
            m_AktuellerVerschaltungIndex = 0

            m_AktuellerBlitzschutzIndex = 0

            m_lastDachIndex = 0

            m_doPrintStandortDaten = True

            m_doPrintDachdaten = True

            m_doPrintPvSpeicherdaten = True

            'Kontrollvariable zum Druck der Seiten
            m_seitenFertig = False

        End Sub


#Region "AllowMultiSeitenDruck"


        'Check ob und wie oft Zusammenfassung1 gedruckt werden kann
        Private Function allow_Zusammenfassung1() As Boolean
            ' Page one is always allowed, so its flag equals its default after reset.
            Return True
        End Function

        'Check ob und wie oft Zusammenfassung2 gedruckt werden kann
        Private Function allow_Zusammenfassung2() As Boolean

            ' No roof list means no page two, before any counting.
            If m_DDZ Is Nothing Then
                Return False
            End If

            If m_DDZ.Count >= 1 Then
                ' The result starts False and the loop never exits early. For example, with two
                ' roofs where the first has only a Traeger and the second has both Traeger and
                ' Dachbefestiger, the second roof sets True.
                allow_Zusammenfassung2 = False

                ' Assignments inside the loop only set True. One roof with both Traeger and
                ' Dachbefestiger, or with a Velterex Dachbefestiger and no Traeger, is enough.
                For Each dach As DatenDachzeichnung In m_DDZ
                    If dach.Traeger IsNot Nothing AndAlso dach.Dachbefestiger IsNot Nothing Then
                        allow_Zusammenfassung2 = True
                    ElseIf dach.Dachbefestiger IsNot Nothing AndAlso TypeOf dach.Dachbefestiger Is Global.PVscout.BaseGestellsystem.Velterex Then
                        allow_Zusammenfassung2 = True
                    End If
                Next

                Return allow_Zusammenfassung2
            End If

            Return False

        End Function

        'Check ob und wie oft Zusammenfassung3 gedruckt werden kann
        Private Function allow_Zusammenfassung3() As Boolean

            ' Page three needs the LP1 check, a combination with an entry at index 0, and a chosen
            ' profile that is not the standard one. An empty name or the standard name both give
            ' False.
            If Not allow_ZusammenfassungLP1() Then
                Return False
            End If

            If g_projekt.Kombination Is Nothing Then
                Return False
            End If

            If g_projekt.Kombination.getKombination(0) Is Nothing Then
                Return False
            End If

            If m_LastprofilGewaehlt <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Standardlastprofil.ToString Then
                If Not String.IsNullOrEmpty(m_LastprofilGewaehlt) Then
                    Return True
                End If
            End If

            Return False
        End Function


        'Check ob und wie oft Zusammenfassung4 gedruckt werden kann
        Private Function allow_Zusammenfassung4() As Boolean
            ' AndAlso means the combination is tested only when the LP4 check passes.
            Return allow_ZusammenfassungLP4() AndAlso g_projekt.Kombination IsNot Nothing
        End Function


        'Check ob und wie oft Zusammenfassung5 gedruckt werden kann
        Private Function allow_Zusammenfassung5() As Boolean

            ' Page 5 applies if at least one roof is a flat roof carrying a Obrotor rack.
            For Each dach As DatenDachzeichnung In g_projekt.DaecherListe

                ' This check reads g_projekt.DaecherListe rather than m_DDZ; TypeOf is False for a
                ' roof without Traeger, so such roofs are skipped and the first match returns True
                ' at once.
                If TypeOf dach.Traeger Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                    If DirectCast(dach.Traeger, Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) IsNot Nothing AndAlso dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                        Return True
                    End If
                End If

            Next

            Return False

        End Function

        'Check ob und wie oft Zusammenfassung6 gedruckt werden kann
        Private Function allow_Zusammenfassung6() As Boolean
            ' Page six is never allowed, so its flag is False after every reset whatever its
            ' default is.
            Return False
        End Function


#End Region

#End Region

#Region "Drucken"


        ''' <summary>
        ''' Prints the indirect-shading note at the bottom of p_rect, moved down by diffY, and
        ''' returns the rectangle that starts at the note's top edge.
        ''' </summary>
        Private Function ZusammenfassungDruckeFusszeile(p_rect As RectangleF, Optional p_StatikDrucken As Boolean = False) As RectangleF
            Dim fusszeileHoehe As Single
            Dim diffY As Single
            Dim diffX As Single
            Dim sizeHinweis As SizeF
            Dim hinweis As String
            Dim rectHinweis As RectangleF

            sizeHinweis = PrintEngine.Graphics.MeasureString("", m_fontArial6Regular)
            fusszeileHoehe = sizeHinweis.Height

            ' diffX moves only the printed note to the right; the returned rectangle keeps
            ' p_rect.X.
            diffX = 0.4F
            hinweis = PrintEngine.getLabel(tHinweisIndirektverschattung)
            diffY = 0.5F

            ' Worked values: LP4_1 on with Druckmodus 1 gives 0.5+2 = 2.5; LP4_1 on with another
            ' mode replaces diffY with 1.0; LP4_1 off with Druckmodus 1 gives 8.5; otherwise diffY
            ' stays 0.5.
            If allow_ZusammenfassungLP4_1() Then
                If PrintEngine.Druckmodus = 1 Then
                    diffY += 2.0F
                Else
                    diffY = 1.0F
                End If
            ElseIf PrintEngine.Druckmodus = 1 Then
                diffY += 8.0F
            End If

            ' An extra offset applies when a location zone was set manually, or when statics is
            ' active and building height or width is zero. It also needs the first roof to have a
            ' non-Velterex Traeger and LP4_2 to be off.
            If (m_GelaendeKategorie.IsManuell OrElse m_Windlastzone.IsManuell OrElse m_Schneelastzone.IsManuell) Or (g_projekt.StatikAktiv AndAlso (g_projekt.Gebaeudehoehe = 0D OrElse g_projekt.Gebaeudebreite = 0D)) Then
                If g_projekt IsNot Nothing AndAlso m_DDZ IsNot Nothing AndAlso m_DDZ.Count > 0 AndAlso m_DDZ(0).Traeger IsNot Nothing AndAlso Not allow_ZusammenfassungLP4_2() AndAlso Not TypeOf m_DDZ(0).Traeger Is Global.PVscout.BaseGestellsystem.Velterex Then
                    hinweis = hinweis & "" & PrintEngine.getLabel("")

                    ' The extra offset adds to the diffY chosen above, for example 2.5+2.2 = 4.7
                    ' when statics are printed, or 2.5+1.3 = 3.8 otherwise.
                    If p_StatikDrucken Then
                        diffY = CSng(diffY + 2.2)
                    Else
                        diffY = CSng(diffY + 1.3)
                    End If
                End If
            End If

            ' Measuring with the rectangle width lets the text wrap, so a longer note gives a
            ' taller footer.
            sizeHinweis = PrintEngine.Graphics.MeasureString(hinweis, m_fontArial6Regular, CInt(p_rect.Width))
            fusszeileHoehe = sizeHinweis.Height

            ' The top is p_rect's bottom minus the note height plus diffY. For example, with Y 10,
            ' Height 250, a note height of 3 and diffY 0.5, the top is 257.5, so a positive diffY
            ' pushes the note down.
            rectHinweis = New RectangleF(p_rect.X + diffX, p_rect.Y + p_rect.Height - fusszeileHoehe + diffY, p_rect.Width, fusszeileHoehe)
            PrintEngine.doPrintHinweis(hinweis, m_fontArial6Regular, rectHinweis, Galnelio.Druck.PrintEngine.Alignment.left)

            ' Uses the same top as the note, but with Height p_rect.Height minus the note height
            ' plus diffY; with the numbers above that is 247.5.
            rectHinweis = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - fusszeileHoehe + diffY, p_rect.Width, p_rect.Height - fusszeileHoehe + diffY)

            Return rectHinweis
        End Function


#End Region


        ''' <summary>True, wenn Seitenanzahlen vorgegeben sind, wie PrintEngine.MultiSeitenDruck.</summary>
        Private Function isMultiSeitenDruck() As Boolean
            Return Galnelio.PVscout.PrintEngine.MultiSeitenDruck()
        End Function

        ''' <summary>
        ''' Der Bereich, um p_dx/p_dy nach rechts/unten verschoben und um dasselbe verkleinert, wie
        ''' PrintEngine.transformRectangleF (so rufen ihn die Teile der Zusammenfassung).
        ''' </summary>
        Private Function VerschiebeBereich(ByVal p_printingArea As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
            Return Me.PrintEngine.transformRectangleF(p_printingArea, p_dx, p_dy)
        End Function

        ''' <summary>
        ''' printingArea_verschieben, doAddSpace, doNewLine and OffsetArea all pass their arguments
        ''' straight to VerschiebeBereich, so they give identical results.
        ''' </summary>
        Private Function printingArea_verschieben(ByVal p_printingArea As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
            Return VerschiebeBereich(p_printingArea, p_dx, p_dy)
        End Function

        Private Function doAddSpace(ByVal p_printingArea As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
            Return VerschiebeBereich(p_printingArea, p_dx, p_dy)
        End Function

        Private Function doNewLine(ByVal p_printingArea As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
            Return VerschiebeBereich(p_printingArea, p_dx, p_dy)
        End Function

        ''' <summary>
        ''' Ein Wert als Text mit seiner Einheit: p_wert im Format p_format (leer: das allgemeine
        ''' Format der aktuellen Kultur), dahinter, wenn gegeben, ein Leerzeichen und p_einheit.
        ''' </summary>
        Private Function FormatiereWert(ByVal p_wert As Decimal, ByVal p_format As String, ByVal p_einheit As String) As String
            ' For example, 12.5 with format "0.00" and unit "kWh" gives 12.50 kWh, or 12,50 kWh
            ' under a culture that uses a decimal comma.
            Dim text As String = p_wert.ToString(p_format)
            ' With no unit, no trailing space is added.
            If String.IsNullOrEmpty(p_einheit) Then Return text
            Return text & " " & p_einheit
        End Function

        Private Function OffsetArea(ByVal p_printingArea As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
            Return VerschiebeBereich(p_printingArea, p_dx, p_dy)
        End Function

    End Class

End Namespace
