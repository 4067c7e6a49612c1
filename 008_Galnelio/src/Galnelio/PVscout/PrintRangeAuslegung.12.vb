' Prints two pieces of a PV wiring report: the string counts beside a cabling line in the circuit
' diagram, and a block of key/value rows describing one inner interconnection of a PV generator.
' The drawing routine shifts the shared m_CursorY by an offset, prints, then restores it, so the
' caller's cursor is unchanged afterwards. The information routine threads one RectangleF through
' every row: each doPrintKeyValueUnit call returns the area moved down past the printed row, and
' that result feeds the next call.
Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.CAD.Schraffur
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface.Projekt
Imports Galnelio.Verschattung
Imports Galnelio.Druck
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Lizenz
Imports Galnelio.Lastberechnung
Imports Galnelio.GlobaleEinstellung
Imports Galnelio.Statik
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Practices

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange

    ''' <summary>
    ''' Draws nothing unless both counts are positive. Both labels are measured from the larger
    ''' count, so they get identical boxes: with counts 3 and 12, "12" sets the width for both. Each
    ''' box is centred horizontally on the cabling line at m_CursorX + p_width +
    ''' m_verkabelungStrichHoehe / 2.
    ''' </summary>
    Private Sub zeichneVerkablungsAnzahlStraenge(ByVal p_width As Single, ByVal p_anzahlStrangeOben As Integer, ByVal p_anzahlStraengeUnten As Integer, ByVal p_OffsetY1 As Single, ByVal p_OffsetY2 As Single)
        If p_anzahlStrangeOben > 0 Then
            If p_anzahlStraengeUnten > 0 Then
                Dim l_height As Single = Me.PrintEngine.MeasureString(CStr(Math.Max(p_anzahlStrangeOben, p_anzahlStraengeUnten)), m_fontArial10Regular).Height
                Dim l_width As Single = Me.PrintEngine.MeasureString(CStr(Math.Max(p_anzahlStrangeOben, p_anzahlStraengeUnten)), m_fontArial10Regular).Width

                ' The offset is added and removed again around each print, so m_CursorY is left
                ' exactly as the caller set it. The box's bottom edge sits at half the diagram
                ' height minus half the line height, just above the line. The lower count is
                ' placed at p_OffsetY1 and the upper count at p_OffsetY2.
                m_CursorY += p_OffsetY1
                Dim l_rectangle As New RectangleF(m_CursorX + p_width + m_verkabelungStrichHoehe / 2 - l_width / 2, m_CursorY + m_AuslegungSchaltbildHeight / 2 - m_verkabelungStrichHoehe / 2 - l_height, l_width, l_height)
                Me.PrintEngine.doPrintText(CStr(p_anzahlStraengeUnten), m_fontArial10Regular, l_rectangle, PrintEngine.Alignment.MiddleCenter)
                m_CursorY -= p_OffsetY1

                m_CursorY += p_OffsetY2
                l_rectangle = New RectangleF(m_CursorX + p_width + m_verkabelungStrichHoehe / 2 - l_width / 2, m_CursorY + m_AuslegungSchaltbildHeight / 2 - m_verkabelungStrichHoehe / 2 - l_height, l_width, l_height)
                Me.PrintEngine.doPrintText(CStr(p_anzahlStrangeOben), m_fontArial10Regular, l_rectangle, PrintEngine.Alignment.MiddleCenter)
                m_CursorY -= p_OffsetY2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the area that remains below the printed rows, so the caller can continue printing
    ''' underneath. A missing interconnection returns the area unchanged. Every value row uses half
    ''' the area's width for its key column.
    ''' </summary>
    Private Function druckeVerschaltungPVGeneratorInformation(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_interneVerschaltungIndex As Integer, ByVal p_half As Boolean, ByVal p_right As Boolean) As RectangleF
        If p_verschaltung Is Nothing Then
            Return p_printingArea
        End If

        Dim l_width As Single = p_printingArea.Width
        Dim l_height As Single = 10
        Dim l_halfWidth As Single = l_width / 2

        Dim l_headlineHeight As Single = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.getText(""))
        p_printingArea = Me.moveRectangle(p_printingArea, 0, l_headlineHeight)

        ' Because this is declared As Object, Name, Umpp, Impp and the voltage and current calls
        ' on it are resolved late-bound at run time.
        Dim l_interneVerschaltung As Object = p_verschaltung.getInterneVerschaltung(p_interneVerschaltungIndex)

        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), CStr(l_interneVerschaltung.Name), l_halfWidth, "", 0)
        ' The power is divided by 1000 and rounded; 9870 prints as 10. Math.Round uses banker's
        ' rounding, so 2500 prints as 2.
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), CStr(Math.Round(p_verschaltung.getLeistung(False) / 1000)) & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), CStr(Math.Round(p_verschaltung.getModulAnzahl(p_interneVerschaltungIndex))) & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), p_verschaltung.getStrangAnzahl(p_interneVerschaltungIndex).ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.formatiere(l_interneVerschaltung.Umpp).ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.formatiere(l_interneVerschaltung.Impp).ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)

        ' If the search in the module designation finds no match, the voltage is computed at the
        ' project's minimum temperature and 1000, then multiplied by the modules per string. For
        ' example, 40 per module times 20 modules gives 800. Otherwise, the module's stored
        ' open-circuit voltage is printed unscaled.
        If p_verschaltung.Modul.Bezeichnung.ToString().IndexOf("") = -1 Then
            p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText(""), g_projekt.TemperaturMin), Galnelio.Helper.Format.formatiere(l_interneVerschaltung.getLeerlaufspannung(g_projekt.TemperaturMin, 1000) * p_verschaltung.Strang.ModulAnzahl).ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        Else
            Dim l_leerlaufspannung As Decimal = p_verschaltung.Modul.Leerlaufspannung
            p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText(""), g_projekt.TemperaturMin), l_leerlaufspannung.ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)
        End If

        ' The short-circuit current is taken at the project's maximum temperature with the same
        ' argument of 1000.
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText(""), g_projekt.TemperaturMax), Galnelio.Helper.Format.formatiere(l_interneVerschaltung.getKurzschlussstrom(g_projekt.TemperaturMax, 1000)).ToString() & "" & Me.PrintEngine.getText(""), l_halfWidth, "", 0)

        If p_verschaltung.WechselrichterZuordnung IsNot Nothing Then
            If p_verschaltung.WechselrichterZuordnung.Wechselrichter IsNot Nothing Then
                Dim l_anzahl As String = String.Empty
                ' The count prefix is added only for a positive count; zero prints the inverter
                ' designation and article number alone.
                If p_verschaltung.WechselrichterZuordnung.Anzahl > 0 Then
                    l_anzahl = p_verschaltung.WechselrichterZuordnung.Anzahl.ToString() & ""
                End If
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), l_anzahl & p_verschaltung.WechselrichterZuordnung.Wechselrichter.Bezeichnung & "" & p_verschaltung.WechselrichterZuordnung.Wechselrichter.Artikelnummer, l_halfWidth, "", 0)
            End If
        End If

        Return p_printingArea
    End Function

End Class
End Namespace
