' Prints a two-table check page for a project across as many pages as needed. The first table
' sorts the total roof power into three bands. The second sorts the AC nominal power of the
' project's first combination into five bands and colours the cells for feed-in management, power
' factor and grid protection. The nested Zeile helper draws each band: its getHoehe is checked
' against the space left, then druckeZeile draws it and returns its bottom edge. Flags for both
' tables and every row record what is still to print, so a later print call resumes at the first
' unprinted row; reset must set these flags before the first print.
Partial Public Class PrintRangeEEGundNSRueberpruefung

    ''' <summary>
    ''' Project supplied to the constructor; doPrintTabelle2 reads its combination and AC connection
    ''' plan from it, while power factor and user data come from ModPVscout.g_projekt instead.
    ''' </summary>
    Private m_Projekt As Projekt

    ' Gibt an, welche Tabellen und Zeilen noch zu drucken sind.
    Private m_DruckeTabelle1 As Boolean
    ''' <summary>
    ''' A table flag stays True until every one of its rows has been drawn, which is what
    ''' hasMorePages reports.
    ''' </summary>
    Private m_DruckeTabelle2 As Boolean

    ''' <summary>
    ''' Per-row flags let a table split across pages; a row flag is cleared only after that row is
    ''' drawn, so the next call skips rows already on an earlier page.
    ''' </summary>
    Private m_DruckeT1Z1 As Boolean
    Private m_DruckeT1Z2 As Boolean
    Private m_DruckeT1Z3 As Boolean
    Private m_DruckeT2Z1 As Boolean
    Private m_DruckeT2Z2 As Boolean
    Private m_DruckeT2Z3 As Boolean
    Private m_DruckeT2Z4 As Boolean
    Private m_DruckeT2Z5 As Boolean


    ''' <summary>
    ''' Casts the engine held by the base range to the PVscout engine type; CType throws an
    ''' InvalidCastException if the base holds a different engine type.
    ''' </summary>
    Public ReadOnly Property PrintEngine() As Galnelio.PVscout.PrintEngine
        Get
            Return CType(m_PrintEngine, Galnelio.PVscout.PrintEngine)
        End Get
    End Property

    ''' <summary>
    ''' Margins in millimetres are written back through the ByRef parameters by the engine's default
    ''' border routine.
    ''' </summary>
    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        Me.PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>
    ''' Only the table flags are checked, because the row flags are cleared together with or before
    ''' their table flag.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean
        If m_DruckeTabelle1 OrElse m_DruckeTabelle2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Always portrait.
    ''' </summary>
    Public Overrides Function Landscape() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' druckt den Bereich
    ''' </summary>
    ''' <returns>Boolean, gibt an ob gedruckt wurde!</returns>
    Public Overrides Function print() As Boolean

        '1. Start der Koordinaten
        Dim Layoutrect As RectangleF
        ' True while no table has been drawn in this call, so table 2 knows whether it must open
        ' its own page frame.
        Dim neueSeite As Boolean

        neueSeite = True
        Layoutrect = New RectangleF()

        '2. Tabelle 1 drucken, Rahmen mit Titel auf jeder Seite
        If Me.m_DruckeTabelle1 Then
            ' doPrintFrame draws the page frame with a heading chosen by whether this is the first
            ' page of the range, and returns the free area inside it.
            Layoutrect = Me.PrintEngine.doPrintFrame(True, Me.PrintEngine.isCurrentPageFirstPageInRage, Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite("IV_UntenstehendeInfo_06", Me.PrintEngine.isCurrentPageFirstPageInRage), False, False, Nothing)
            ' A False result means a row of table 1 did not fit; returning True asks for another
            ' page, with m_DruckeTabelle1 still set so the next call redraws the frame and
            ' continues table 1.
            If Not Me.doPrintTabelle1(Layoutrect) Then
                Return True
            End If
            Me.m_DruckeTabelle1 = False
            neueSeite = False
            '2.1 Abstand zur naechsten Tabelle
            Layoutrect.Y += 10.0F
            Layoutrect.Height -= 10.0F
        End If

        '3. Tabelle 2 drucken
        If Me.m_DruckeTabelle2 Then
            ' neueSeite is still True when table 1 was finished on an earlier page, so table 2
            ' opens a fresh frame; otherwise it continues in the area left below table 1.
            If neueSeite Then
                If Not Me.doPrintTabelle2(Me.PrintEngine.doPrintFrame(True, Me.PrintEngine.isCurrentPageFirstPageInRage, Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite("IV_UntenstehendeInfo_06", Me.PrintEngine.isCurrentPageFirstPageInRage), False, False, Nothing)) Then
                    ' Table 2 did not fit completely; its flag stays set and True makes the caller
                    ' run print again on a new page.
                    Return True
                End If
                Me.m_DruckeTabelle2 = False
            Else
                If Not Me.doPrintTabelle2(Layoutrect) Then
                    Return True
                End If
                Me.m_DruckeTabelle2 = False
            End If
            ' Reaching this point means something was drawn on this page, so True is returned even
            ' though no content remains.
            Return True
        End If

        ' Only reached when both table flags were already False on entry, so nothing was printed
        ' in this call.
        Return False

    End Function


    ''' <summary>
    ''' Must run before the first print call: Boolean fields start as False, and without reset print
    ''' would return False and draw nothing.
    ''' </summary>
    Public Overrides Sub reset()
        Me.m_DruckeTabelle1 = True
        Me.m_DruckeTabelle2 = True

        Me.m_DruckeT1Z1 = True
        Me.m_DruckeT1Z2 = True
        Me.m_DruckeT1Z3 = True
        Me.m_DruckeT2Z1 = True
        Me.m_DruckeT2Z2 = True
        Me.m_DruckeT2Z3 = True
        Me.m_DruckeT2Z4 = True
        Me.m_DruckeT2Z5 = True

    End Sub

    ''' <summary>
    ''' The base constructor runs first, then the project is stored for later use by
    ''' doPrintTabelle2.
    ''' </summary>
    Public Sub New(ByVal p_Projekt As Projekt)
        ' BaseClass
        MyBase.New()

        Me.m_Projekt = p_Projekt
    End Sub

    ''' <summary>
    ''' Druckt die Tabelle 1 (Leistungsklassen).
    ''' </summary>
    ''' <param name="p_Layoutrect"></param>
    ''' <returns>False, wenn die Tabelle auf der naechsten Seite fortgesetzt werden muss.</returns>
    Public Function doPrintTabelle1(ByRef p_Layoutrect As RectangleF) As Boolean

        Dim hoeheUeberschrift As Single
        Dim Layoutrect As RectangleF
        Dim testÜberschrift As String
        Dim höchsteLeistung As Double
        Dim markiertZeile1 As Boolean
        Dim textZeile1 As String
        Dim zeile1 As Zeile
        Dim unterkanteZeile1
        Dim markiertZeile2 As Boolean
        Dim textZeile2
        Dim zeile2 As Zeile
        Dim unterkanteZeile2
        Dim markiertZeile3 As Boolean
        Dim textZeile3
        Dim zeile3 As Zeile
        Dim unterkanteZeile3
        Dim size As SizeF

        ' 1. Ueberschrift drucken.
        testÜberschrift = Me.PrintEngine.getText("IV_UntenstehendeInfo_01")
        ' The heading box height is the measured text height plus 2 units of padding. The heading
        ' is drawn on every call, so a table continued on a new page repeats its heading.
        size = Me.PrintEngine.MeasureString(testÜberschrift, Style.Font.Druck.getArial12Bold, p_Layoutrect.Width)
        hoeheUeberschrift = size.Height + 2.0F
        Layoutrect = New RectangleF(p_Layoutrect.Left, p_Layoutrect.Top, p_Layoutrect.Width, hoeheUeberschrift)
        Me.PrintEngine.doPrintRectangle(Brushes.LightGray, Layoutrect)
        Me.PrintEngine.doPrintRectangle(Style.Pen.Druck.getBlack01Solid, Layoutrect)
        Me.PrintEngine.doPrintText(testÜberschrift, Style.Font.Druck.getArial12Bold, Layoutrect, Galnelio.Druck.PrintEngine.Alignment.Middle)
        ' Y and Height change by the same amount, so the bottom of the free area is kept.
        p_Layoutrect.Y += hoeheUeberschrift
        p_Layoutrect.Height -= hoeheUeberschrift

        ' 2. Leistung auslesen.
        höchsteLeistung = ModPVscout.calcNennleistung_AlleDaechert_kW()

        ' 3. Zeile 1: unter 30 kW
        If Me.m_DruckeT1Z1 Then
            zeile1 = New Zeile(Me.PrintEngine)
            markiertZeile1 = False
            ' Bands are half-open: 29.9 kW marks row 1, exactly 30 marks row 2, and exactly 100
            ' marks row 3.
            If höchsteLeistung < 30 Then
                markiertZeile1 = True
            End If
            zeile1.setGruppenTitel("Zeile 1")
            zeile1.setZeileMarkiert(markiertZeile1)
            textZeile1 = Me.PrintEngine.getText("IV_Leistung0_003")
            zeile1.addGruppenZeile(textZeile1)
            textZeile1 = Me.PrintEngine.getText("IV_Leistung0_004")
            zeile1.addGruppenZeile(textZeile1)

            ' getHoehe adds up, for each entry, the larger of the two measured text heights at the
            ' column width. On an area 180 wide that width is 180 / 4.5 * 3.5 / 2 = 70.
            If p_Layoutrect.Top + zeile1.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile1 = zeile1.druckeZeile(p_Layoutrect)
                ' Height must be reduced before Y is moved, since it uses the old Top. With Top
                ' 50, Height 200 and a returned bottom edge of 80, Height becomes 170 and Y
                ' becomes 80.
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile1 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile1
                Me.m_DruckeT1Z1 = False
            Else
                ' The row flag stays set, so the next call starts this table again at this row.
                Return False
            End If
        End If

        ' 4. Zeile 2: 30 bis unter 100 kW
        If Me.m_DruckeT1Z2 Then
            zeile2 = New Zeile(Me.PrintEngine)
            markiertZeile2 = False
            ' Example: 45 kW satisfies 30 <= 45 < 100, so only this row is marked.
            If höchsteLeistung >= 30 AndAlso höchsteLeistung < 100 Then
                markiertZeile2 = True
            End If
            zeile2.setGruppenTitel("Zeile 2")
            zeile2.setZeileMarkiert(markiertZeile2)
            textZeile2 = Me.PrintEngine.getText("IV_Leistung0_005")
            zeile2.addGruppenZeile(textZeile2)

            If p_Layoutrect.Top + zeile2.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile2 = zeile2.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile2 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile2
                Me.m_DruckeT1Z2 = False
            Else
                Return False
            End If
        End If

        ' 5. Zeile 3: ab 100 kW
        If Me.m_DruckeT1Z3 Then
            zeile3 = New Zeile(Me.PrintEngine)
            markiertZeile3 = False
            ' Only this band has no upper limit, so every value of 100 kW or more marks row 3.
            If höchsteLeistung >= 100 Then
                markiertZeile3 = True
            End If
            zeile3.setGruppenTitel("Zeile 3")
            zeile3.setZeileMarkiert(markiertZeile3)
            textZeile3 = Me.PrintEngine.getText("IV_Leistung0_007")
            zeile3.addGruppenZeile(textZeile3)

            If p_Layoutrect.Top + zeile3.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile3 = zeile3.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile3 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile3
                Me.m_DruckeT1Z3 = False
            Else
                Return False
            End If
        End If

        ' 6. Rueckgabe Druck allgemein OK
        Return True

    End Function

    ''' <summary>
    ''' Druckt die Tabelle 2 (Einspeisemanagement und NA-Schutz).
    ''' </summary>
    ''' <param name="p_Layoutrect"></param>
    ''' <returns>False, wenn die Tabelle auf der naechsten Seite fortgesetzt werden muss.</returns>
    Public Function doPrintTabelle2(ByVal p_Layoutrect As RectangleF) As Boolean

        Dim naSchutz As Boolean
        Dim hoeheUeberschrift As Single
        Dim Layoutrect As RectangleF
        Dim testÜberschriftText As String
        Dim testProjektKombinationListe As List(Of Galnelio.Auslegung.Kombination.Data)
        Dim maximaleLeistung As Double
        Dim textEinspeiseManagement As String
        Dim testVerschaltung As Galnelio.Auslegung.Verschaltung
        Dim actual_ArtikelStreckenEinspeiser As Galnelio.Artikel.Artikel
        Dim size As SizeF

        ' Zeile 1
        Dim markiertZeile1 As Boolean
        Dim farbeZ1Leistung As Zeile.markierungsfarbe
        Dim textZeile1 As String
        Dim zeile1 As Zeile
        Dim unterkanteZeile1

        ' Zeile 2
        Dim markiertZeile2 As Boolean
        Dim farbeZ2CosPhi As Zeile.markierungsfarbe
        Dim farbeZ2Leistung As Zeile.markierungsfarbe
        Dim textZeile2
        Dim zeile2 As Zeile
        Dim unterkanteZeile2

        ' Zeile 3
        Dim markiertZeile3 As Boolean
        Dim farbeZ3CosPhi As Zeile.markierungsfarbe
        Dim farbeZ3Leistung As Zeile.markierungsfarbe
        Dim textZeile3
        Dim zeile3 As Zeile
        Dim unterkanteZeile3

        ' Zeile 4
        Dim markiertZeile4 As Boolean
        Dim farbeZ4CosPhi As Zeile.markierungsfarbe
        Dim farbeZ4NASchutz As Zeile.markierungsfarbe
        Dim farbeZ4Leistung As Zeile.markierungsfarbe
        Dim textZeile4
        Dim zeile4 As Zeile
        Dim unterkanteZeile4

        ' Zeile 5
        Dim markiertZeile5 As Boolean
        Dim farbeZ5CosPhi As Zeile.markierungsfarbe
        Dim farbeZ5NASchutz As Zeile.markierungsfarbe
        Dim farbeZ5Leistung As Zeile.markierungsfarbe
        Dim textZeile5
        Dim zeile5 As Zeile
        Dim unterkanteZeile5

        ' 1. Ueberschrift drucken.
        testÜberschriftText = Me.PrintEngine.getText("IV_UntenstehendeInfo_02")
        size = Me.PrintEngine.MeasureString(testÜberschriftText, Style.Font.Druck.getArial12Bold, p_Layoutrect.Width)
        hoeheUeberschrift = size.Height + 2.0F
        Layoutrect = New RectangleF(p_Layoutrect.Left, p_Layoutrect.Top, p_Layoutrect.Width, hoeheUeberschrift)
        Me.PrintEngine.doPrintRectangle(Brushes.LightGray, Layoutrect)
        Me.PrintEngine.doPrintRectangle(Style.Pen.Druck.getBlack01Solid, Layoutrect)
        Me.PrintEngine.doPrintText(testÜberschriftText, Style.Font.Druck.getArial12Bold, Layoutrect, Galnelio.Druck.PrintEngine.Alignment.Middle)
        p_Layoutrect.Y += hoeheUeberschrift
        p_Layoutrect.Height -= hoeheUeberschrift

        ' 2. Werte vorbelegen.
        maximaleLeistung = 0
        ' Defaults used when the project has no combination or no AC plan: 0 kW marks row 1, and
        ' no grid protection colours that cell red in rows 4 and 5.
        naSchutz = False
        testProjektKombinationListe = Nothing
        textEinspeiseManagement = ""

        ' 3. Kombination des Projekts bereitstellen.
        If Me.m_Projekt.KombinationListe IsNot Nothing Then
            ' Only the combination at index 0 goes into the list, so the loop below sees at most
            ' one entry.
            If Me.m_Projekt.Kombination.getKombination(0) IsNot Nothing Then
                testProjektKombinationListe = New List(Of Galnelio.Auslegung.Kombination.Data)
                testProjektKombinationListe.Add(Me.m_Projekt.Kombination.getKombination(0))
            End If
        End If

        ' 4. Maximale AC-Nennleistung und Zubehoer fuer das Einspeisemanagement ermitteln.
        If testProjektKombinationListe IsNot Nothing Then
            For Each kombination As Galnelio.Auslegung.Kombination.Data In testProjektKombinationListe
                ' getGesamtACNennLeistung_W returns watts, so dividing by 1000 gives kW; for
                ' example 12000 W becomes 12 kW and falls into row 2.
                If maximaleLeistung < kombination.getGesamtACNennLeistung_W(False) / 1000 Then
                    maximaleLeistung = kombination.getGesamtACNennLeistung_W(False) / 1000
                End If

                For Each testVerschaltung In kombination.getVerschaltungen(False)
                    ' Each circuit is checked by its inverter article number and its PV power in
                    ' kW. The accessory article of every eligible circuit is appended, separated
                    ' by ", ", so two circuits give "first, second".
                    If Galnelio.ACAnschlussplan.EinspeiseManagementNachEEG.Instance(False).IstEinspeiseManagementNachEEGMoeglich(testVerschaltung.Wechselrichter.Artikelnummer, testVerschaltung.getGesamtPVLeistung_W(False) / 1000) Then
                        actual_ArtikelStreckenEinspeiser = Galnelio.ACAnschlussplan.EinspeiseManagementNachEEG.Instance(False).GetZubehoerArtikelFuerDasEinspeiseManagementNachEEG(testVerschaltung.Wechselrichter.Artikelnummer, testVerschaltung.getGesamtPVLeistung_W(False) / 1000)
                        If actual_ArtikelStreckenEinspeiser IsNot Nothing Then
                            If Not String.IsNullOrEmpty(textEinspeiseManagement) Then
                                textEinspeiseManagement = textEinspeiseManagement & ", "
                            End If
                            textEinspeiseManagement = textEinspeiseManagement & actual_ArtikelStreckenEinspeiser.ToString()
                        End If
                    End If
                Next
            Next
        End If

        ' 5. NA-Schutz aus dem AC-Anschlussplan lesen.
        If Me.m_Projekt.ACAnschlussplan IsNot Nothing Then
            ' With no AC plan, naSchutz stays False.
            naSchutz = Me.m_Projekt.ACAnschlussplan.NASchutz
        End If

        ' 6. Zeile 1: unter 3,68 kW
        If Me.m_DruckeT2Z1 Then
            zeile1 = New Zeile(Me.PrintEngine)
            markiertZeile1 = False
            farbeZ1Leistung = Zeile.markierungsfarbe.keine
            ' Exactly 3.68 kW is not below the limit and falls into row 2 instead.
            If maximaleLeistung < 3.68 Then
                markiertZeile1 = True
                farbeZ1Leistung = Zeile.markierungsfarbe.gruen
            End If
            zeile1.setGruppenTitel("Zeile 1")
            zeile1.setZeileMarkiert(markiertZeile1)
            textZeile1 = Me.PrintEngine.getText("IV_Tabelle2_01")
            ' The power cell turns green only when this band matches; otherwise it stays
            ' uncoloured.
            zeile1.addGruppenZeile(textZeile1, "", farbeZ1Leistung)

            If p_Layoutrect.Top + zeile1.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile1 = zeile1.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile1 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile1
                Me.m_DruckeT2Z1 = False
            Else
                Return False
            End If
        End If

        ' 7. Zeile 2: 3,68 bis unter 13,8 kW
        If Me.m_DruckeT2Z2 Then
            zeile2 = New Zeile(Me.PrintEngine)
            markiertZeile2 = False
            farbeZ2CosPhi = Zeile.markierungsfarbe.keine
            farbeZ2Leistung = Zeile.markierungsfarbe.keine
            ' When the band matches, power and power factor start green. A factor above 0.95 turns
            ' the factor cell red, and a factor of 0 leaves it uncoloured; for example 0.97 gives
            ' red and 0.95 stays green.
            If maximaleLeistung >= 3.68 AndAlso maximaleLeistung < 13.8 Then
                markiertZeile2 = True
                farbeZ2Leistung = Zeile.markierungsfarbe.gruen
                farbeZ2CosPhi = Zeile.markierungsfarbe.gruen
                ' The first test uses CDbl while the ElseIf compares the raw value with 0; both
                ' read the same global project value.
                If CDbl(ModPVscout.g_projekt.Leistungsfaktor_CosPhi) > 0.95 Then
                    farbeZ2CosPhi = Zeile.markierungsfarbe.rot
                ElseIf ModPVscout.g_projekt.Leistungsfaktor_CosPhi = 0 Then
                    farbeZ2CosPhi = Zeile.markierungsfarbe.keine
                End If
            End If
            zeile2.setGruppenTitel("Zeile 2")
            zeile2.setZeileMarkiert(markiertZeile2)
            textZeile2 = Me.PrintEngine.getText("IV_Tabelle2_01")
            zeile2.addGruppenZeile(textZeile2, "", farbeZ2Leistung)
            textZeile2 = Me.PrintEngine.getText("IV_Tabelle2_02")
            zeile2.addGruppenZeile(textZeile2)
            textZeile2 = Me.PrintEngine.getText("IV_Tabelle2_03")
            zeile2.addGruppenZeile(textZeile2, "", farbeZ2CosPhi)

            If p_Layoutrect.Top + zeile2.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile2 = zeile2.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile2 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile2
                Me.m_DruckeT2Z2 = False
            Else
                Return False
            End If
        End If

        ' 8. Zeile 3: 13,8 bis unter 30 kW
        If Me.m_DruckeT2Z3 Then
            zeile3 = New Zeile(Me.PrintEngine)
            markiertZeile3 = False
            farbeZ3CosPhi = Zeile.markierungsfarbe.keine
            farbeZ3Leistung = Zeile.markierungsfarbe.keine
            ' Rows 3 to 5 use 0.9 as the power factor limit instead of 0.95, so 0.92 turns red
            ' here but would stay green in row 2.
            If maximaleLeistung >= 13.8 AndAlso maximaleLeistung < 30 Then
                markiertZeile3 = True
                farbeZ3Leistung = Zeile.markierungsfarbe.gruen
                farbeZ3CosPhi = Zeile.markierungsfarbe.gruen
                If CDbl(ModPVscout.g_projekt.Leistungsfaktor_CosPhi) > 0.9 Then
                    farbeZ3CosPhi = Zeile.markierungsfarbe.rot
                ElseIf ModPVscout.g_projekt.Leistungsfaktor_CosPhi = 0 Then
                    farbeZ3CosPhi = Zeile.markierungsfarbe.keine
                End If
            End If
            zeile3.setGruppenTitel("Zeile 3")
            zeile3.setZeileMarkiert(markiertZeile3)
            textZeile3 = Me.PrintEngine.getText("IV_Tabelle2_01")
            zeile3.addGruppenZeile(textZeile3, "", farbeZ3Leistung)
            textZeile3 = Me.PrintEngine.getText("IV_Tabelle2_04")
            ' The collected accessory text fills the second column only in the marked band, so
            ' other bands show an empty second column.
            zeile3.addGruppenZeile(textZeile3, IIf(markiertZeile3, textEinspeiseManagement, ""))
            textZeile3 = Me.PrintEngine.getText("IV_Tabelle2_05")
            zeile3.addGruppenZeile(textZeile3, "", farbeZ3CosPhi)

            If p_Layoutrect.Top + zeile3.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile3 = zeile3.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile3 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile3
                Me.m_DruckeT2Z3 = False
            Else
                Return False
            End If
        End If

        ' 9. Zeile 4: 30 bis unter 100 kW
        If Me.m_DruckeT2Z4 Then
            zeile4 = New Zeile(Me.PrintEngine)
            markiertZeile4 = False
            farbeZ4CosPhi = Zeile.markierungsfarbe.keine
            farbeZ4NASchutz = Zeile.markierungsfarbe.keine
            farbeZ4Leistung = Zeile.markierungsfarbe.keine
            If maximaleLeistung >= 30 AndAlso maximaleLeistung < 100 Then
                markiertZeile4 = True
                farbeZ4Leistung = Zeile.markierungsfarbe.gruen
                farbeZ4CosPhi = Zeile.markierungsfarbe.gruen
                If CDbl(ModPVscout.g_projekt.Leistungsfaktor_CosPhi) > 0.9 Then
                    farbeZ4CosPhi = Zeile.markierungsfarbe.rot
                ElseIf ModPVscout.g_projekt.Leistungsfaktor_CosPhi = 0 Then
                    farbeZ4CosPhi = Zeile.markierungsfarbe.keine
                End If
                ' The grid protection cell exists only in rows 4 and 5. Inside the marked band it
                ' is green when the AC plan reports protection and red otherwise, including when
                ' there is no AC plan.
                If naSchutz Then
                    farbeZ4NASchutz = Zeile.markierungsfarbe.gruen
                Else
                    farbeZ4NASchutz = Zeile.markierungsfarbe.rot
                End If
            End If
            zeile4.setGruppenTitel("Zeile 4")
            zeile4.setZeileMarkiert(markiertZeile4)
            textZeile4 = Me.PrintEngine.getText("IV_Tabelle2_01")
            zeile4.addGruppenZeile(textZeile4, "", farbeZ4Leistung)
            textZeile4 = Me.PrintEngine.getText("IV_Tabelle2_04")
            zeile4.addGruppenZeile(textZeile4, IIf(markiertZeile4, textEinspeiseManagement, ""))
            textZeile4 = Me.PrintEngine.getText("IV_Tabelle2_05")
            zeile4.addGruppenZeile(textZeile4, "", farbeZ4CosPhi)
            textZeile4 = Me.PrintEngine.getText("IV_Tabelle2_06")
            zeile4.addGruppenZeile(textZeile4, "", farbeZ4NASchutz)

            ' Platz fuer die Anwenderdaten freihalten.
            If p_Layoutrect.Top + zeile4.getHoehe(p_Layoutrect) + IIf(ModPVscout.g_projekt.Anwenderdaten IsNot Nothing, 60, 0) <= p_Layoutrect.Bottom Then
                unterkanteZeile4 = zeile4.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile4 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile4
                Me.m_DruckeT2Z4 = False
            Else
                Return False
            End If
        End If

        ' 10. Zeile 5: ab 100 kW
        If Me.m_DruckeT2Z5 Then
            zeile5 = New Zeile(Me.PrintEngine)
            markiertZeile5 = False
            farbeZ5CosPhi = Zeile.markierungsfarbe.keine
            farbeZ5NASchutz = Zeile.markierungsfarbe.keine
            farbeZ5Leistung = Zeile.markierungsfarbe.keine
            ' Open-ended band: every value of 100 kW or more marks row 5.
            If maximaleLeistung >= 100 Then
                markiertZeile5 = True
                farbeZ5Leistung = Zeile.markierungsfarbe.gruen
                farbeZ5CosPhi = Zeile.markierungsfarbe.gruen
                If CDbl(ModPVscout.g_projekt.Leistungsfaktor_CosPhi) > 0.9 Then
                    farbeZ5CosPhi = Zeile.markierungsfarbe.rot
                ElseIf ModPVscout.g_projekt.Leistungsfaktor_CosPhi = 0 Then
                    farbeZ5CosPhi = Zeile.markierungsfarbe.keine
                End If
                If naSchutz Then
                    farbeZ5NASchutz = Zeile.markierungsfarbe.gruen
                Else
                    farbeZ5NASchutz = Zeile.markierungsfarbe.rot
                End If
            End If
            zeile5.setGruppenTitel("Zeile 5")
            zeile5.setZeileMarkiert(markiertZeile5)
            textZeile5 = Me.PrintEngine.getText("IV_Tabelle2_01")
            zeile5.addGruppenZeile(textZeile5, "", farbeZ5Leistung)
            textZeile5 = Me.PrintEngine.getText("IV_Tabelle2_04")
            ' The same accessory text as in rows 3 and 4 is used; because the bands do not
            ' overlap, it appears in at most one row of the table.
            zeile5.addGruppenZeile(textZeile5, IIf(markiertZeile5, textEinspeiseManagement, ""))
            textZeile5 = Me.PrintEngine.getText("IV_Tabelle2_05")
            zeile5.addGruppenZeile(textZeile5, "", farbeZ5CosPhi)
            textZeile5 = Me.PrintEngine.getText("IV_Tabelle2_06")
            zeile5.addGruppenZeile(textZeile5, "", farbeZ5NASchutz)

            ' Row 5 is checked without the 60-unit reserve used for row 4.
            If p_Layoutrect.Top + zeile5.getHoehe(p_Layoutrect) <= p_Layoutrect.Bottom Then
                unterkanteZeile5 = zeile5.druckeZeile(p_Layoutrect)
                p_Layoutrect.Height = p_Layoutrect.Height - (unterkanteZeile5 - p_Layoutrect.Top)
                p_Layoutrect.Y = unterkanteZeile5
                ' After this flag is cleared, a later call would draw only the heading, since
                ' every row flag of table 2 is False.
                Me.m_DruckeT2Z5 = False
            Else
                Return False
            End If
        End If

        ' 11. Rueckgabe Druck allgemein OK
        Return True

    End Function

End Class
