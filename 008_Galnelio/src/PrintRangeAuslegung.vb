Imports DotNetMatrix
Imports Infragistics.Documents.Report.Report
Imports Infragistics.Documents.Report.Core
Imports Infragistics.Documents.Report.Section
Imports Infragistics.Documents.Report.Text
Imports Galnelio.CAD.Transformations
Imports Galnelio.CAD
Imports PVscout.Artikel
Imports Galnelio.Dachzeichnung
Namespace Galnelio.PVscout

Partial Public Class PrintRangeAuslegung
    Inherits Galnelio.PVscout.PrintRange

#Region "Membervariablen"


    ''' <summary>
    ''' Variable für die Anzahl der Verschaltungsblöcke pro Seite Logik
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Variable für unsere aktuellen Verschaltungsseite
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Variable für unsere aktuellen Verschaltungsseite
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Variable für unsere aktuellen Verschaltungsseite
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Variable für unsere aktuellen Verkabelungsseite
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Variable für unsere aktuellen Verkabelungsseite
    ''' </summary>
    ''' <remarks></remarks>


    ''' <summary>
    ''' Alle Verschaltungen, wobei Verschaltungen mit gleichem Aufbau nur einmal vorkommen
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Anzahl der einzelnen Verschaltungen, wie oft kommt eine Verschaltung im Projekt vor
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Höhe des Schaltbildes
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Breite des Schaltbildes, der Platz den die Verschaltung/ Verkabelung um den Modulstring herum benötigen
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' der Prozentuale Anteil vom gesamten Schaltbild der für die Striche reserviert ist, anders ausgedrückt, um wieviel Prozent (von 100 Prozent) muss die Schaltbildhöhe reduziert werden damit die Verkablung dazupasst.
    ''' </summary>

    ''' <summary>
    ''' die Höhe eines Kabelstrich in (mm)
    ''' </summary>


    ''' <summary>
    ''' welche X-Koordinate hat sich als Maximum indiziert
    ''' </summary>
    ''' <summary>
    ''' Subtracted together with m_randRechts from m_real_maxX to give the diagram width.
    ''' </summary>

    ''' <summary>
    ''' in welcher Reihenfolge die Verschaltungen auf der jeweiligen Seite gedruckt werden
    ''' </summary>
    ''' <remarks></remarks>


    ''' <summary>
    ''' wieviele Verkabelungen (Kabelstränge) sind auf einer Seite zu drucken
    ''' </summary>
    ''' <summary>
    ''' Set back to 0 on every init_Verkabelung.
    ''' </summary>
    ''' <summary>
    ''' Scratch list for the duplicate check. It is emptied after each strand and at the end of
    ''' init_Verkabelung.
    ''' </summary>

    ''' <summary>
    ''' Font used for the footer text and the hint text.
    ''' </summary>

#End Region

#Region "Printing Functions"


    '=========================================================================================
    ' initVerkabelung
    '=========================================================================================
    Private Function init_Verkabelung() As Integer

        ' When there is no cable-page setting, there are no cable pages and the scratch list is
        ' left empty.
        If Not m_SeiteKabelStreckenVorgabe Then
            m_verkabelungKabelstreckenListePrinting.Clear()
            Return 0
        End If

        Dim verkabelungsSeitenIDTemp As Integer = 0

        If m_SeiteKabelStreckenVorgabe Then
            If Me.m_arrVerschaltungen Is Nothing Then
                Return 0
            End If

            ' The page count and strand counter are reset so that repeated calls do not add up.
            m_wieVieleSeiteWegenDenKabelStrecken = 0

            Me.m_verkabelungStrangZahler = 0

            ' Cleared so that setzeVerkabelungStrangeProSeite starts a new array and earlier runs
            ' leave no pages behind.
            m_verkabelungVerschaltungIDAufSeiteIndex = Nothing

            ' Divides the diagram height by this setting. A height of 200 with a value of 20 gives
            ' a line height of 10.
            m_verkabelungStrichHoehe = m_AuslegungSchaltbildHeight / m_verkabelungProzentGesamteSchaltBildHoeheZuKabelStrichHoehe

            Dim verschaltungsIndex As Integer = 0
            Dim wert As Integer = -1
            Dim idCouter As Integer = 0
            Dim verkabelungsIndex As Integer = 0

            For Each verschaltung As Galnelio.Auslegung.Verschaltung In m_arrVerschaltungen
                With verschaltung
                    If .VerkabelungsDaten IsNot Nothing Then
                        With DirectCast(.VerkabelungsDaten, Galnelio.Auslegung.Verkabelung.Data)
                            Dim relativeZeilenNummer As Integer = 0

                            '-----
                            ' nur wenn die der Starngliste gesetzet wurde können wir die ganze Verkabelung ermitteln
                            '-----
                            If .getStreckenlisten() IsNot Nothing Then
                                For Each uStrang As Galnelio.Auslegung.Verkabelung.StreckeList In .getStreckenlisten().ToArray()

                                    For Each verkabeleStrecke As KabelStrecke In uStrang.Strecken
                                        ' Only routes not yet in the scratch list add lines: 1
                                        ' line, or 2 when the route needs two rows.
                                        If Not istKabelStreckeBereitsVorhanden(verkabeleStrecke) Then
                                            m_verkabelungKabelstreckenListePrinting.Add(verkabeleStrecke)

                                            If benoetigtKabelStreckeZweiZeilen(verkabeleStrecke) Then
                                                relativeZeilenNummer += 2
                                            Else
                                                relativeZeilenNummer += 1
                                            End If
                                        End If
                                    Next

                                    ' The scratch list is emptied after every strand, so a route
                                    ' is counted once within a strand but counted again in each
                                    ' further strand that lists it.
                                    m_verkabelungKabelstreckenListePrinting.Clear()
                                Next
                            End If

                            Dim seitenZaehler As Integer = 0
                            ' A layout that fits on one page still gets one entry, even with 0
                            ' lines when Strangliste is Nothing.
                            If relativeZeilenNummer <= m_verkabelungAnzahlVonKabelstreckenAufEinerSeite Then
                                setzeVerkabelungStrangeProSeite(verschaltungsIndex)
                            Else
                                ' Adds one page entry per started block of
                                ' m_verkabelungAnzahlVonKabelstreckenAufEinerSeite lines. With 25
                                ' lines and 10 per page, entries are added at 0, 10 and 20, so
                                ' there are 3 pages.
                                While seitenZaehler < relativeZeilenNummer
                                    setzeVerkabelungStrangeProSeite(verschaltungsIndex)
                                    seitenZaehler += m_verkabelungAnzahlVonKabelstreckenAufEinerSeite
                                End While
                            End If
                        End With
                    End If

                    ' Incremented for every layout, including those without VerkabelungsDaten, so
                    ' the stored IDs stay positions in m_arrVerschaltungen.
                    verschaltungsIndex += 1
                End With
            Next

            '-----
            ' die Breite des schaltbildes: Kann durchaus zu Groß für die Seite sein, denn wenn die Elemente bis ganz an den linken und rechten Rand
            ' vom Schaltbild sind, dann wird der Rand links bzw rechts zusätzlich verlaengert. m_randLinks bzw m_randRechts ist derRand der benötigt wird
            ' das sind dann Randwerte die nicht 0 sind. --> Daraus ergbit sich: Ist der Rand zu gross wir er kliener  , bzw wird auf 0 gedrückt.
            ' Entsprechend verkleinert x100 ist dies auch ein Hinweis für die Anzahl der Spalte, denn wieviele Elemente kann ich maximal dort unterbringen.
            '-----
            m_AuslegungSchaltbildWidth = m_real_maxX - m_randLinks - m_randRechts

            ' There is one entry per cable page, holding the layout index for that page. A layout
            ' spread over several pages appears in consecutive entries.
            If m_verkabelungVerschaltungIDAufSeiteIndex IsNot Nothing Then
                m_wieVieleSeiteWegenDenKabelStrecken = m_verkabelungVerschaltungIDAufSeiteIndex.GetLength(0)
            End If
        End If

        ' The scratch list only serves the duplicate check while counting, so it is emptied before
        ' returning.
        m_verkabelungKabelstreckenListePrinting.Clear()

        Return m_wieVieleSeiteWegenDenKabelStrecken

    End Function '=========================================================================================
    ' private function init_Verkabelung()
    '=========================================================================================


    '=========================================================================================
    ' setzeVerkabelungStrangeProSeite(ByVal p_verschaltungsID As Integer)
    '=========================================================================================
    Private Sub setzeVerkabelungStrangeProSeite(ByVal p_verschaltungsID As Integer)

        ' The first ID creates a one-element array. Every later ID is appended at the end.
        If m_verkabelungVerschaltungIDAufSeiteIndex Is Nothing Then
            '-----
            ' Noch gar kein Object initialisiert, dann muessen wir es anlegen
            '-----
            Dim temp() As Integer = {p_verschaltungsID}

            m_verkabelungVerschaltungIDAufSeiteIndex = temp

        Else
            ' The upper bound passed to ReDim is the old length, so the array grows by exactly
            ' one. With length 3, the indices become 0 to 3 and the new ID goes to index 3.
            ReDim Preserve m_verkabelungVerschaltungIDAufSeiteIndex(m_verkabelungVerschaltungIDAufSeiteIndex.GetLength(0))

            m_verkabelungVerschaltungIDAufSeiteIndex(m_verkabelungVerschaltungIDAufSeiteIndex.GetLength(0) - 1) = p_verschaltungsID
        End If

    End Sub '=========================================================================================
    ' private sub setzeVerkabelungStrangeProSeite(ByVal p_verschaltungsID As Integer)
    '=========================================================================================


    Private Function ZusammenfassungDruckeFusszeile(ByVal p_rect As System.Drawing.RectangleF,
                                                    Optional ByVal p_InfoBlock As Boolean = False) As System.Drawing.RectangleF

        Dim fusszeilenText As String
        Dim fusszeilenTextHeight As Single
        Dim hinweisTextHeight As Single
        Dim hinweistext As String
        Dim groesseDerFusszeile As SizeF
        Dim versatzWegenRahmen As Integer

        '-----
        ' die ist unsere Basis und die kann irgendwie verlängert aber nicht verkürzt werden.
        '-----
        groesseDerFusszeile = PrintEngine.Graphics.MeasureString("", m_FontFusszeileDachhaken)
        fusszeilenTextHeight = groesseDerFusszeile.Height

        fusszeilenText = PrintEngine.getText("")

        '-----
        ' Hinweistext einfügen
        '-----
        hinweistext = String.Empty
        versatzWegenRahmen = 0

        '----
        ' Fusszeiletext erhöht die Fusszeile, also nach unten erweitern.
        '----
        versatzWegenRahmen = 15

        ' The info block adds 15 to the text height and its text rectangle ends 15 below p_rect.
        ' Otherwise 5 is added and the text ends one line height minus 15 above the bottom. With a
        ' measured height of 20, the rectangle ends at bottom+15 in the first case and at
        ' bottom-10 in the second.
        If p_InfoBlock Then
            groesseDerFusszeile = PrintEngine.Graphics.MeasureString(fusszeilenText, m_FontFusszeileDachhaken, CInt(p_rect.Width))
            fusszeilenTextHeight = groesseDerFusszeile.Height + 15
            PrintEngine.doPrintText(fusszeilenText, m_FontFusszeileDachhaken, New RectangleF(CSng(p_rect.X + 0.5), p_rect.Y + p_rect.Height - fusszeilenTextHeight + versatzWegenRahmen, p_rect.Width, fusszeilenTextHeight), Galnelio.Druck.PrintEngine.Alignment.Left)
        Else
            groesseDerFusszeile = PrintEngine.Graphics.MeasureString(fusszeilenText, m_FontFusszeileDachhaken, CInt(p_rect.Width))
            fusszeilenTextHeight = groesseDerFusszeile.Height + 5
            PrintEngine.doPrintText(fusszeilenText, m_FontFusszeileDachhaken, New RectangleF(CSng(p_rect.X + 0.5), p_rect.Y + p_rect.Height - fusszeilenTextHeight * 2 + versatzWegenRahmen, p_rect.Width, fusszeilenTextHeight), Galnelio.Druck.PrintEngine.Alignment.Left)
        End If

        ' Stays 0 unless a hint is drawn.
        hinweisTextHeight = 0

        If Not String.IsNullOrEmpty(hinweistext) Then
            groesseDerFusszeile = PrintEngine.Graphics.MeasureString(hinweistext, m_FontFusszeileDachhaken, CInt(p_rect.Width))
            hinweisTextHeight = groesseDerFusszeile.Height + 5
            PrintEngine.doPrintText(hinweistext, m_FontFusszeileDachhaken, Brushes.Red, New RectangleF(CSng(p_rect.X + 0.5), p_rect.Y + p_rect.Height - fusszeilenTextHeight - hinweisTextHeight * 2 + versatzWegenRahmen, p_rect.Width, hinweisTextHeight), Galnelio.Druck.PrintEngine.Alignment.Left)
        End If

        Return New RectangleF(p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height - fusszeilenTextHeight - hinweisTextHeight)
    End Function

    Private Function druckeAuslegung(ByVal p_printingArea As System.Drawing.RectangleF) As Boolean

        ' Layouts with count 0 are skipped recursively without printing. The page counter only
        ' advances when a block is printed.
        If Me.m_arrVerschaltungenWieOft(m_aktuellerIndexDerVerschaltung) = 0 Then
            m_aktuellerIndexDerVerschaltung += 1
            druckeAuslegung(p_printingArea)
        Else
            '-----
            ' aktuelle anhand Seite der Verschaltung ermitteln
            '-----
            p_printingArea = druckeAuslegungsBlock(p_printingArea, False, Me.m_arrVerschaltungen(m_aktuellerIndexDerVerschaltung), m_aktuelleSeiteWegenDerVerschaltung, Me.m_arrVerschaltungenWieOft(m_aktuellerIndexDerVerschaltung))
            p_printingArea = transformRectangleF(p_printingArea, 0, 10)

            '-----
            ' und jetzt den naechsten Index ermitteln
            '-----
            m_aktuellerIndexDerVerschaltung += 1

            m_aktuelleSeiteWegenDerVerschaltung += 1
        End If


        ' Returns True when every layout page has been printed.
        Return (m_aktuelleSeiteWegenDerVerschaltung >= m_wieVieleSeiteWegenDerVerschaltung)
    End Function

    Private Function druckeKabelStrecken(ByVal p_printingArea As System.Drawing.RectangleF) As Boolean

        ' The page counter selects the page entry, which holds the layout index for that page.
        ' A layout with count 0 is skipped but still uses up one counter step. Without any cable
        ' page (no layout has cable data) there is nothing to print.
        If m_aktuelleSeiteWegenDenKabelStrecken >= m_wieVieleSeiteWegenDenKabelStrecken Then Return True
        Dim verschaltungsIndex As Integer = m_verkabelungVerschaltungIDAufSeiteIndex(m_aktuelleSeiteWegenDenKabelStrecken)
        If Me.m_arrVerschaltungenWieOft(verschaltungsIndex) = 0 Then
            m_aktuelleSeiteWegenDenKabelStrecken += 1
            druckeKabelStrecken(p_printingArea)
        Else
            '-----
            ' aktuelle anhand Seite der Verschaltung ermitteln
            '-----
            p_printingArea = druckeAuslegungsBlock(p_printingArea, True, Me.m_arrVerschaltungen(verschaltungsIndex), verschaltungsIndex, Me.m_arrVerschaltungenWieOft(verschaltungsIndex))
            p_printingArea = transformRectangleF(p_printingArea, 0, 10)

            m_aktuelleSeiteWegenDenKabelStrecken += 1
        End If


        ' Printing ends once the counter reaches the page count set by init_Verkabelung.
        Return (m_aktuelleSeiteWegenDenKabelStrecken >= m_wieVieleSeiteWegenDenKabelStrecken)
    End Function
    Private Function transformRectangleF(ByVal p_rect As RectangleF,
                                              ByVal p_x As Single,
                                              ByVal p_y As Single) As RectangleF

        Dim left As Single = p_rect.X
        Dim top As Single = p_rect.Y

        ' Moves the top-left corner and shrinks the size by the same amount, so the bottom-right
        ' edge stays in place. Offsetting (0,0,100,200) by (0,10) gives (0,10,100,190).
        p_rect.Offset(p_x, p_y)

        p_rect.Width = p_rect.Width - (p_rect.X - left)
        p_rect.Height = p_rect.Height - (p_rect.Y - top)

        Return p_rect
    End Function

    Private Function druckeAuslegungsBlock(ByVal p_printingArea As RectangleF, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_VerschaltungsID As Integer, Optional ByVal p_verschaltungWieOft As Integer = 1) As RectangleF
        Dim infoBlockDrawHeight As Single
        Dim printedChildsWidth As Single

        '-----
        ' der Platz der von Brutto Netto wegfällt
        '-----
        printedChildsWidth = p_printingArea.Width / 2

        infoBlockDrawHeight = 0

        '-----
        ' der Grafik Block
        '-----
        If p_verschaltungWieOft > 1 Then
            infoBlockDrawHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("") & "" & CStr(p_VerschaltungsID + 1) & "" & CStr(p_verschaltungWieOft) & "")
        Else
            infoBlockDrawHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("") & "" & CStr(p_VerschaltungsID + 1))
        End If

        p_printingArea = transformRectangleF(p_printingArea, 0, infoBlockDrawHeight)

        ' The cable-route view leaves out the performance ratio and nominal power.
        If Not p_verkabelungZeichnenDrucken Then
            '-----
            ' der KeyValueBlock
            '-----
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("") & "", Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Verschaltung_Prozent(p_verschaltung, getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAbriegelungsfaktor()).ToString("") & "", printedChildsWidth, "", 0)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("") & "", p_verschaltung.getNominalVerschaltungsLeistung(True, True, g_projekt.Einstellungen).ToString("") & "", printedChildsWidth, "", 0)
        End If

        ' Leaves a 2-unit gap between the text and the diagram.
        p_printingArea = transformRectangleF(p_printingArea, 0, 2)

        '-----
        ' der Strangplanwerte
        '-----
        drawSchaltbild(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)

        ' The returned area starts below the title and key-value lines. The diagram height is not
        ' subtracted.
        Return p_printingArea
    End Function

#End Region


End Class
End Namespace
