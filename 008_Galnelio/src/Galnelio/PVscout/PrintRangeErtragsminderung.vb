' Prints one landscape page with a colour-coded table of percentage deviations, with a location
' heading above it and a footer note below. Columns are Neigung ranges and rows are Ausrichtung
' ranges. reset sets the print flag from the stored preset. print then gets a framed area from the
' print engine, draws the table into it through doPrintErtragsminderung, and clears the flag so
' that hasMorePages and Landscape return False afterwards. The bound arrays, the deviation matrix
' and the minimal deviation are read from fields that must be filled before print is called.
Namespace Galnelio.PVscout
   Public Class PrintRangeErtragsminderung
      Inherits PrintRange

      ''' <summary>
      ''' Single page flag: True until the page has been drawn. It also decides the orientation
      ''' returned by Landscape.
      ''' </summary>
      Dim m_ErtragsminderungDrucken As Boolean

      ''' <summary>
      ''' Wurde eine Vorgabe übergeben, ob die Ertragsminderung gedruckt werden soll oder nicht?
      ''' </summary>
      Dim m_ErtragsminderungDruckenVorgabe As Boolean

      Dim m_Ausdruck_SW As Object


      Dim m_Ort As String

      Dim m_Land As String

      Dim m_matrixLeistung_Wmin As Integer(,)

      ''' <summary>
      ''' Reference value: each cell's absolute distance from it chooses the cell's background
      ''' colour.
      ''' </summary>
      Dim m_MinimalsteAbweichung_prozent As Single

      ''' <summary>
      ''' Indexed as (column - 1, row index - 2), so it needs at least 15 by 11 entries.
      ''' </summary>
      Dim m_matrixAbweichung_prozent As Single(,)

      ''' <summary>
      ''' Column s (1 to 15) shows entries s - 1 and s as the start and end of its range, so at
      ''' least 16 entries are needed.
      ''' </summary>
      Dim m_arrNeigungsBereiche As Single()

      ''' <summary>
      ''' Read from both ends: each table row shows a pair from the front and the mirrored pair
      ''' counted from the back.
      ''' </summary>
      Dim m_arrAusrichtungsBereiche As Single()

      ''' <summary>
      ''' The page count is one at most: True until print has drawn the page.
      ''' </summary>
      Public Overrides Function hasMorePages() As Boolean

         Return Me.m_ErtragsminderungDrucken

      End Function

      Public Overrides Function print() As Boolean

         If m_ErtragsminderungDrucken Then
            ' doPrintErtragsminderung always returns True, so the flag is cleared after the first
            ' page. print still returns True for that page.
            If doPrintErtragsminderung(Me.PrintEngine.doPrintFrame(True, False, PrintEngine.getHauptUeberschriftBySeite("Gesamtertragsverlust_durch_Ausrichtung_und_Neigung", Me.PrintEngine.isCurrentPageFirstPageInRage()), False, False, Nothing)) Then
               m_ErtragsminderungDrucken = False
            End If
            Return True
         Else
            Return False
         End If

      End Function

      Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
         PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
      End Sub

      Public Overrides Function Landscape() As Boolean

         If m_ErtragsminderungDrucken Then
            Return True
         Else
            Return False
         End If

      End Function

      Overrides Sub reset()
         ' allow_Ertragsminderung always returns True, so the preset alone decides whether the
         ' page prints.
         m_ErtragsminderungDrucken = (m_ErtragsminderungDruckenVorgabe AndAlso allow_Ertragsminderung())
      End Sub

      Private Function allow_Ertragsminderung() As Boolean
         Return True
      End Function

      Public Function doPrintErtragsminderung(ByVal p_printingArea As RectangleF) As Boolean

         Dim abstandUeberschrift_mm As Single
         Dim alignment As Galnelio.Druck.PrintEngine.Alignment
         Dim anzahlSpalten As Integer
         Dim anzahlZeilen As Single
         Dim breiteErsteSpalte_mm As Single
         Dim breite_einer_Spalte As Single
         Dim fontDefault As Font
         Dim fontHeadline As Font
         Dim fontWichtig As Font
         Dim fontZelle As Font
         Dim hoeheUeberschrift As Single
         Dim zeilenHoehe As Single
         Dim versatz As Integer
         Dim pen As Pen
         Dim ecke As RectangleF
         Dim zelle As RectangleF
         Dim textAreaFusszeile As RectangleF
         Dim text As String
         Dim textLocationDate As String
         Dim zeile As Single
         Dim brushColorBackground As Color
         Dim brushColorText As Color
         Dim spalte As Integer
         Dim wert_Abweichung_prozent As Single
         Dim ausrichtungIndex As Integer
         Dim textSize As SizeF
         Dim differenz As Single

         'Beim Druckdesign 2.0 nur 90% der Höhe nutzen
         If ModStyleVerwaltung.PVscout20DruckDesign() Then
            ' Example: a height of 180 becomes 162. All row heights below are derived from the
            ' shortened area.
            textSize = New SizeF(p_printingArea.Width, CSng(p_printingArea.Height * 0.9))
            p_printingArea.Size = textSize
         End If

         fontHeadline = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 12, FontStyle.Bold)
         abstandUeberschrift_mm = 3

         '(1) Ort und Datum
         textLocationDate = String.Format(PrintEngine.getText("p_PrintRangeErtragsminderung_Ort_Datum"), m_Ort, m_Land)
         textSize = Me.PrintEngine.MeasureString(textLocationDate, fontHeadline)
         hoeheUeberschrift = textSize.Height

         anzahlSpalten = 15
         anzahlZeilen = 30.5F

         fontDefault = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 8, FontStyle.Regular)
         fontWichtig = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 8, FontStyle.Bold)

         'Spaltenbreiten bestimmen, die erste Spalte nimmt den Rest auf
         breiteErsteSpalte_mm = 35
         ' Example: width 267 gives floor((267 - 35) / 15) = 15 per column, and the first column
         ' takes 267 - 225 = 42. The floor keeps the 15 columns whole, and the rounding remainder
         ' goes to the first column.
         breite_einer_Spalte = CSng(Math.Floor((p_printingArea.Width - breiteErsteSpalte_mm) / anzahlSpalten))
         breiteErsteSpalte_mm = p_printingArea.Width - anzahlSpalten * breite_einer_Spalte

         ' 30.5 units cover 3 header rows of height 1 plus 11 Ausrichtung rows of height 2.5 each,
         ' so the table exactly fills the remaining height.
         zeilenHoehe = (p_printingArea.Height - hoeheUeberschrift - abstandUeberschrift_mm) / anzahlZeilen

         Me.PrintEngine.doPrintText(textLocationDate, fontHeadline, New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, hoeheUeberschrift), Galnelio.Druck.PrintEngine.Alignment.AlignLeft)

         '=====================================================
         'Tabelle

         text = String.Empty
         zelle = New RectangleF(p_printingArea.Left, p_printingArea.Top + hoeheUeberschrift + abstandUeberschrift_mm, p_printingArea.Width, zeilenHoehe)
         fontZelle = fontDefault
         alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenter

         ' The Single counter runs to 29.5. After row 3 it advances by 2.5 per pass (1.5 added
         ' below plus the loop step), giving 3, 5.5, 8 … 28 and then stopping.
         For zeile = 0 To anzahlZeilen - 1

            zelle.X = p_printingArea.Left

            ' 16 cells per row: the label column plus 15 Neigung columns.
            For spalte = 0 To anzahlSpalten

               wert_Abweichung_prozent = -1

               ' fontZelle and alignment carry over between cells when a branch does not set them.
               ' The empty label cells of the header rows simply reuse the previous values.
               If zeile = 0 Then
                  'Neigung (Beginn des Bereichs)
                  If spalte = 0 Then
                     zelle.Width = breiteErsteSpalte_mm
                     text = String.Empty
                  Else
                     zelle.Width = breite_einer_Spalte
                     fontZelle = fontDefault
                     alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenterBottom
                     text = String.Format(PrintEngine.getText("Text2"), m_arrNeigungsBereiche(spalte - 1).ToString())
                  End If

               ElseIf zeile = 1 Then
                  'Neigung (Ende des Bereichs)
                  If spalte = 0 Then
                     zelle.Width = breiteErsteSpalte_mm
                     text = String.Empty
                  Else
                     zelle.Width = breite_einer_Spalte
                     fontZelle = fontDefault
                     alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenterBottom
                     text = String.Format(PrintEngine.getText("Text2"), m_arrNeigungsBereiche(spalte).ToString())
                  End If

               ElseIf zeile = 2 Then
                  'Leerzeile
                  If spalte = 0 Then
                     zelle.Width = breiteErsteSpalte_mm
                     text = String.Empty
                  Else
                     zelle.Width = breite_einer_Spalte
                     fontZelle = fontDefault
                     alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenterBottom
                     text = String.Empty
                  End If

               Else
                  'Ausrichtung
                  zelle.Height = CSng(2.5 * zeilenHoehe)
                  ' Maps row 3 to index 2, row 5.5 to 3, up to row 28 to 12. Entries index - 2 and
                  ' index - 1 are the row's front pair.
                  ausrichtungIndex = CInt((zeile - 3) / 2.5 + 2)

                  If spalte = 0 Then
                     zelle.Width = breiteErsteSpalte_mm
                     fontZelle = fontDefault
                     alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenter

                     ' Both tests reduce to 2 × index = length + 2, where the front pair and the
                     ' mirrored pair are the same entries. Example: with 22 entries, index 12
                     ' gives entries 10 and 11 on both sides, so the label shows only two bounds.
                     If ausrichtungIndex - 2 = m_arrAusrichtungsBereiche.GetLength(0) - ausrichtungIndex Or _
                        ausrichtungIndex - 1 = m_arrAusrichtungsBereiche.GetLength(0) - ausrichtungIndex + 1 Then

                        text = String.Format(PrintEngine.getText("p_PrintRangeErtragsminderung_Text1"), New String() { _
                           m_arrAusrichtungsBereiche(ausrichtungIndex - 2).ToString(), _
                           m_arrAusrichtungsBereiche(ausrichtungIndex - 1).ToString()})
                     Else
                        ' Four bounds: the front pair and the pair mirrored from the end. Example:
                        ' with 22 entries, index 2 shows entries 0 and 1 together with entries 20
                        ' and 21.
                        text = String.Format(PrintEngine.getText("p_PrintRangeErtragsminderung_Text2"), New String() { _
                           m_arrAusrichtungsBereiche(ausrichtungIndex - 2).ToString(), _
                           m_arrAusrichtungsBereiche(ausrichtungIndex - 1).ToString(), _
                           m_arrAusrichtungsBereiche(m_arrAusrichtungsBereiche.GetLength(0) - ausrichtungIndex).ToString(), _
                           m_arrAusrichtungsBereiche(m_arrAusrichtungsBereiche.GetLength(0) - ausrichtungIndex + 1).ToString()})
                     End If
                  Else
                     zelle.Width = breite_einer_Spalte
                     fontZelle = fontDefault
                     alignment = Galnelio.Druck.PrintEngine.Alignment.AlignCenterBottom
                     ' The Neigung column picks the first matrix index and the Ausrichtung row the
                     ' second.
                     wert_Abweichung_prozent = m_matrixAbweichung_prozent(spalte - 1, ausrichtungIndex - 2)
                     text = String.Format(PrintEngine.getText("p_PrintRangeErtragsminderung_Abweichung"), wert_Abweichung_prozent.ToString())
                  End If
               End If

               'Farben je nach Abstand zur minimalsten Abweichung
               brushColorText = Color.Black
               brushColorBackground = Color.Transparent

               If zeile > 2 AndAlso spalte <> 0 Then
                  ' Example: minimum 2 and cell value 5 give a distance of 3, which falls into
                  ' GreenYellow. Distances of 12.5 or more keep the transparent background.
                  differenz = Math.Abs(m_MinimalsteAbweichung_prozent - wert_Abweichung_prozent)

                  If differenz < 1.5 Then
                     brushColorText = Color.White
                     brushColorBackground = Color.Green
                  ElseIf differenz < 4 Then
                     brushColorText = Color.Black
                     brushColorBackground = Color.GreenYellow
                  ElseIf differenz < 7.5 Then
                     brushColorText = Color.Black
                     brushColorBackground = Color.LightGreen
                  ElseIf differenz < 12.5 Then
                     brushColorText = Color.Black
                     brushColorBackground = Color.LawnGreen
                  End If
               Else
                  brushColorText = Color.Black
                  ' Header rows and the label column are always grey.
                  brushColorBackground = Color.LightGray
               End If

               Using brushBackground As New SolidBrush(brushColorBackground), brushText As New SolidBrush(brushColorText)
                  Me.PrintEngine.doPrintRectangle(brushBackground, zelle)
                  Me.PrintEngine.doPrintText(text, fontZelle, brushText, zelle, alignment)
               End Using

               ' Each cell starts where the previous one ended. The row start is reset to the left
               ' edge at the top of each row.
               zelle.X = zelle.X + zelle.Width
            Next

            If zeile >= 3 Then
               ' Together with the loop step this skips the 2.5 row units that one Ausrichtung row
               ' occupies.
               zeile = CSng(zeile + 1.5)
            End If

            ' The cell height is 1 unit for header rows and 2.5 units afterwards, so Y tracks the
            ' drawn rows.
            zelle.Y = zelle.Y + zelle.Height
         Next

         'Kopfzelle mit Diagonale und Trennlinien
         pen = New Pen(Color.Black, 0.3F)
         ' Corner over the three header rows and the label column. The diagonal divides it between
         ' the Neigung label (top right) and the Ausrichtung label (bottom left).
         ecke = New RectangleF(p_printingArea.Left, p_printingArea.Top + hoeheUeberschrift + abstandUeberschrift_mm, breiteErsteSpalte_mm, 3 * zeilenHoehe)

         Me.PrintEngine.doPrintLine(pen, ecke.Left, ecke.Top, ecke.Right, ecke.Bottom)
         ' The vertical line runs to the bottom of the possibly shortened area, which is also the
         ' bottom of the table.
         Me.PrintEngine.doPrintLine(pen, ecke.Right, ecke.Bottom, ecke.Right, p_printingArea.Bottom)
         Me.PrintEngine.doPrintLine(pen, ecke.Right, ecke.Bottom, p_printingArea.Right, ecke.Bottom)

         Me.PrintEngine.doPrintText(Me.PrintEngine.getText("Neigung"), fontWichtig, ecke, Galnelio.Druck.PrintEngine.Alignment.AlignRight)
         Me.PrintEngine.doPrintText(Me.PrintEngine.getText("Ausrichtung"), fontWichtig, ecke, Galnelio.Druck.PrintEngine.Alignment.AlignLeftBottom)

         'Fußzeile
         versatz = 0
         ' The footer is anchored to the engine's own printing area rather than to the passed
         ' area, sitting 31 units above its bottom with a height of 30.
         textAreaFusszeile = New RectangleF(p_printingArea.Left, Me.PrintEngine.PrintingArea.Bottom - 31 + versatz, p_printingArea.Width, 30)

         Using fontFusszeile As New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_smallSize, FontStyle.Regular)
            Me.PrintEngine.doPrintText(Me.PrintEngine.getText("p_PrintRangeErtragsminderung_Standort_text"), fontFusszeile, textAreaFusszeile, Galnelio.Druck.PrintEngine.Alignment.AlignRight)
         End Using

         ' fontZelle only ever refers to fontDefault, so disposing fontDefault covers it.
         pen.Dispose()
         fontHeadline.Dispose()
         fontDefault.Dispose()
         fontWichtig.Dispose()

         Return True

      End Function

   End Class
End Namespace
