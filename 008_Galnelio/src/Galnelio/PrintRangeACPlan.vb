' Prints two three-column tables for the AC connection plan: the main cable's data and the AC
' results per phase. Each routine draws its heading with druckeTabellenKopf at the rectangle's
' top-left corner. It then measures the height of one text line in m_fontArial10Regular and splits
' the width into 5/8 for the label, 2/8 for the value and 1/8 for the unit. Rows are placed at
' m_CursorY rather than at an offset from p_rect.Y, so where the rows land depends on the cursor
' position left by earlier printing. Within each row, only the last Write passes True as its final
' argument.
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.PVscout
Imports Galnelio.Helper

Namespace Galnelio.PVscout
    Partial Public Class PrintRangeACPlan
        Inherits PVscout.PrintRange

        ''' <summary>
        ''' Used for every cell of both tables and for the row height measurement.
        ''' </summary>
        ''' <summary>
        ''' Vertical print position shared by both tables. The row calls read it rather than a local
        ''' offset.
        ''' </summary>

#Region "Hauptleitung"

        ''' <summary>
        ''' Prints the main cable heading followed by five rows: length, cross-section, cable type,
        ''' laying method and voltage drop. Length, cross-section and voltage drop each use a label,
        ''' value and unit cell. Cable type and laying method print their text across the combined
        ''' value and unit columns.
        ''' </summary>
        Private Sub zeigeHauptleitungInformationenAn(ByVal p_rect As System.Drawing.RectangleF)
            Dim tableColumnX As Single
            Dim tableRowHeight As Single
            Dim newTableRowHeight As System.Drawing.SizeF

            '
            ' 1. Zeile: ÜBERSCHRIFT Hauptleitung
            '
            druckeTabellenKopf(My.Resources.ACAnschlussPlan.Hauptleitung, p_rect.Width, New PointF(p_rect.X, p_rect.Y), True)

            '
            ' Die Position der ersten Spalte merken.
            '
            Dim ersteSpaltenX As Single = p_rect.X
            tableColumnX = p_rect.X + Me.MillimeterInPixel(2)

            ' The height of one text line, measured once from a fixed resource string, is used as
            ' the row height of every cell. This keeps the three cells of each row the same
            ' height.
            newTableRowHeight = PrintEngine.MeasureString(My.Resources.PrintRangeACPlan.LängeHauptleistung, m_fontArial10Regular)
            tableRowHeight = newTableRowHeight.Height

            '
            ' Die Spaltenbreiten berechnen.
            '
            Dim beschriftungsBreite As Single = p_rect.Width * 5 / 8

            ' Declared as Object, so every place that needs a Single converts it with CSng,
            ' including the sums that locate the unit column.
            Dim tableColumnRX As Object

            ' With a rectangle 160 wide, the label takes 100, the value column starts at X+100 and
            ' is 40 wide, and the unit column starts at X+140 and is 20 wide. The three columns
            ' together fill the full width.
            tableColumnRX = p_rect.Width * 2 / 8

            Dim colWidth As Single = p_rect.Width / 8

            ' When the project has no main cable object, nothing after the heading is printed, and
            ' m_CursorY is not touched by this routine.
            If m_Projekt.ACAnschlussplan.Hauptleitung IsNot Nothing Then

                '
                ' 2. Zeile: Länge
                '

                'Linke Spalte Beschriftung
                Write(My.Resources.ACAnschlussPlan.Länge, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
                'mittlere Spalte Wert
                Write(m_Projekt.ACAnschlussplan.Hauptleitung.Laenge_m.ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumnRX), tableRowHeight, Alignment.RechtsMitte, False)
                'rechte Spalte Einheit
                Write(My.Resources.Allgemein.MeterInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumnRX), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

                '
                ' 3. Zeile: Querschnitt
                '

                'Linke Spalte Beschriftung
                Write(My.Resources.ACAnschlussPlan.Querschnitt, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
                'mittlere Spalte Wert
                Write(m_Projekt.ACAnschlussplan.Hauptleitung.Querschnitt_mm2.ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumnRX), tableRowHeight, Alignment.RechtsMitte, False)
                'rechte Spalte Einheit
                Write(My.Resources.Allgemein.MillimeterQuadraticInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumnRX), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

                '
                ' 4. Zeile: Kabeltyp
                '

                'Linke Spalte Beschriftung
                Write(My.Resources.ACAnschlussPlan.Kabeltyp, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
                'rechte Spalten Wert
                Write(m_Projekt.ACAnschlussplan.Hauptleitung.Kabeltyp.ToString(), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumnRX + colWidth), tableRowHeight, Alignment.LinksMitte, True)

                '
                ' 5. Zeile: Verlegeart
                '

                'Linke Spalte Beschriftung
                Write(My.Resources.ACAnschlussPlan.Verlegeart, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
                'rechte Spalten Wert
                Write(m_Projekt.ACAnschlussplan.Hauptleitung.Verlegeart.ToString(), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumnRX + colWidth), tableRowHeight, Alignment.LinksMitte, True)

                '
                ' 6. Zeile: Spannungsfall
                '

                'Linke Spalte Beschriftung
                Write(My.Resources.ACAnschlussPlan.Spannungsfall, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
                'mittlere Spalte Wert
                Write(m_Projekt.ACAnschlussplan.Hauptleitung.Spannungsfall_Prozent.ToString("###,###,##0.00"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumnRX), tableRowHeight, Alignment.RechtsMitte, False)
                'rechte Spalte Einheit
                Write(My.Resources.Allgemein.ProzentInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumnRX), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            End If

        End Sub

#End Region

#Region "Ergebnisse_AC"

        ''' <summary>
        ''' Prints the AC results heading followed by six rows, each with a label, a value and the
        ''' kilowatt unit: the power of each of the three phases, their total, the maximum permitted
        ''' unbalanced load, and the computed unbalanced load. It uses the same row height and 5/8,
        ''' 2/8, 1/8 column split as the main cable table.
        ''' </summary>
        Private Sub zeigeErgebnisseAn(ByVal p_rect As System.Drawing.RectangleF)
            Dim tableColumnX As Single
            Dim tableRowHeight As Single
            Dim newTableRowHeight As System.Drawing.SizeF

            druckeTabellenKopf(My.Resources.ACAnschlussPlan.Ergebnisse_AC, p_rect.Width, New PointF(p_rect.X, p_rect.Y), True)

            '
            ' Die Position der ersten Spalte merken.
            '
            Dim ersteSpaltenX As Single = p_rect.X
            tableColumnX = p_rect.X + Me.MillimeterInPixel(2)

            ' Measures the row height from the same resource string as the main cable table, so
            ' both tables get identical row heights.
            newTableRowHeight = PrintEngine.MeasureString(My.Resources.PrintRangeACPlan.LängeHauptleistung, m_fontArial10Regular)
            tableRowHeight = newTableRowHeight.Height

            '
            ' Die Spaltenbreiten berechnen.
            '
            Dim beschriftungsBreite As Single = p_rect.Width * 5 / 8
            Dim tableColumn As Object

            ' As in the main cable table, the value column is 2/8 of the width, held as Object and
            ' converted with CSng where it is used.
            tableColumn = p_rect.Width * 2 / 8

            Dim colWidth As Single = p_rect.Width / 8

            '
            ' Leistung Phase L1
            '
            Write(My.Resources.ACAnschlussPlan.LeistungL1, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            ' Watts are divided by 1000 and formatted with no decimal places, so the value is
            ' rounded to whole kilowatts. For example, 4600 W gives 4.6, which prints as "5", with
            ' group separators for large numbers.
            Write((m_Projekt.ACAnschlussplan.LeistungL1_W / 1000).ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            '
            ' Leistung Phase L2
            '
            Write(My.Resources.ACAnschlussPlan.LeistungL2, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            Write((m_Projekt.ACAnschlussplan.LeistungL2_W / 1000).ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            '
            ' Leistung Phase L3
            '
            Write(My.Resources.ACAnschlussPlan.LeistungL3, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            Write((m_Projekt.ACAnschlussplan.LeistungL3_W / 1000).ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            '
            ' Summe aller Phasen
            '
            Write(My.Resources.ACAnschlussPlan.LeistungGesamt, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            ' The total is computed from the raw watt values and rounded only once. For example,
            ' three phases of 1400 W each print as "1" apiece, while their total of 4200 W prints
            ' as "4", so the printed phase values need not add up to the printed total.
            Write(((m_Projekt.ACAnschlussplan.LeistungL1_W + m_Projekt.ACAnschlussplan.LeistungL2_W + m_Projekt.ACAnschlussplan.LeistungL3_W) / 1000).ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            '
            ' Grenzwert: Maximale Schieflast
            '
            Write(My.Resources.ACAnschlussPlan.Maximaleschieflast, m_fontArial10Regular, Color.Black, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            ' Reads the limit from a shared constant on ACAnschlussPlan rather than from the
            ' project, so it prints the same for every project. It is scaled by 1000 and rounded
            ' to whole units like the phase values.
            Write((Galnelio.ACAnschlussPlan.ACAnschlussPlan.c_Maximaleschieflast_VA / 1000).ToString("###,###,##0"), m_fontArial10Regular, Color.Black, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, Color.Black, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

            '
            ' Ermittelte Schieflast
            '
            Dim schriftFarbe As Color = Color.Black

            ' The single colour variable schriftFarbe is passed to the label, value and unit cells
            ' alike, so changing it once recolours the whole unbalanced-load row.
            Write(My.Resources.ACAnschlussPlan.Schieflast, m_fontArial10Regular, schriftFarbe, ersteSpaltenX, m_CursorY, beschriftungsBreite, tableRowHeight, Alignment.LinksMitte, False)
            ' Schieflast_VA is divided by 1000 and rounded to whole units, then printed next to
            ' the same kilowatt unit resource used by the other rows.
            Write((m_Projekt.ACAnschlussplan.Schieflast_VA / 1000).ToString("###,###,##0"), m_fontArial10Regular, schriftFarbe, ersteSpaltenX + beschriftungsBreite, m_CursorY, CSng(tableColumn), tableRowHeight, Alignment.RechtsMitte, False)
            'einheit
            Write(My.Resources.Allgemein.KiloWattInklEinheit, m_fontArial10Regular, schriftFarbe, CSng(ersteSpaltenX + beschriftungsBreite + tableColumn), m_CursorY, colWidth, tableRowHeight, Alignment.LinksMitte, True)

        End Sub

#End Region

    End Class
End Namespace
