' Prints the quick-design summary as one or more portrait pages in a print range. The base class
' calls reset first, then hasMorePages and print once per page. Each print call takes the framed
' area from the print engine and fills it from the top: project data (first page only), the
' inverter line, the wiring blocks from the project's Schnellauslegungsdruckdaten, and finally a
' footer. State shared across pages lives in fields: a pending-page flag, a count of wiring blocks
' already printed so the next page resumes after them, and a flag that marks the work as done.
' Each layout step passes the remaining area on through transformRectangleF, which moves the top
' edge down while the bottom edge stays fixed.
Imports Galnelio
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

Public Class PrintRangeSchnellauslegung
    Inherits Galnelio.PVscout.PrintRange

    Dim m_fontArial6Regular As Font
    Dim m_FontArial8Regular As Font

    ''' <summary>
    ''' True while a page is still to be printed. print clears it before printing and sets it again
    ''' when not every block fitted.
    ''' </summary>
    Dim m_SeiteSchnellauslegung1 As Boolean
    ''' <summary>
    ''' Constructor value that reset combines with allow_Schnellauslegung1 to re-arm the pending
    ''' flag.
    ''' </summary>
    Dim m_SeiteSchnellauslegung1Vorgabe As Boolean

    Private m_Anwenderdaten As Kontakt.Anwenderdaten
    Dim m_Standort As Standort.Standort
    Dim m_StandortListe As StandortListe
    Dim m_WR As Artikel.Wechselrichter
    Dim m_ListDacher As DaecherListe
    Dim m_SchnellauslegungErgebnisObjekt As Object

    Dim m_fontsHeader As Font
    Dim m_fontsKey As Font
    Dim m_fontsValue As Font
    Dim m_fontsUnit As Font
    ''' <summary>
    ''' Set by druckeVerschaltungen once no further page is needed, and returned by
    ''' druckeDeckblattSeite1.
    ''' </summary>
    Dim m_seitenFertig As Boolean
    Dim m_AktuellerPVMIndex As Integer
    ''' <summary>
    ''' Number of wiring blocks printed so far, summed over all groups and pages. Zero means no
    ''' block is out yet, which is what decides whether project data are printed.
    ''' </summary>
    Dim m_AktuellerVerschaltungIndex As Integer
    Dim maxVerschaltungsIndex As Integer

    ''' <summary>
    ''' Der Bereich der Schnellauslegung mit Standort, Dächern, Wechselrichter, Ergebnis und
    ''' Anwenderdaten; p_Vorgabe wählt die Seite, die nach reset() gedruckt wird.
    ''' </summary>
    Public Sub New(ByVal p_Vorgabe As Boolean, ByVal p_Standort As Standort.Standort, ByVal p_StandortListe As StandortListe, ByVal p_ListDacher As DaecherListe, ByVal p_WR As Artikel.Wechselrichter, ByVal p_SchnellauslegungErgebnisObjekt As Object, ByVal p_Anwenderdaten As Kontakt.Anwenderdaten)
        m_SeiteSchnellauslegung1Vorgabe = p_Vorgabe
        m_Standort = p_Standort
        m_StandortListe = p_StandortListe
        m_ListDacher = p_ListDacher
        m_WR = p_WR
        m_SchnellauslegungErgebnisObjekt = p_SchnellauslegungErgebnisObjekt
        m_Anwenderdaten = p_Anwenderdaten
        initFonts()
    End Sub

    Public Overrides Function hasMorePages() As Boolean
        Dim morePages As Boolean = False
        ' morePages is always False, so the result is the pending-page flag alone.
        Return morePages Or Me.m_SeiteSchnellauslegung1
    End Function

    Public Overrides Function print() As Boolean
        If Me.m_SeiteSchnellauslegung1 Then
            ' Clearing the flag first means a completed page ends the range. Restoring it when the
            ' page reports not finished makes hasMorePages ask for one more page, and the engine
            ' then calls print again.
            Me.m_SeiteSchnellauslegung1 = False
            If Not Me.druckeDeckblattSeite1(Me.PrintEngine.doPrintFrame(True, Me.PrintEngine.isCurrentPageFirstPageInRage(), Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite("", Me.PrintEngine.isCurrentPageFirstPageInRage()), False, False, Nothing)) Then
                Me.m_SeiteSchnellauslegung1 = True
            End If
        End If
        ' Paging is signalled only through hasMorePages. This return value is False in every case.
        Return False
    End Function

    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        Me.PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    Public Overrides Function Landscape() As Boolean
        ' AndAlso False makes this False whatever the flag holds, so every page is portrait.
        Return Me.m_SeiteSchnellauslegung1 AndAlso False
    End Function

    Public Overrides Sub reset()
        ' Must run before the first page: it re-arms the pending flag and rewinds both indices, so
        ' a repeated print starts again with the project data.
        Me.m_SeiteSchnellauslegung1 = Me.m_SeiteSchnellauslegung1Vorgabe AndAlso allow_Schnellauslegung1()
        Me.m_seitenFertig = False

        Me.m_AktuellerPVMIndex = 0
        Me.m_AktuellerVerschaltungIndex = 0
    End Sub

    Private Function allow_Schnellauslegung1() As Boolean
        Return True
    End Function

    Public Sub initFonts()
        ' All four fonts use the default family: header 12 pt bold, key 10 pt bold, value and unit
        ' 10 pt regular.
        m_fontsHeader = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 12, FontStyle.Bold)
        m_fontsKey = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 10, FontStyle.Bold)
        m_fontsValue = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 10, FontStyle.Regular)
        m_fontsUnit = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 10, FontStyle.Regular)
    End Sub

    Private Function druckeDeckblattSeite1(p_printingArea As RectangleF) As Boolean
        ' Project data appear only while no wiring block has been printed, so continuation pages
        ' start directly with the wiring section. Each section is followed by a 10 mm gap.
        If Me.m_AktuellerVerschaltungIndex = 0 Then
            p_printingArea = druckeProjektdaten(p_printingArea)
            p_printingArea = transformRectangleF(p_printingArea, 0, 10)
        End If
        p_printingArea = druckeVerschaltungen(p_printingArea)
        p_printingArea = transformRectangleF(p_printingArea, 0, 10)
        ' The footer is drawn on every page and positioned from the bottom of the remaining area.
        ZusammenfassungDruckeFusszeile(p_printingArea)
        If Me.m_seitenFertig Then Return True
        Return False
    End Function

    Private Function druckeProjektdaten(p_printingArea As RectangleF) As RectangleF
        ' The headline reports its height, and the area is moved down by that amount before the
        ' rows start.
        Dim ueberschriftHoehe_mm As Single = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.getText(""))
        p_printingArea = transformRectangleF(p_printingArea, 0, ueberschriftHoehe_mm)

        ' Half the area width is passed as the value width for every key-value row below.
        Dim x As Single = p_printingArea.Width / 2

        ' The minimum and maximum power ratios come from the multi-roof combination parameters,
        ' fetched with False.
        Dim min_max_verhaeltnis As UebergabeParameter_getVerschaltungen = ModPVscout.UebergabeParamKombinationMehrereDaecher(False).Uebergabe_getVerschaltungen

        Dim kundenname As String
        ' The customer line is the place name followed by the country name, both looked up in the
        ' location list by the stored location's IDs.
        kundenname = m_StandortListe.getOrtFromID(CInt(m_Standort.IDKontinent), CInt(m_Standort.IDLand), CInt(m_Standort.IDRegion), CInt(m_Standort.IDOrt))
        kundenname = kundenname & " " & m_StandortListe.getLandFromID(CInt(m_Standort.IDKontinent), CInt(m_Standort.IDLand))

        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText("Kunde"), m_fontsKey, kundenname, x, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText("ModulSharesDemand"), m_fontsKey, Helper.Format.Format2Dezimal(min_max_verhaeltnis.m_minLeistungsverhaeltinss_prozent) & "" & PrintEngine.getText("%"), x, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText(""), m_fontsKey, Helper.Format.Format2Dezimal(min_max_verhaeltnis.m_maxLeistungsverhaeltinss_prozent) & "" & PrintEngine.getText("%"), x, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText("Abstand"), m_fontsKey, Helper.Format.Format2Dezimal(ModPVscout.g_projekt.Leistungs_Faktor), x, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText("AmbientTemperaturLowest"), m_fontsKey, Helper.Format.Format2Dezimal(ModPVscout.getMinTemperaturModulUoc_grad()) & "" & PrintEngine.getText("Grad C"), x, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, Sprache.Sprache.getText("MaxModulTemperature"), m_fontsKey, Helper.Format.Format2Dezimal(ModPVscout.getMaxTemperaturModul_grad()) & "" & PrintEngine.getText("Grad C"), x, m_fontsValue, "", 0, Nothing, False, False)

        ' Each roof of the project adds an empty separator row, then its orientation row and its
        ' pitch row, with "Grad" appended to the values.
        For Each dach As Global.PVscout.Dachzeichnung.DatenDachzeichnung In ModPVscout.g_projekt.Daecherliste
            p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, "", m_fontsKey, "", x, m_fontsValue, "", 0, Nothing, False, False)
            p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, dach.Name & " " & Sprache.Sprache.getText("Orientation"), m_fontsKey, dach.Ausrichtung_grad & "Grad", x, m_fontsValue, "", 0, Nothing, False, False)
            p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, dach.Name & " " & Sprache.Sprache.getText("Pitch"), m_fontsKey, dach.DachNeigung_grad & "Grad", x, m_fontsValue, "", 0, Nothing, False, False)
        Next
        Return p_printingArea
    End Function

    Private Function printWechselrichter(p_printingArea As RectangleF) As RectangleF
        ' The project's quick-design inverter is printed as one key-only row, followed by a 5 mm
        ' gap.
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, ModPVscout.g_projekt.SchnellauslegungWR.Hersteller & " " & ModPVscout.g_projekt.SchnellauslegungWR.getBeschreibung1(), m_fontsKey, "", 0, m_fontsValue, "", 0, Nothing, False, False)
        p_printingArea = transformRectangleF(p_printingArea, 0, 5)
        Return p_printingArea
    End Function

    Private Function druckeVerschaltungen(p_printingArea As RectangleF) As RectangleF
        Dim verschaltungsHoehe_mm As Single
        Dim spalten_anzahl As Integer
        Dim verschaltung As String

        ' Without a quick-design inverter there is nothing to lay out, so the else branch marks
        ' the page as finished.
        If g_projekt.SchnellauslegungWR IsNot Nothing Then
            Dim einspaltenBreite As Single = p_printingArea.Width / 2
            verschaltungsHoehe_mm = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.getText("Verschaltung"))
            ' The row height used by the fit checks is the measured height of one value-font line
            ' plus 0.3.
            Dim zeilenHoehe_mm As Single = CSng(Me.PrintEngine.MeasureString("Ausrichtung", m_fontsValue).Height + 0.3)
            p_printingArea = transformRectangleF(p_printingArea, 0, verschaltungsHoehe_mm)

            ' m_seitenFertig is False after reset and on any page that follows an unfinished one,
            ' so the inverter line heads each page that prints this section.
            If Not m_seitenFertig Then
                p_printingArea = printWechselrichter(p_printingArea)
            End If

            spalten_anzahl = 0
            Dim seiteVoll As Boolean = False
            For Each keyvalue As KeyValuePair(Of String, List(Of List(Of String))) In g_projekt.Schnellauslegungsdruckdaten
                ' If a group's first block does not fit, the whole loop stops without setting
                ' seiteVoll, and later groups are left off this page.
                If IsNothing(keyvalue.Value) = False AndAlso keyvalue.Value.Count > 0 AndAlso 5 + p_printingArea.Y + (keyvalue.Value.Item(0).Count * zeilenHoehe_mm) > p_printingArea.Bottom Then Exit For
                Dim first_line_of_pvmodule = True
                For Each positionen As List(Of String) In keyvalue.Value
                    ' A block needs its rows plus two spare rows and a 5 mm margin. With a row
                    ' height of 4 and 3 lines, 5 + Y + 20 must not exceed Bottom.
                    If 5 + p_printingArea.Y + (positionen.Count + 2) * zeilenHoehe_mm > p_printingArea.Bottom Then
                        seiteVoll = True
                        Exit For
                    End If
                    ' Skips blocks printed on earlier pages, because spalten_anzahl counts every
                    ' block visited. With an index of 3, the blocks at counter 0, 1 and 2 are
                    ' passed over and the fourth is printed.
                    If Me.m_AktuellerVerschaltungIndex > spalten_anzahl Then
                        spalten_anzahl += 1
                        Continue For
                    End If

                    'Modulname
                    If first_line_of_pvmodule Then
                        ' The module name is the second "~"-separated part of the group key. It is
                        ' printed once, before the group's first block on this page.
                        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, keyvalue.Key.Split("~"c)(1), m_fontsKey, "", 0, m_fontsValue, "", 0, Nothing, False, False)
                    End If

                    For Each verschaltung In positionen
                        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, verschaltung, m_fontsValue, "", 0, m_fontsValue, "", 0, Nothing, False, False)
                    Next

                    p_printingArea = transformRectangleF(p_printingArea, 0, 5)
                    first_line_of_pvmodule = False
                    ' Both counters advance together, so on the next page the index still matches
                    ' the block positions.
                    m_AktuellerVerschaltungIndex += 1
                    spalten_anzahl += 1
                Next
                ' The extra 5 mm gap after a group is added only when the group printed at least
                ' one block.
                If first_line_of_pvmodule = False Then
                    p_printingArea = transformRectangleF(p_printingArea, 0, 5)
                End If
                If seiteVoll Then Exit For
            Next
            m_seitenFertig = True
            ' The page counts as finished unless fewer blocks than maxVerschaltungsIndex have been
            ' printed.
            If m_AktuellerVerschaltungIndex < maxVerschaltungsIndex Then
                m_seitenFertig = False
            End If
        Else
            m_seitenFertig = True
        End If
        Return p_printingArea
    End Function

    Private Function ZusammenfassungDruckeFusszeile(p_rect As RectangleF, Optional p_StatikDrucken As Boolean = False) As RectangleF
        Dim resultRectangle As RectangleF
        Dim textStrg As String
        Dim sf As SizeF
        Dim kopfzeileHoehe_mm As Single
        Dim zeilenabstand As Single

        sf = Me.PrintEngine.Graphics.MeasureString("Dateiname", m_fontArial6Regular)
        kopfzeileHoehe_mm = sf.Height
        textStrg = Me.PrintEngine.getText("Dateiname")
        sf = Me.PrintEngine.Graphics.MeasureString(textStrg, m_fontArial6Regular, CInt(p_rect.Width))
        kopfzeileHoehe_mm = sf.Height
        zeilenabstand = 0.0
        ' With the PVscout20 print design, every page except the first in the range moves the
        ' file-name line down by 0.5.
        If ModStyleVerwaltung.PVscout20DruckDesign() Then
            If Me.m_PrintEngine.getCurrentPageInRage() <> 1 Then
                zeilenabstand = 0.5
            End If
        End If
        ' The text band sits at the bottom of p_rect and is as tall as the text wrapped to the
        ' area width.
        resultRectangle = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - kopfzeileHoehe_mm + zeilenabstand, p_rect.Width, kopfzeileHoehe_mm)
        Me.PrintEngine.doPrintText(textStrg, m_fontArial6Regular, resultRectangle, Druck.PrintEngine.Alignment.Left)
        Me.PrintEngine.doPrintFooter(False)
        resultRectangle = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - kopfzeileHoehe_mm, p_rect.Width, p_rect.Height - kopfzeileHoehe_mm)
        Return resultRectangle
    End Function

    Private Function transformRectangleF(p_rect As RectangleF, p_x As Single, p_y As Single) As RectangleF
        Dim borderLeft_mm As Single
        Dim borderTop_mm As Single
        borderLeft_mm = p_rect.X
        borderTop_mm = p_rect.Y
        ' RectangleF is a structure passed by value, so the caller's rectangle is left unchanged.
        ' Width and height shrink by the offset so the right and bottom edges stay put: X 10, Y
        ' 20, W 100, H 200 moved by (0, 10) gives Y 30 and H 190, with the bottom still at 220.
        p_rect.Offset(p_x, p_y)
        p_rect.Width = p_rect.Width - (p_rect.X - borderLeft_mm)
        p_rect.Height = p_rect.Height - (p_rect.Y - borderTop_mm)
        Return p_rect
    End Function

    Private Function doPrintKeyValueUnit(p_printingArea As RectangleF, p_key As String, p_value As String, p_widthValue_mm As Single, Optional p_unit As String = "", Optional p_widthUnit_mm As Single = 0, Optional p_Zweispaltig As Boolean = False) As Drawing.RectangleF
        ' Wrapper that fixes the class fonts for key, value and unit and always passes False as
        ' the final argument.
        Return Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, p_key, Me.m_fontsKey, p_value, p_widthValue_mm, Me.m_fontsValue, p_unit, p_widthUnit_mm, Me.m_fontsUnit, p_Zweispaltig, False)
    End Function

End Class
