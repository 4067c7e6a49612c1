' Draws one inverter's column of an AC wiring-plan information table and provides helpers for
' phase counting and fonts. The infobox routine derives its column position and row height from
' the page rectangle and the inverter's slot on the page. It then prints label/value pairs from
' the inverter record and the project's AC plan through druckeEintragInTabelle, all at the shared
' m_CursorY, and finishes with a column header through druckeTabellenKopf. The phase counter reads
' the project's per-phase power values, and the font getters build a new Font from the shared
' style settings on each call.
Option Strict On

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Zeichnet eine Infobox, der AC-Schaltplan
    ''' wird mit eingezeichnet.
    ''' </summary>
    Private Sub ZeichneACSchaltplanInfobox(ByVal p_indexWRProSeite As Int32, ByVal p_indexAktuelleWR As Int32, ByVal p_rect As RectangleF, _
    ByVal p_y_pos_Top As Single)

        Dim infoSizeF As SizeF
        Dim MindestHoeheEinerZeile As Single
        Dim spaltenBreite As Single 'Breite der einzelnen Spalten
        Dim indexSchalterSpalte As Int32
        Dim offset As Single = 0.5F 'Offset in der äußersten linken obersten Ecke der Tabelle

        Dim top As Single
        Dim beschriftungsBreite As Single 'Breite der Beschriftungsspalte
        Dim x_anschlussPhasenTyp As Single
        Dim rectChart As Rectangle

        Dim str_Phasentypen As String

        ' The height of a single "X" in the 8-point font is the height of every row in the box,
        ' and one such row is also subtracted from the chart rectangle's height below.
        infoSizeF = measureString("X", m_fontArial8Regular)
        MindestHoeheEinerZeile = infoSizeF.Height

        spaltenBreite = p_rect.Width / m_maximaleAnzahlWRAufEinerSeite

        ' The per-page index is doubled and used only as a multiplier for offset, so each later
        ' column moves right by one extra unit; with a 600-wide rectangle, 3 inverters per page
        ' and slot 1, the column is 200 wide and starts at X + 200 + 0.5 * 2 = X + 201.
        indexSchalterSpalte = p_indexWRProSeite * 2

        p_rect.Width = p_rect.Width - offset
        x_anschlussPhasenTyp = p_rect.X + (p_indexWRProSeite * spaltenBreite + offset * indexSchalterSpalte)

        top = p_y_pos_Top

        ' Labels take the left half of the column and values start at x_anschlussPhasenTyp +
        ' beschriftungsBreite; a 200-wide column gives 100 to each part.
        beschriftungsBreite = spaltenBreite * 5 / 10
        ' The height runs from p_y_pos_Top to the bottom of p_rect, minus one row: height 500, Y
        ' 100, top 150 and row 12 give 500 - 50 - 12 = 438. CInt rounds each value to the nearest
        ' integer, and only X and Y are used later, for the header.
        rectChart = New Rectangle(CInt(x_anschlussPhasenTyp), CInt(top), CInt(spaltenBreite), CInt(p_rect.Height - (p_y_pos_Top - p_rect.Y) - MindestHoeheEinerZeile))

        Dim wr As Artikel.Wechselrichter
        Dim emptyText As String
        Dim emptyStr As String

        Dim emptyDecimal As Decimal

        ' An exception anywhere in this block is caught and discarded, so the rows already drawn
        ' stay on the page and the method returns normally.
        Try

            ' The inverter of the AC plan's item; an index outside the list throws, and control then
            ' goes to the Catch below, so no part of the box is drawn.
            wr = m_Projekt.ACPlan.m_arrACAnschlussplanWechselrichterItem(p_indexAktuelleWR).Wechselrichter

            ' When the item has no inverter, the column stays empty and no header is drawn.
            If wr IsNot Nothing Then

                'phasenverschiebung
                If m_Projekt.ACPlan.bPhasenVerschiebung Then
                    emptyText = My.Resources.S222_phase
                Else

                    emptyText = My.Resources.S223_phases_simetric
                End If

                ' The phase-mode text goes in the value half. Label calls pass False as the last
                ' argument and value calls pass True, and every call uses the same m_CursorY.
                druckeEintragInTabelle(emptyText, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, _
                spaltenBreite - beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, True)

                druckeEintragInTabelle(My.Resources.WrnourLeistungTraeger, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                ' The inverter number is shown 1-based. The width expression cancels to
                ' spaltenBreite: (x + b + s) - (x + b) = s.
                druckeEintragInTabelle(CStr(p_indexAktuelleWR + 1), m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, _
                x_anschlussPhasenTyp + beschriftungsBreite + spaltenBreite - (x_anschlussPhasenTyp + beschriftungsBreite), _
                MindestHoeheEinerZeile, Alignment.LinksMitte, True)

                druckeEintragInTabelle(My.Resources.PDC_Power, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                ' From 1000 up, the value is divided by 1000 with the Number2 format (1500 becomes
                ' 1.50) and printed once in the kWp format.
                If wr.PDCEingang_KW >= 1000 Then
                    emptyDecimal = wr.PDCEingang_KW / 1000
                    emptyStr = emptyDecimal.ToString(My.Resources.Number2)
                    emptyText = String.Format(My.Resources.kWp, emptyStr)

                    druckeEintragInTabelle(emptyText, m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                Else
                    ' Below 1000, the value is printed unscaled in the Number2 format with the
                    ' Nominal_Power_1 suffix, so 750 is printed as 750 in that format followed by
                    ' the suffix.
                    emptyStr = CStr(wr.PDCEingang_KW.ToString(My.Resources.Number2))

                    druckeEintragInTabelle(emptyStr + CStr(My.Resources.Nominal_Power_1), m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)


                End If

                druckeEintragInTabelle(My.Resources.PAC, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                druckeEintragInTabelle(CStr(wr.PACAusgang_kW.ToString(My.Resources.Number2)) + CStr(My.Resources.Nominal_Power_1), m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                'Und natürlich Line-Line output
                If wr.Spannungsversorgung Then

                    druckeEintragInTabelle(My.Resources.Line_Line_Output, m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, False)

                End If

                druckeEintragInTabelle(My.Resources.S173_PAC, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                ' An AC output of zero prints the N_A text instead of a number. Any other value
                ' uses the Number0 format with the Nominal_Power_1 suffix.
                If wr.PACAusgang_kW = 0 Then
                    druckeEintragInTabelle(CStr(My.Resources.N_A), m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)


                Else
                    druckeEintragInTabelle((wr.PACAusgang_kW.ToString(My.Resources.Number0) + CStr(My.Resources.Nominal_Power_1)), m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                End If


                'Phasentypen auf der Spannungsseite des Wechselrichters (L1, L2, L3 oder npe oder...)
                druckeEintragInTabelle(My.Resources.Phases, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)


                ' The phase list is a fixed literal when phase shifting is on. Without phase
                ' shifting it falls back to the N_A text, whatever the inverter's own output type
                ' is.
                If m_Projekt.ACPlan.bPhasenVerschiebung Then
                    str_Phasentypen = "L1, L2, L3, N"
                Else
                    str_Phasentypen = My.Resources.N_A
                End If

                druckeEintragInTabelle(str_Phasentypen, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                MindestHoeheEinerZeile, Alignment.RechtsMitte, False)

                'Zeichne die Phasen von einem Spannungsvektor
                druckeEintragInTabelle(CStr(wr.ACAusgang.ToString()), m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                druckeEintragInTabelle(My.Resources.Power_rating, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                ' This splits at 1000: a value of 250 gives 250 * 1000 = 250000 in the Number0
                ' format, while 2500 gives 2500 / 1000 = 2.5 in the Number1 format. Each branch is
                ' followed by the Power_250 text, left-aligned at the same x.
                If wr.PACAusgang_kW / 1000 < 1 Then
                    emptyText = CStr((wr.PACAusgang_kW * 1000).ToString(My.Resources.Number0))

                    druckeEintragInTabelle(CStr(emptyText), m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                    druckeEintragInTabelle(My.Resources.Power_250, m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.LinksMitte, False)


                Else
                    emptyDecimal = wr.PACAusgang_kW / 1000
                    emptyText = emptyDecimal.ToString(My.Resources.Number1)
                    druckeEintragInTabelle(emptyText, m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.RechtsMitte, True)

                    druckeEintragInTabelle(My.Resources.Power_250, m_fontArial8Regular, RGB_SW.Blue, _
                    x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, spaltenBreite, _
                    MindestHoeheEinerZeile, Alignment.LinksMitte, False)

                End If

                ' The header is drawn after the rows, one column wide, at the chart rectangle's
                ' top-left corner, and carries the 1-based inverter number formatted into
                ' S193_inv.
                druckeTabellenKopf(String.Format(My.Resources.S193_inv, CStr(p_indexAktuelleWR + 1)), spaltenBreite, _
                New PointF(CSng(rectChart.X), CSng(rectChart.Y)), _
                m_fontArial8Bold, True)

                ' This entry sits offset units left of the value half, is only beschriftungsBreite
                ' wide, and is right-aligned.
                druckeEintragInTabelle(My.Resources.Number_Phases, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite - offset, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.RechtsMitte, True)


                'absatz------------------------- optimiererboxen
                druckeEintragInTabelle(wr.PacAusgangLineName, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)


                ' The line count is drawn in a value cell only beschriftungsBreite wide, not the
                ' full spaltenBreite used by the other values.
                druckeEintragInTabelle(CStr(wr.ACAusgangLines), m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp + beschriftungsBreite, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.RechtsMitte, True)


                'absatz -----------------Fail-Save box (Wechselrichter)-------------------
                druckeEintragInTabelle(My.Resources.Counter_Fail_Safe_Box, m_fontArial8Regular, RGB_SW.Blue, _
                x_anschlussPhasenTyp, m_CursorY, beschriftungsBreite, _
                MindestHoeheEinerZeile, Alignment.LinksMitte, False)

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Counts how many of the three phase powers in the AC plan are strictly positive, giving 0 to
    ''' 3. Zero or negative values do not count, so L1 = 500, L2 = 0 and L3 = 200 give 2.
    ''' </summary>
    Private Function getAnzahlPhasenVerschaltetAnHV() As Int32
        Dim anzahl As Int32

        anzahl = 0
        If m_Projekt.ACPlan.LeistungL1_W > 0D Then
            anzahl += 1
        End If
        If m_Projekt.ACPlan.LeistungL2_W > 0D Then
            anzahl += 1
        End If
        If m_Projekt.ACPlan.LeistungL3_W > 0D Then
            anzahl += 1
        End If

        Return anzahl
    End Function

    ''' <summary>
    ''' Each getter returns a new Font from the style's font name and one size constant. The size
    ''' comes from the constant, not from the number in the method name, and the caller owns the
    ''' returned Font, which is IDisposable.
    ''' </summary>
    Public Shared Function getArial2Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_TinySize, FontStyle.Regular)
    End Function

    Public Shared Function getArial4Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_SmallTinySize, FontStyle.Regular)
    End Function

    Public Shared Function getArial5Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_SmallSmallSize, FontStyle.Regular)
    End Function

    Public Shared Function getArial6Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_smallSize, FontStyle.Regular)
    End Function

    Public Shared Function getArial8Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_mediumSize, FontStyle.Regular)
    End Function

    Public Shared Function getArial10Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)
    End Function

    Public Shared Function getArial12Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Regular)
    End Function

    ''' <summary>
    ''' Uses the same size constant as getArial6Regular, in the bold style.
    ''' </summary>
    Public Shared Function getArial6Bold() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_smallSize, FontStyle.Bold)
    End Function

    ''' <summary>
    ''' The size comes from c_HugeSize.
    ''' </summary>
    Public Shared Function getArial13Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_HugeSize, FontStyle.Regular)
    End Function

#End Region

End Class
End Namespace
