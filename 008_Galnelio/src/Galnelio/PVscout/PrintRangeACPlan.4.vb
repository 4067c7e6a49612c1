' Prints parts of the AC connection plan for the project held in m_Projekt. One routine writes a
' parameter table with one block of rows per sub-distribution in the plan's item list, advancing
' the shared m_CursorY as rows are printed. The other two routines draw diagram pieces: a
' white-filled, outlined and labelled box, and a horizontal connecting line that can carry a slash
' marker and a caption at its midpoint. All drawing and measuring goes through PrintEngine, using
' font fields of the class.
Imports Galnelio
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.ACAnschlussPlan.ACAnschlussPlan
Imports Galnelio.Artikel
Imports Galnelio.Druck
Imports Galnelio.PVscout.DataProvider
Imports Galnelio.Typ
Imports Galnelio.Berechnung
Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange


    'Unterverteilungen Information für die Parameter-Tabelle
    ' ACAnschlussPlan
    Private Sub zeichneUnterverteileInformationen(ByVal p_rect As Rectangle)

        Dim l_listeUV As List(Of ACAnschlussPlan.ItemUnterverteilung)
        Dim l_SizeInpText As SizeF
        Dim l_beschriftung As String
        Dim l_anzahl As Integer
        Dim l_anzahlVerbindungen As Integer
        Dim l_Schleife As Integer
        Dim l_i As Integer

        ' The heading spans the full width of p_rect and is printed at the rectangle's top-left
        ' corner, before any data rows.
        druckeTabellenKopf(PrintEngine.getText("AnzahlUnterverteilungen"), p_rect.Width, New PointF(p_rect.X, p_rect.Y), True)

        'Position und Weite der einzelnen Spalten
        Dim l_x_posBeschriftung As Single = p_rect.X
        Dim l_x_posText As Single = p_rect.X + Me.mmToDruckbereich(2.0F)
        ' The row height is the measured height of a string in the regular Arial 10 font, so every
        ' row is exactly one text line high.
        l_SizeInpText = PrintEngine.MeasureString("", m_fontArial10Regular)
        Dim l_zeilenhoehe As Single = l_SizeInpText.Height
        ' The columns split the width 5/8 + 2/8 + 1/8. For example, a width of 800 gives a
        ' 500-wide label column, a 200-wide value column starting at 500 and a 100-wide unit
        ' column starting at 700. This value is used both as the label width and as the value
        ' column's offset.
        Dim l_x_posVerbindung As Single = p_rect.Width * 5 / 8
        ' These two widths are declared as Object, so every use below converts them with CSng.
        Dim l_x_posAnzahl As Object = p_rect.Width * 2 / 8
        Dim l_breiteEinheit As Object = p_rect.Width / 8
        l_beschriftung = PrintEngine.getText("")

        l_listeUV = Nothing
        ' The cast to ACAnschlussPlan is needed to reach the item list. If the plan is of another
        ' type, CType throws instead of returning Nothing.
        l_listeUV = CType(m_Projekt.AnschlussPlan, ACAnschlussPlan.ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem
        If Not l_listeUV Is Nothing Then
            l_anzahl = m_Projekt.AnschlussPlan.AnzahlUnterverteilungen
            l_anzahlVerbindungen = m_Projekt.AnschlussPlan.AnzahlVerbindungen

            ' Nothing is printed unless the plan reports at least one sub-distribution and the
            ' list is non-empty.
            If l_anzahl > 0 AndAlso Not l_listeUV Is Nothing AndAlso l_listeUV.Count > 0 Then
                For l_i = 0 To l_listeUV.Count - 1
                    ' The inner scan compares the item's TypIndex with every entry of
                    ' getUnterverteilungen(). An item with no match prints nothing, and an item
                    ' whose index appears twice prints its block twice.
                    For l_Schleife = 0 To m_Projekt.AnschlussPlan.getUnterverteilungen().Length - 1
                        'Vergleiche den Typ mit dem indizierten Array
                        If m_Projekt.AnschlussPlan.getUnterverteilungen()(l_Schleife) = l_listeUV(l_i).TypIndex Then

                            'Type erkannt -> Ausgabe
                            druckeText(PrintEngine.getText("") & "" & CStr(l_i + 1) & "" & l_beschriftung & "" & CStr(l_listeUV(l_i).TypIndex + 1) & "" & PrintEngine.getText("") & "", m_fontArial10Bold, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, True)

                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, False)
                            ' Each data row uses the same three cells: a label over the label
                            ' column, a right-aligned value and a unit cell. Rows share m_CursorY,
                            ' and the last call of each row passes True.
                            druckeText(l_listeUV(l_i).Anzahl.ToString(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung + l_x_posVerbindung, m_CursorY, CSng(l_x_posAnzahl), l_zeilenhoehe, Alignment.RechtsMitte, False)
                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, CSng(l_x_posBeschriftung + l_x_posVerbindung + l_x_posAnzahl), m_CursorY, CSng(l_breiteEinheit), l_zeilenhoehe, Alignment.LinksMitte, True)

                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, False)
                            druckeText(l_listeUV(l_i).Leistung.ToString(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung + l_x_posVerbindung, m_CursorY, CSng(l_x_posAnzahl), l_zeilenhoehe, Alignment.RechtsMitte, False)
                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, CSng(l_x_posBeschriftung + l_x_posVerbindung + l_x_posAnzahl), m_CursorY, CSng(l_breiteEinheit), l_zeilenhoehe, Alignment.LinksMitte, True)

                            'Verbindung
                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, False)
                            ' The connection text and the type name are left-aligned across both
                            ' the value and unit columns, because these rows have no unit.
                            druckeText(ItemUnterverteilung.getVerbindungstext(l_listeUV(l_i).Verbindungen), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung + l_x_posVerbindung, m_CursorY, CSng(l_x_posAnzahl + l_breiteEinheit), l_zeilenhoehe, Alignment.LinksMitte, True)

                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, False)
                            druckeText(l_listeUV(l_i).Typ.Name, m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung + l_x_posVerbindung, m_CursorY, CSng(l_x_posAnzahl + l_breiteEinheit), l_zeilenhoehe, Alignment.LinksMitte, True)

                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung, m_CursorY, l_x_posVerbindung, l_zeilenhoehe, Alignment.LinksMitte, False)
                            druckeText(l_listeUV(l_i).Nennstrom.ToString(""), m_fontArial10Regular, Brushes.Black, l_x_posBeschriftung + l_x_posVerbindung, m_CursorY, CSng(l_x_posAnzahl), l_zeilenhoehe, Alignment.RechtsMitte, False)
                            druckeText(PrintEngine.getText(""), m_fontArial10Regular, Brushes.Black, CSng(l_x_posBeschriftung + l_x_posVerbindung + l_x_posAnzahl), m_CursorY, CSng(l_breiteEinheit), l_zeilenhoehe, Alignment.LinksMitte, True)

                            ' Ends the block for this sub-distribution before the next match is
                            ' printed.
                            neueZeile(0)
                        End If
                    Next
                Next
            End If
        End If

    End Sub

    Private Sub zeichneUV(ByVal p_pen As Pen, ByVal p_brush_black As Brush, ByVal p_rechteck As Rectangle, ByVal p_beschriftungUV As String, ByVal p_sfCenter As StringFormat)
        ' The box is filled white before its outline is drawn, so it covers anything drawn beneath
        ' it and the fill cannot hide the border.
        PrintEngine.doPrintRectangle(Brushes.White, p_rechteck)
        PrintEngine.doPrintRectangle(p_pen, p_rechteck)
        PrintEngine.doPrintText(p_beschriftungUV, m_Druck_ACAnschlussplan_Beschriftung_Klein, p_brush_black, p_rechteck, p_sfCenter)
    End Sub

    Private Sub zeichneLinieUndBeschriftungZwischenUVundHV(ByVal p_pen As Pen, ByVal p_ptsLinieUVEndeHV As PointF, ByVal p_y_pos As Single, ByVal p_height As Single, ByVal p_beschriftungverbindung As String)
        Dim l_x As Single
        Dim l_SizeInpText As SizeF

        ' The point's X holds the line's start x and its Y holds the end x. For example, X=100 and
        ' Y=300 gives l_x=100, so the midpoint is at x=200.
        l_x = (p_ptsLinieUVEndeHV.Y - p_ptsLinieUVEndeHV.X) / 2

        PrintEngine.doPrintLine(p_pen, p_ptsLinieUVEndeHV.X, p_y_pos, p_ptsLinieUVEndeHV.Y, p_y_pos)

        If p_beschriftungverbindung > 0 Then
            'Zwischenverbindung mit Beschriftung
            PrintEngine.doPrintLine(p_pen, p_ptsLinieUVEndeHV.X + l_x + p_height / 6, p_y_pos - p_height / 4, p_ptsLinieUVEndeHV.X + l_x - p_height / 6, p_y_pos + p_height / 4)

            l_SizeInpText = PrintEngine.MeasureString(p_beschriftungverbindung, m_Druck_ACAnschlussplan_Beschriftung_Klein)

            ' The caption box starts at the midpoint and sits one height (plus 0.5) above the
            ' line. It is sized to the measured text.
            PrintEngine.doPrintText(p_beschriftungverbindung, m_Druck_ACAnschlussplan_Beschriftung_Klein, New Rectangle(CInt(p_ptsLinieUVEndeHV.X + l_x), CInt(p_y_pos - p_height - 0.5), CInt(l_SizeInpText.Width), CInt(l_SizeInpText.Height)), PrintEngine.Alignment.NachRechts)
        End If

    End Sub
End Class
End Namespace
