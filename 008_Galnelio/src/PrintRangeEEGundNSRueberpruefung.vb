Partial Public Class PrintRangeEEGundNSRueberpruefung
    Inherits Galnelio.Druck.PrintRange

    ''' <summary>
    ''' One table row: a grey group cell with a title on the left, then sub-rows of two text
    ''' columns. The caller checks getHoehe against the space left before calling druckeZeile, so a
    ''' row is never split across pages.
    ''' </summary>
    Private Class Zeile
        Private m_PrintEngine As Galnelio.PVscout.PrintEngine
        Private m_gruppenTitel As String
        ''' <summary>
        ''' Keys are fresh two-element arrays {main text, extra text}. Arrays compare by reference,
        ''' so identical texts can be added twice without a duplicate-key error.
        ''' </summary>
        Private m_gruppenZeilen As Dictionary(Of String(), markierungsfarbe)
        Private m_Font As Font
        Private m_ZeileMarkiert As Boolean   ' Gibt an, ob die zeile markiert gedruckt wird oder nicht.

        ' Konstanten - Layout definieren!
        Private c_grpTitel As Single = 4.5

        ''' <summary>
        ''' keine prints with a transparent brush, so the cell keeps the page background. The other
        ''' values map to the Red, Orange and Green brushes in druckeZeile.
        ''' </summary>
        Public Enum markierungsfarbe
            keine
            rot
            orange
            gruen
        End Enum

        Public Sub New(ByVal p_PrintEngine As Galnelio.PVscout.PrintEngine)
            Me.m_PrintEngine = p_PrintEngine
            Me.m_gruppenTitel = ""
            ' 1. Die Liste erstellen.
            Me.m_gruppenZeilen = New Dictionary(Of String(), markierungsfarbe)      ' einzugebende Daten in .addGruppenZeile
            ' 2. Font einstellen.
            Me.m_Font = Style.Font.Druck.getArial10Regular
            ' 3. Markierung der Zeile standardmaessig ausschalten.
            Me.m_ZeileMarkiert = False
        End Sub

        ''' <summary>
        ''' Setzt den Titel, der als Gruppenuberschrift der Zeile erscheint.
        ''' </summary>
        Public Sub setGruppenTitel(ByVal p_Titel As String)
            Me.m_gruppenTitel = p_Titel
        End Sub

        ''' <summary>
        ''' Fuegt eine ZeilenGruppe dieser Zeile hinzu.
        ''' </summary>
        ''' <param name="p_Inhalt">der Haupttext, linksbuendig.</param>
        ''' <param name="p_Zusatz">Text in der zweiten Spalte.</param>
        ''' <param name="p_Markiert">Farbe, mit der die Reihe hinterlegt wird.</param>
        Public Sub addGruppenZeile(ByVal p_Inhalt As String, Optional ByVal p_Zusatz As String = "", Optional ByVal p_Markiert As markierungsfarbe = markierungsfarbe.keine)
            ' Each call adds one sub-row. With no colour given, the sub-row stays uncoloured.
            Me.m_gruppenZeilen.Add(New String() {p_Inhalt, p_Zusatz}, p_Markiert)
        End Sub

        ''' <summary>
        ''' Setzt den Wert der Zeile auf Markierung.
        ''' </summary>
        ''' <param name="p_Markiert"></param>
        Public Sub setZeileMarkiert(ByVal p_Markiert As Boolean)
            Me.m_ZeileMarkiert = p_Markiert
        End Sub

        ''' <summary>
        ''' Gibt die Hoehe der Reihe zurueck!
        ''' </summary>
        ''' <param name="p_PrintingArea"></param>
        Public Function getHoehe(ByVal p_PrintingArea As RectangleF) As Single

            ' Returns the total height of all sub-rows. An empty row returns 0.
            Dim hoeheGroupTitel
            Dim hoeheZeilen As Single
            Dim eintrag As String()
            Dim hoeheInhalt
            Dim hoeheZusatz
            Dim size As SizeF

            ' 1. Ermittelt die Breite einer Textspalte.
            hoeheGroupTitel = p_PrintingArea.Width / c_grpTitel * (c_grpTitel - 1.0F) / 2.0F

            ' 2. Ermittelt die Hoehe ALLER Zeilen.
            hoeheZeilen = 0
            ' Texts are measured at the same column width druckeZeile uses, so this height equals
            ' what druckeZeile prints. If the two widths drift apart, the fit test in the caller
            ' no longer matches the printout.
            For Each eintrag In Me.m_gruppenZeilen.Keys
                size = Me.m_PrintEngine.MeasureString(eintrag(0), Me.m_Font, hoeheGroupTitel)
                hoeheInhalt = size.Height
                size = Me.m_PrintEngine.MeasureString(eintrag(1), Me.m_Font, hoeheGroupTitel)
                hoeheZusatz = size.Height
                ' Example: sub-rows whose taller columns are 15 and 30 high give 45.
                hoeheZeilen += Math.Max(hoeheInhalt, hoeheZusatz)     ' Die groessere ermitteln und einstellen, somit die hoehere!
            Next

            '3. Die Hoehe zurueckgeben.
            Return hoeheZeilen

        End Function

        ''' <summary>
        ''' druckt die Zeile und gibt die Unterkante zurueck.
        ''' </summary>
        ''' <param name="p_PrintingArea"></param>
        ''' <returns></returns>
        Public Function druckeZeile(ByVal p_PrintingArea As RectangleF) As Single

            Dim Pinsel As Brush
            Dim Stift As Pen
            Dim gruppenHeaderWidth As Single
            Dim reihenHeaderWidth
            Dim Hintergrund As Brush
            Dim hoehe As Single
            Dim gruppenRect As RectangleF
            Dim leererRect As RectangleF
            Dim Rahmen As Pen
            Dim eintrag As String()
            Dim hoeheInhalt
            Dim hoeheZusatz
            Dim hoeheReihe As Single
            Dim reihe As KeyValuePair(Of String(), markierungsfarbe)
            Dim size As SizeF
            Dim sizeInhalt As SizeF

            ' 1. Breiten berechnen.
            gruppenHeaderWidth = p_PrintingArea.Width / Me.c_grpTitel
            ' Example with width 180: the group cell is 180 / 4.5 = 40 and each text column is 40
            ' * 3.5 / 2 = 70. So 40 + 70 + 70 fills the full width.
            reihenHeaderWidth = gruppenHeaderWidth * (Me.c_grpTitel - 1.0F) / 2.0F

            ' 2. Stift und Hintergrund einstellen.
            Stift = Style.Pen.Druck.getBlack01Solid
            Hintergrund = Brushes.LightGray

            ' 3. Hoehe ALLER Zeilen ermitteln.
            hoehe = 0
            ' Same sum as getHoehe, so the printed block ends exactly where the fit test expected.
            For Each eintrag In Me.m_gruppenZeilen.Keys
                size = Me.m_PrintEngine.MeasureString(eintrag(0), Me.m_Font, reihenHeaderWidth)
                hoeheInhalt = size.Height
                size = Me.m_PrintEngine.MeasureString(eintrag(1), Me.m_Font, reihenHeaderWidth)
                hoeheZusatz = size.Height
                hoehe += Math.Max(hoeheInhalt, hoeheZusatz)
            Next

            ' 4. Zuerst den GRUPPEN RECT (GRAU mit schwarzem Rahmen) und den Titel drucken.
            gruppenRect = New RectangleF(p_PrintingArea.Left, p_PrintingArea.Top, gruppenHeaderWidth, hoehe)
            ' Fill first, then outline, so the fill does not cover the border. The group cell
            ' spans the full height of all sub-rows, and its title is centred over them.
            Me.m_PrintEngine.doPrintRectangle(Hintergrund, gruppenRect)
            Me.m_PrintEngine.doPrintRectangle(Stift, gruppenRect)
            Me.m_PrintEngine.doPrintText(Me.m_gruppenTitel, Me.m_Font, gruppenRect, Galnelio.Druck.PrintEngine.Alignment.Middle)

            ' 5. Reihenrechtecke und Texte eintragen!
            leererRect = New RectangleF(p_PrintingArea.Left + gruppenHeaderWidth, p_PrintingArea.Top, reihenHeaderWidth, p_PrintingArea.Height)
            ' The Select below covers every markierungsfarbe value, so each sub-row sets its own
            ' brush.
            Pinsel = Brushes.White

            ' leererRect starts at the top of the first text column, and each pass moves it down
            ' by one sub-row height.
            For Each reihe In Me.m_gruppenZeilen

                ' 5.1 Farbe der Reihe einstellen
                Select Case reihe.Value
                    Case markierungsfarbe.rot
                        Pinsel = Brushes.Red
                    Case markierungsfarbe.orange
                        Pinsel = Brushes.Orange
                    Case markierungsfarbe.gruen
                        Pinsel = Brushes.Green
                    Case markierungsfarbe.keine
                        Pinsel = Brushes.Transparent
                End Select

                ' 5.2 Hoehe der Reihe errechnen
                sizeInhalt = Me.m_PrintEngine.MeasureString(reihe.Key(0), Me.m_Font, reihenHeaderWidth)
                ' Must match the per-row term summed in step 3. Otherwise the sub-rows and the
                ' outer frame drawn in step 6 would not line up.
                hoeheReihe = Math.Max(sizeInhalt.Height, Me.m_PrintEngine.MeasureString(reihe.Key(1), Me.m_Font, reihenHeaderWidth).Height)
                leererRect.Height = hoeheReihe

                ' 5.3 Inhalt drucken
                Me.m_PrintEngine.doPrintRectangle(Pinsel, leererRect)
                Me.m_PrintEngine.doPrintRectangle(Stift, leererRect)
                Me.m_PrintEngine.doPrintText(reihe.Key(0), Me.m_Font, leererRect, Galnelio.Druck.PrintEngine.Alignment.Left)

                ' 5.4 Zusatz drucken
                leererRect.X += leererRect.Width
                ' The second column sits one column width to the right. It uses the same colour
                ' and height as the first.
                Me.m_PrintEngine.doPrintRectangle(Pinsel, leererRect)
                Me.m_PrintEngine.doPrintRectangle(Stift, leererRect)
                Me.m_PrintEngine.doPrintText(reihe.Key(1), Me.m_Font, leererRect, Galnelio.Druck.PrintEngine.Alignment.Left)
                ' Move back to the first column so the next sub-row starts at the left again.
                leererRect.X -= leererRect.Width

                ' 5.5 ZeilenURSPRUNG neu setzen!
                leererRect.Y += hoeheReihe

            Next

            ' 6. Rahmen drucken, bei markierter Zeile schwarz!
            Rahmen = Stift
            If Me.m_ZeileMarkiert Then
                Rahmen = Pens.Black
            End If
            ' Drawn last so the outer frame lies over the cell outlines. A marked row gets
            ' Pens.Black instead of the style pen.
            Me.m_PrintEngine.doPrintRectangle(Rahmen, New RectangleF(p_PrintingArea.Left, p_PrintingArea.Top, p_PrintingArea.Width, hoehe))

            ' 7. Unterkante zurueckgeben
            Return p_PrintingArea.Top + hoehe

        End Function

    End Class

End Class
