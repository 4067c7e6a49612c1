' Draws the AC wiring of inverters for the printed AC connection plan. The three-phase and
' single-phase routines run vertical conductor lines from the inverter's top edge down to phase
' and neutral rails, mark each rail junction with a filled dot and add slash marks on some lines.
' The fuse routine places one fuse symbol per conductor with N/L terminal labels and can add a
' caption through the labelling routine. Drawing goes through the inherited PrintEngine. The fuse
' routine shares class state: m_AktuelleKlemmennummer advances per fuse from call to call,
' m_Aktuellersicherung picks the inverter whose string count decides whether terminals are drawn,
' and member pen and brush are borrowed rather than created.
Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.CAD


Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

    ''' <summary>
    ''' Draws five conductor lines from the inverter's top edge at p_y_pos_wr down to rails that
    ''' step down from p_y_pos_phaseL1 by p_linienabstand each, one dot per rail, plus switch marks
    ''' on the fourth and fifth lines. Lines are spread over the inner width in quarters: with
    ''' p_x_pos_wr 0, p_wr_seite 40 and margin 5 the inner width is 30 and the lines sit at x 5,
    ''' 12.5, 20, 27.5 and 35.
    ''' </summary>
    Private Sub VerbindeWechselrichterdreiphasigFuerACSchaltplan(ByVal p_x_pos_wr As Single, ByVal p_y_pos_wr As Single, ByVal p_wr_seite As Single, ByVal p_y_pos_phaseL1 As Single, ByVal p_linienabstand As Single, ByVal p_abstanderstelinievonrand As Single, ByVal p_durchmesserpunkte As Single)

        Dim lx_Brush As System.Drawing.Brush
        Dim lx_seitenlaenge_sicherungsfeld As Single
        Dim lx_mittelpunkt_y As Single
        Dim lx_pen As System.Drawing.Pen
        Dim lx_mittelpunkt_x As Single
        Dim lx_linien_zaehler As Integer
        Dim lx_Mittelpunkt As PointF
        Dim lx_breite_Drittelkreis As Single
        Dim lx_linienbreite As Single

        ' Pen and brush are created here and disposed at the end, unlike the other routines, which
        ' use the member pen and brush.
        lx_pen = New System.Drawing.Pen(System.Drawing.Color.Black, 0.25)

        lx_Brush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)

        lx_mittelpunkt_x = p_x_pos_wr + p_abstanderstelinievonrand

        lx_seitenlaenge_sicherungsfeld = p_wr_seite - p_abstanderstelinievonrand * 2

        ' This starting value is overwritten on the fourth pass before it is read; the fifth pass
        ' relies on that value, so the loop must run in ascending order.
        lx_mittelpunkt_y = p_x_pos_wr

        'Punkte
        For lx_linien_zaehler = 0 To 4

            ' The i-th point is i quarters across the inner width and i line spacings below the L1
            ' rail, so each line ends on its own rail.
            lx_Mittelpunkt = New PointF( _
                                    lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4, p_y_pos_phaseL1 + lx_linien_zaehler * p_linienabstand)

            ' Both ends share the same x, so the line runs straight down from the inverter's top
            ' edge to the rail.
            Call Me.PrintEngine.doPrintLine(lx_pen, lx_Mittelpunkt.X, p_y_pos_wr, lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4, lx_Mittelpunkt.Y)
            Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_Mittelpunkt.X - p_durchmesserpunkte / 2, lx_Mittelpunkt.Y - p_durchmesserpunkte / 2, p_durchmesserpunkte, p_durchmesserpunkte)

            ' On the fourth line a slash is drawn halfway between rail and inverter edge, rising
            ' to the right with half-extent p_linienabstand / 3, and a 1-unit dot marks its upper
            ' end.
            If lx_linien_zaehler = 3 Then
                ' Midpoint between rail and inverter edge; a rail at 100 and an edge at 140 gives
                ' 120. The value is kept for the fifth pass.
                lx_mittelpunkt_y = lx_Mittelpunkt.Y + (p_y_pos_wr - lx_Mittelpunkt.Y) / 2

                Call Me.PrintEngine.doPrintLine(lx_pen, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 - p_linienabstand / 3, _
                                        lx_mittelpunkt_y + p_linienabstand / 3, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 + p_linienabstand / 3, _
                                        lx_mittelpunkt_y - p_linienabstand / 3)

                Call Me.PrintEngine.doPrintEllipse(lx_Brush, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 + p_linienabstand / 3 - 0.5, _
                                        lx_mittelpunkt_y - p_linienabstand / 3 - 0.5, 1, 1)
            End If

            ' The fifth line reuses the midpoint height from the fourth pass, so both slashes sit
            ' at the same height although the fifth rail is one spacing lower.
            If lx_linien_zaehler = 4 Then
                lx_linienbreite = p_linienabstand / 3

                Call Me.PrintEngine.doPrintLine(lx_pen, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 - lx_linienbreite, _
                                        lx_mittelpunkt_y + lx_linienbreite, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 + lx_linienbreite, _
                                        lx_mittelpunkt_y - lx_linienbreite)

                ' Half-length of the short vertical bar through the slash's upper end; the added
                ' half pen widths extend the bar past the stroke ends.
                lx_breite_Drittelkreis = p_linienabstand / 4

                Call Me.PrintEngine.doPrintLine(lx_pen, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 + lx_linienbreite, _
                                        lx_mittelpunkt_y - lx_linienbreite + lx_breite_Drittelkreis + lx_pen.Width / 2, _
                                        lx_mittelpunkt_x + lx_linien_zaehler * lx_seitenlaenge_sicherungsfeld / 4 + lx_linienbreite, _
                                        lx_mittelpunkt_y - lx_linienbreite - lx_breite_Drittelkreis - lx_pen.Width / 2)
            End If

        Next

        ' Disposes only the objects created in this routine.
        lx_pen.Dispose()
        lx_Brush.Dispose()

        Return
    End Sub

    ''' <summary>
    ''' Draws single-phase wiring: an L line at the left of the inner width down to p_y_pos_phase,
    ''' an N line at its centre down to p_y_pos_Neutralleiter, and a third line at its right end
    ''' reaching one spacing below the neutral rail. With p_x_pos_wr 0, width 40 and margin 5 these
    ''' sit at x 5, 20 and 35.
    ''' </summary>
    Private Sub VerbindeWechselrichtereinphasigFuerACSchaltplan(ByVal p_x_pos_wr As Single, ByVal p_y_pos_wr As Single, ByVal p_wr_seite As Single, ByVal p_y_pos_phase As Single, ByVal p_y_pos_Neutralleiter As Single, ByVal p_Linienabstand As Single, ByVal p_abstanderstelinievonrand As Single, ByVal p_durchmesserpunkte As Single)

        Dim lx_Brush As System.Drawing.Brush
        Dim lx_pen As System.Drawing.Pen

        Dim lv_mittelpunkt_umlauf_phasen_punkt_1 As System.Drawing.PointF
        Dim lv_mittelpunkt_umlauf_phasen_punkt_2 As System.Drawing.PointF
        Dim lx_verbindungspunkt_waagerechte_solar_sicherungsseite As Single
        Dim lx_verbindungspunkt_punkte_solar_ew As Single
        Dim lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite As Single
        Dim lp_y_pos_Neutralleiter As Single

        ' Member pen and brush are used and not disposed here, so their lifetime belongs to the
        ' class.
        lx_pen = m_Druck_ACAnschlussplan_Pen
        lx_Brush = m_Druck_ACAnschlussplan_Brush

        'Phase L1 solarseite
        lx_verbindungspunkt_waagerechte_solar_sicherungsseite = p_x_pos_wr + p_abstanderstelinievonrand

        'PhaseL1
        Call Me.PrintEngine.doPrintLine(lx_pen, lx_verbindungspunkt_waagerechte_solar_sicherungsseite, _
                p_y_pos_wr, _
                lx_verbindungspunkt_waagerechte_solar_sicherungsseite, p_y_pos_phase)

        'Neutralleiter solarseite
        lx_verbindungspunkt_punkte_solar_ew = lx_verbindungspunkt_waagerechte_solar_sicherungsseite + (p_wr_seite - p_abstanderstelinievonrand * 2) / 2
        ' N line from the inverter's top edge down to the neutral rail.
        Call Me.PrintEngine.doPrintLine(lx_pen, lx_verbindungspunkt_punkte_solar_ew, _
                p_y_pos_wr, _
                lx_verbindungspunkt_punkte_solar_ew, p_y_pos_Neutralleiter)

        ' Upper-right end of the N line's slash: one third of a spacing right of and above the
        ' point midway between neutral rail and inverter edge.
        lv_mittelpunkt_umlauf_phasen_punkt_1 = New System.Drawing.PointF(lx_verbindungspunkt_punkte_solar_ew + p_Linienabstand / 3, _
                p_y_pos_Neutralleiter + (p_y_pos_wr - p_y_pos_Neutralleiter) / 2 - p_Linienabstand / 3)

        Call Me.PrintEngine.doPrintLine(lx_pen, lv_mittelpunkt_umlauf_phasen_punkt_1.X, lv_mittelpunkt_umlauf_phasen_punkt_1.Y, _
                lx_verbindungspunkt_punkte_solar_ew - p_Linienabstand / 3, _
                p_y_pos_Neutralleiter + (p_y_pos_wr - p_y_pos_Neutralleiter) / 2 + p_Linienabstand / 3)

        ' 1-unit dot centred on that slash end.
        Call Me.PrintEngine.doPrintEllipse(lx_Brush, lv_mittelpunkt_umlauf_phasen_punkt_1.X - 0.5, lv_mittelpunkt_umlauf_phasen_punkt_1.Y - 0.5, 1, 1)

        ' The third line ends one spacing below the neutral rail.
        lp_y_pos_Neutralleiter = p_y_pos_Neutralleiter + p_Linienabstand
        ' Twice half the inner width is the full inner width, so this x is the right end of the
        ' inner width.
        lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite = p_x_pos_wr + p_abstanderstelinievonrand + 2 * (p_wr_seite - p_abstanderstelinievonrand * 2) / 2

        ' This slash is centred at the same height as the N line's slash, computed from the
        ' neutral rail rather than from this line's lower end.
        lv_mittelpunkt_umlauf_phasen_punkt_2 = New System.Drawing.PointF(lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite + p_Linienabstand / 3, _
                p_y_pos_Neutralleiter + (p_y_pos_wr - p_y_pos_Neutralleiter) / 2 - p_Linienabstand / 3)

        'Linie von LA nach Ln
        Call Me.PrintEngine.doPrintLine(lx_pen, lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite _
                              , p_y_pos_wr, lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite _
                              , lp_y_pos_Neutralleiter)

        Call Me.PrintEngine.doPrintLine(lx_pen, lv_mittelpunkt_umlauf_phasen_punkt_2.X, lv_mittelpunkt_umlauf_phasen_punkt_2.Y, _
                lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite - p_Linienabstand / 3, _
                p_y_pos_Neutralleiter + (p_y_pos_wr - p_y_pos_Neutralleiter) / 2 + p_Linienabstand / 3)

        ' Short vertical bar of total length p_Linienabstand / 2 through the slash's upper end,
        ' shifted down by half the pen width.
        Call Me.PrintEngine.doPrintLine(lx_pen, lv_mittelpunkt_umlauf_phasen_punkt_2.X, _
                lv_mittelpunkt_umlauf_phasen_punkt_2.Y - p_Linienabstand / 4 + lx_pen.Width / 2, _
                lv_mittelpunkt_umlauf_phasen_punkt_2.X, _
                lv_mittelpunkt_umlauf_phasen_punkt_2.Y + p_Linienabstand / 4 + lx_pen.Width / 2)

        'Punkt phase 1
        Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_verbindungspunkt_waagerechte_solar_sicherungsseite - p_durchmesserpunkte / 2, p_y_pos_phase - p_durchmesserpunkte / 2, p_durchmesserpunkte, p_durchmesserpunkte)

        'Punkt neutral solar
        Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_verbindungspunkt_punkte_solar_ew - p_durchmesserpunkte / 2, p_y_pos_Neutralleiter - p_durchmesserpunkte / 2, p_durchmesserpunkte, p_durchmesserpunkte)

        ' Dot on the third line's lower end, one spacing below the neutral rail.
        Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_waagerechter_punkt_Linie_zu_phase_L1_Sicherungsseite - p_durchmesserpunkte / 2, lp_y_pos_Neutralleiter - p_durchmesserpunkte / 2, p_durchmesserpunkte, p_durchmesserpunkte)

        Return
    End Sub

    ''' <summary>
    ''' Draws one fuse symbol per conductor (one by default, two when wrIstZweiphasig, three when
    ''' p_hatdreiPhasen) and, when the terminals count as wired, N and L terminal labels with dots
    ''' below and above each fuse. Each fuse advances m_AktuelleKlemmennummer, and a caption is
    ''' added only for wired terminals with labelling switched on.
    ''' </summary>
    Private Sub ZeichneSicherungenFuerACSchaltplan(ByVal p_x_pos_wr As Single, _
                                                   ByVal p_y_pos_wr As Single, _
                                                   ByVal p_wr_seite As Single, _
                                                   ByVal p_hatdreiPhasen As Boolean, _
                                                   ByVal wrIstZweiphasig As Boolean, _
                                                   ByVal p_font As System.Drawing.Font, _
                                                   ByVal p_abstanderstelinievonrand As Single, _
                                                   ByVal p_durchmesserpunkte As Single, _
                                                   ByVal p_randObenY As Single, _
                                                   ByVal p_linienabstand As Single, _
                                                   ByVal p_wr_iD As Integer, _
                                                   ByVal p_sicherungstyp As Galnelio.Typ.Sicherungstyp)

        Dim lx_idx_endangle As Integer
        Dim lx_Brush As System.Drawing.Brush
        Dim lx_sicherungsgroesse As Single
        Dim lx_pen As System.Drawing.Pen
        Dim lx_lastschalter_breite As Single
        Dim lx_seitenlaenge_sicherungsfeld As Single
        Dim lx_oberer_rand As Single
        Dim lx_hoehe_Text_L1_obere_Reihe As Single
        Dim lx_breite_Text_L1_obere_Text As Single
        Dim neutralleiter_nicht_verdrahtet As Object
        Dim lx_linien_zaehler As Integer
        Dim lx_Koordinaten_LS As System.Drawing.RectangleF
        Dim lx_mittelpunkt_x As Single
        Dim shr_font As Font
        Dim lx_Groesse_aktuelle_Sicherung As SizeF

        lx_pen = m_Druck_ACAnschlussplan_Pen
        lx_Brush = m_Druck_ACAnschlussplan_Brush

        lx_idx_endangle = 0
        lx_breite_Text_L1_obere_Text = 0
        lx_hoehe_Text_L1_obere_Reihe = 0

        ' Two-phase is checked after three-phase, so when both flags are set the loop draws two
        ' fuses.
        If p_hatdreiPhasen Then
            lx_idx_endangle = 2
        End If

        If wrIstZweiphasig Then
            lx_idx_endangle = 1
        End If

        ' Starts as wired; it turns unwired when there is no fuse type or the current inverter has
        ' no strings.
        neutralleiter_nicht_verdrahtet = True

        ' Symbol width is three quarters of the margin and field height twice the margin; margin 5
        ' gives 3.75 and 10.
        lx_lastschalter_breite = p_abstanderstelinievonrand * 3 / 4
        lx_seitenlaenge_sicherungsfeld = p_abstanderstelinievonrand * 2

        ' Fuses start halfway between the top border and the inverter's top edge.
        lx_oberer_rand = p_randObenY + (p_y_pos_wr - p_randObenY) / 2

        lx_sicherungsgroesse = 2

        If p_sicherungstyp = Sicherungstyp.KEINESICHERUNG Then
            neutralleiter_nicht_verdrahtet = False
        End If

        ' The inverter selected by m_Aktuellersicherung, not p_wr_iD, decides this; zero or fewer
        ' strings leaves the terminals unwired.
        If Not m_Projekt.Wechselrichterliste Is Nothing AndAlso _
           Not m_Projekt.Wechselrichterliste(m_Aktuellersicherung) Is Nothing AndAlso _
           m_Projekt.Wechselrichterliste(m_Aktuellersicherung).Strangzahl <= 0 Then
            neutralleiter_nicht_verdrahtet = False
        End If

        ' Unwired terminals get a zero-width fuse symbol.
        If Not neutralleiter_nicht_verdrahtet Then
            lx_lastschalter_breite = 0
        End If

        For lx_linien_zaehler = 0 To lx_idx_endangle

            ' Same quarter spacing as the three-phase connection lines, so fuse i sits over
            ' conductor i.
            lx_mittelpunkt_x = p_x_pos_wr + p_abstanderstelinievonrand + lx_linien_zaehler * (p_wr_seite - p_abstanderstelinievonrand * 2) / 4

            lx_Koordinaten_LS = New System.Drawing.RectangleF(lx_mittelpunkt_x - lx_lastschalter_breite / 2, lx_oberer_rand, lx_lastschalter_breite, lx_seitenlaenge_sicherungsfeld)

            ' Passes the top y, a y half a field below the symbol's bottom and one half a field
            ' above its top (each shifted by pen width), the centre x, the field height and the
            ' symbol width.
            Call Me.zeichneSicherungsSymbol(p_sicherungstyp, False, lx_pen, lx_Brush, lx_Koordinaten_LS.Y, _
                    lx_Koordinaten_LS.Y + lx_Koordinaten_LS.Height + lx_seitenlaenge_sicherungsfeld / 2 + lx_pen.Width, _
                    lx_Koordinaten_LS.Y - lx_seitenlaenge_sicherungsfeld / 2 + lx_pen.Width, _
                    lx_Koordinaten_LS.X + lx_lastschalter_breite / 2, lx_seitenlaenge_sicherungsfeld, lx_lastschalter_breite)

            ' Labels are right-aligned just left of the fuse centre; with field 10 the N dot sits
            ' 7 units below the field top and the L dot 7 units above it, each label ending at its
            ' dot's height.
            If neutralleiter_nicht_verdrahtet Then
                shr_font = New Font("Arial", 3)

                ' The measured size is truncated to whole units by CInt when the text rectangle is
                ' built.
                lx_Groesse_aktuelle_Sicherung = Me.PrintEngine.MeasureString("N" & CStr(m_AktuelleKlemmennummer), shr_font)
                lx_breite_Text_L1_obere_Text = lx_Groesse_aktuelle_Sicherung.Width

                lx_Groesse_aktuelle_Sicherung = Me.PrintEngine.MeasureString("N" & CStr(m_AktuelleKlemmennummer), shr_font)
                lx_hoehe_Text_L1_obere_Reihe = lx_Groesse_aktuelle_Sicherung.Height

                Call Me.PrintEngine.doPrintText("N" & CStr(m_AktuelleKlemmennummer), shr_font, _
                        New Rectangle(CInt(lx_mittelpunkt_x - p_durchmesserpunkte / 5 - lx_breite_Text_L1_obere_Text), _
                                      CInt(lx_oberer_rand + lx_seitenlaenge_sicherungsfeld / 2 + lx_sicherungsgroesse - lx_hoehe_Text_L1_obere_Reihe), _
                                      CInt(lx_breite_Text_L1_obere_Text), CInt(lx_hoehe_Text_L1_obere_Reihe)), Galnelio.Druck.PrintEngine.Alignment.topRight)

                Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_mittelpunkt_x - p_durchmesserpunkte / 2, _
                        lx_oberer_rand + lx_seitenlaenge_sicherungsfeld / 2 + lx_sicherungsgroesse, p_durchmesserpunkte, p_durchmesserpunkte)

                Call Me.PrintEngine.doPrintText("L" & CStr(m_AktuelleKlemmennummer), shr_font, _
                        New Rectangle(CInt(lx_mittelpunkt_x - p_durchmesserpunkte / 5 - lx_breite_Text_L1_obere_Text), _
                                      CInt(lx_oberer_rand - lx_seitenlaenge_sicherungsfeld / 2 - lx_sicherungsgroesse - lx_hoehe_Text_L1_obere_Reihe), _
                                      CInt(lx_breite_Text_L1_obere_Text), CInt(lx_hoehe_Text_L1_obere_Reihe)), Galnelio.Druck.PrintEngine.Alignment.topRight)

                Call Me.PrintEngine.doPrintEllipse(lx_Brush, lx_mittelpunkt_x - p_durchmesserpunkte / 2, _
                        lx_oberer_rand - lx_seitenlaenge_sicherungsfeld / 2 - lx_sicherungsgroesse, p_durchmesserpunkte, p_durchmesserpunkte)

                ' The label font is created and disposed once per fuse.
                shr_font.Dispose()
            End If

            ' The terminal number advances for every fuse, wired or not, and being a member it
            ' continues from one call to the next.
            m_AktuelleKlemmennummer = m_AktuelleKlemmennummer + 1

        Next

        Dim link As Object

        ' A caption needs both the list's labelling flag and wired terminals.
        If m_Projekt.Wechselrichterliste.BeschriftungAnzeigen AndAlso neutralleiter_nicht_verdrahtet Then
            link = True
        Else : link = False
        End If

        If link Then
            ' Passes the fuse start height lx_oberer_rand as the y position and
            ' m_Aktuellersicherung as the fuse number.
            Call Me.BeschrifteSicherungenFuerACSchaltplan(p_x_pos_wr, lx_oberer_rand, p_wr_iD, m_Aktuellersicherung, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        End If

        Return
    End Sub

    ''' <summary>
    ''' Builds a caption from the inverter text, the 1-based fuse number and the inverter's string
    ''' count, and prints it ending at p_x_pos_wr around p_y_pos_wr; nothing is printed for a
    ''' missing inverter or one with no strings.
    ''' </summary>
    Private Sub BeschrifteSicherungenFuerACSchaltplan(ByVal p_x_pos_wr As Single, _
                                                      ByVal p_y_pos_wr As Single, _
                                                      ByVal p_indexwr As Integer, _
                                                      ByVal p_Sicherungsnummer As Integer, _
                                                      ByVal p_font As System.Drawing.Font)

        Dim lx_Sicherungsgroesse As String
        Dim lx_htext_untere_Reihe As Single
        Dim lx_Text() As String
        Dim lx_Groesse_aktuelle_Sicherung As SizeF

        Dim lx_breite_text_L1_obere_Text As Single

        lx_Sicherungsgroesse = ""

        Dim lx_Brush As System.Drawing.Brush
        lx_Brush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)

        If Not m_Projekt.Wechselrichterliste(p_indexwr) Is Nothing Then

            If m_Projekt.Wechselrichterliste(p_indexwr).Wechselrichter.AnzahlPhasen = 3 Then
                ' The caption is five parts joined without separators: inverter text, fuse number
                ' plus one (0 becomes "1"), a resource text, the string count and a closing
                ' resource text.
                ReDim lx_Text(4)
                lx_Text(0) = Me.PrintEngine.getText("WR") 'WR als text in string array wird wechselrichter
                lx_Text(1) = CStr(p_Sicherungsnummer + 1)
                lx_Text(2) = My.Resources.Language_Resources.angeschlossene_strings
                lx_Text(3) = CStr(m_Projekt.Wechselrichterliste(p_indexwr).Strangzahl)
                lx_Text(4) = My.Resources.Language_Resources.Stringangeschlossen
                lx_Sicherungsgroesse = String.Concat(lx_Text)
            ElseIf m_Projekt.Wechselrichterliste(p_indexwr).Wechselrichter.AnzahlPhasen = 2 Then
                ReDim lx_Text(4)
                lx_Text(0) = Me.PrintEngine.getText("WR")
                lx_Text(1) = CStr(p_Sicherungsnummer + 1)
                lx_Text(2) = My.Resources.Language_Resources.angeschlossene_strings
                lx_Text(3) = CStr(m_Projekt.Wechselrichterliste(p_indexwr).Strangzahl)
                lx_Text(4) = My.Resources.Language_Resources.Stringangeschlossen
                lx_Sicherungsgroesse = String.Concat(lx_Text)
            Else
                ReDim lx_Text(4)
                lx_Text(0) = Me.PrintEngine.getText("WR")
                lx_Text(1) = CStr(p_Sicherungsnummer + 1)
                lx_Text(2) = My.Resources.Language_Resources.angeschlossene_strings
                lx_Text(3) = CStr(m_Projekt.Wechselrichterliste(p_indexwr).Strangzahl)
                lx_Text(4) = My.Resources.Language_Resources.Stringangeschlossen
                lx_Sicherungsgroesse = String.Concat(lx_Text)
            End If

            ' Only inverters with at least one string get a caption.
            If m_Projekt.Wechselrichterliste(p_indexwr).Strangzahl > 0 Then

                lx_Groesse_aktuelle_Sicherung = Me.PrintEngine.MeasureString(lx_Sicherungsgroesse, p_font)
                lx_breite_text_L1_obere_Text = lx_Groesse_aktuelle_Sicherung.Width

                lx_Groesse_aktuelle_Sicherung = Me.PrintEngine.MeasureString(lx_Sicherungsgroesse, p_font)
                lx_htext_untere_Reihe = lx_Groesse_aktuelle_Sicherung.Height

                ' The left edge is p_x_pos_wr minus the measured width, so the text ends at the
                ' inverter's x; the top is half the text height above p_y_pos_wr, and the box is a
                ' fixed 50 by 10 with bottom-left alignment.
                Call Me.PrintEngine.doPrintText(lx_Sicherungsgroesse, p_font, New RectangleF(p_x_pos_wr - lx_breite_text_L1_obere_Text, CInt(p_y_pos_wr - lx_htext_untere_Reihe / 2), 50, 10), Galnelio.Druck.PrintEngine.Alignment.bottomLeft)
            End If

        End If

        lx_Brush.Dispose()

        Return
    End Sub
End Class

End Namespace
