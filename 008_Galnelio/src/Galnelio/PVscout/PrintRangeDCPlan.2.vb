' Draws the caption row beneath the columns of a DC wiring plan on a print page.
' SchreibeBeschriftungszeile lays out one rectangle per distinct PV module, then fixed columns for
' STS, MV2, MV1, DCF and WR. It collects one list of text lines per column and passes each list,
' with its rectangle, to ZeicheneStringInRechteck. That routine prints a list as a bold headline,
' two double-height lines and then single lines starting with a grey band, using the Write
' overloads to turn an Alignment value into a StringFormat. getPVModulStraengeUnterBeschriftung
' builds the module column text from the wiring's terminal data and the module's ratings.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.[Interface]
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.[Interface].Dachzeichnung
Imports Galnelio.[Interface].Auslegung
Imports Galnelio.Auslegung

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region "Membervariablen"

#End Region

#Region "Methoden"

#Region "Bezeichnung"

    ''' <summary>
    ''' Schreibt die Beschriftung unter die Spalten der Verschaltung
    ''' </summary>
    ''' <param name="p_Beschriftungsrechteck"></param>
    ''' <param name="p_MultiPVModulInfoY"></param>
    ''' <remarks></remarks>
    Private Sub SchreibeBeschriftungszeile(ByVal p_Beschriftungsrechteck As RectangleF, ByVal p_MultiPVModulInfoY As Single)

        ''' Rechtecke der Modulspalten
        Dim lstRechteckeModule As List(Of RectangleF)

        ''' Rechtecke aller Spalten
        Dim lstRechtecke As List(Of RectangleF)

        ' The five rectangles are chained left to right: each starts at the previous one's right
        ' edge plus half the line-merge width plus a 0.3 gap.
        Dim rSTS As RectangleF
        Dim rDCF As RectangleF
        Dim rMV1 As RectangleF
        Dim rMV2 As RectangleF
        Dim rWR As RectangleF

        ''' Breite einer Modulspalte
        Dim objBreiteModulspalte As Object

        ''' Texte pro Modulspalte
        Dim ListOfRowsValuesSTR As List(Of List(Of String))

        ''' List of all the text objects per column
        Dim lstOfListStr As List(Of List(Of String))

        ' Each text list holds one column's lines, and index 0 is always the headline, as
        ' ZeicheneStringInRechteck expects.
        Dim lstSTS As List(Of String)
        Dim lstMV2 As List(Of String)
        Dim lstMV1 As List(Of String)
        Dim lstDCF As List(Of String)
        Dim lstWR As List(Of String)

        Dim myFont As Font

        ' Moving the caption area up by 5 units affects the single-module column and the STS to WR
        ' columns. In the multi-module case the module columns take their Y from
        ' p_MultiPVModulInfoY instead.
        p_Beschriftungsrechteck.Y = p_Beschriftungsrechteck.Y - 5

        ' This list holds one rectangle per entry of m_DictUnterschiedlichePVModule when there are
        ' two or more modules. Otherwise it holds exactly one rectangle, so Item(0) below always
        ' exists.
        lstRechteckeModule = New List(Of RectangleF)

        '---------------------------------------
        ''' Bei mehreren unterschiedlichen PV Modulen 
        ''' erhaelt jedes Modul eine eigene Spalte
        If m_DictUnterschiedlichePVModule.Count > 1 Then

            ' The width is held in an Object, so the arithmetic on the next lines is late-bound
            ' and CSng converts the result back to Single.
            objBreiteModulspalte = m_WidthStaenge - m_WidthletungszusammenFuehrung / 2

            For intModul As Integer = 0 To m_DictUnterschiedlichePVModule.Count - 1
                ' Module columns sit side by side with a 0.6 gap. For example, with m_WidthStaenge
                ' = 20 and a line-merge width of 4, each column is 18 wide. With X = 10, the first
                ' column starts at 10 and the second at 10 + 1 * 18.6 = 28.6.
                lstRechteckeModule.Add(New RectangleF(CSng(p_Beschriftungsrechteck.X + intModul * (objBreiteModulspalte + 0.6)), p_MultiPVModulInfoY, CSng(objBreiteModulspalte), p_Beschriftungsrechteck.Height))
            Next
        Else
            ' With zero or one module, a single module column of the same width is built at the
            ' shifted caption Y.
            lstRechteckeModule.Add(New RectangleF(p_Beschriftungsrechteck.X, p_Beschriftungsrechteck.Y, (m_WidthStaenge - m_WidthletungszusammenFuehrung / 2), p_Beschriftungsrechteck.Height))
        End If

        ''' 
        ''' Jedes Rechteck wird um die Breite des vorherigen Spaltentextes nach rechts geschoben
        ''' 

        ''' rechtseck STS
        rSTS = New RectangleF(lstRechteckeModule.Item(0).X + lstRechteckeModule.Item(0).Width + 0.3, p_Beschriftungsrechteck.Y, lstRechteckeModule.Item(0).Width, p_Beschriftungsrechteck.Height)

        ''' rechtseck MV2
        rMV2 = New RectangleF(rSTS.X + rSTS.Width + m_WidthletungszusammenFuehrung / 2 + 0.3, p_Beschriftungsrechteck.Y, m_WidthMV + m_WidthletungszusammenFuehrung / 2, p_Beschriftungsrechteck.Height)

        ''' rechtseck MV1
        rMV1 = New RectangleF(rMV2.X + rMV2.Width + m_WidthletungszusammenFuehrung / 2 + 0.3, p_Beschriftungsrechteck.Y, m_WidthMV + m_WidthletungszusammenFuehrung / 2, p_Beschriftungsrechteck.Height)

        ''' rechtseck DCF
        rDCF = New RectangleF(rMV1.X + rMV1.Width + m_WidthletungszusammenFuehrung / 2 + 0.3, p_Beschriftungsrechteck.Y, m_WidthDCF + m_WidthletungszusammenFuehrung / 2, p_Beschriftungsrechteck.Height)

        ''' rechtseck WR
        rWR = New RectangleF(rDCF.X + rDCF.Width + m_WidthletungszusammenFuehrung / 2 + 0.3, p_Beschriftungsrechteck.Y, m_WidthWR + m_WidthletungszusammenFuehrung / 2, p_Beschriftungsrechteck.Height)

        ' This list must end up with the same length and order as lstOfListStr, because the
        ' drawing loop pairs the two by index.
        lstRechtecke = New List(Of RectangleF)

        ' The loop runs to the dictionary count, not the rectangle count. With an empty
        ' dictionary, the fallback module rectangle is left out here, just as no module text list
        ' is added below, so the indexes still match.
        For intModul As Integer = 0 To m_DictUnterschiedlichePVModule.Count - 1
            lstRechtecke.Add(lstRechteckeModule.Item(intModul))
        Next

        lstRechtecke.Add(rSTS)
        lstRechtecke.Add(rMV2)
        lstRechtecke.Add(rMV1)
        lstRechtecke.Add(rDCF)
        lstRechtecke.Add(rWR)

        ListOfRowsValuesSTR = New List(Of List(Of String))

        lstSTS = New List(Of String)
        lstMV2 = New List(Of String)
        lstMV1 = New List(Of String)
        lstDCF = New List(Of String)
        lstWR = New List(Of String)

        ''' Texte aller unterschiedlichen PV Module sammeln
        For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
            ' Each dictionary value is passed as the internal wiring index that selects which
            ' terminals belong to that module.
            ListOfRowsValuesSTR.Add(getPVModulStraengeUnterBeschriftung(pvModul, m_DictUnterschiedlichePVModule.Item(pvModul)))
        Next

        lstSTS = getYSTUnterBeschriftung()

        lstMV2 = getMV2UnterBeschriftung()

        lstMV1 = getMV1UnterBeschriftung()

        lstDCF = getDCFUnterBeschriftung()

        ' This is the only caption builder that receives its target rectangle.
        lstWR = getWRUnterBeschriftung(rWR)

        '-------------------------
        ''' Add the multimodule infos to the columns
        lstOfListStr = New List(Of List(Of String))

        For Each lstModulZeile As List(Of String) In ListOfRowsValuesSTR
            lstOfListStr.Add(lstModulZeile)
        Next

        lstOfListStr.Add(lstSTS)
        lstOfListStr.Add(lstMV2)
        lstOfListStr.Add(lstMV1)
        lstOfListStr.Add(lstDCF)
        lstOfListStr.Add(lstWR)

        myFont = m_fontArial6Regular

        ''' Jede Textliste in das Rechteck mit dem gleichen Index schreiben
        For i As Integer = 0 To lstOfListStr.Count - 1
            ' Both alignment arguments are 1, which corresponds to StringAlignment.Center. The
            ' font is always supplied here, so the getFont fallback is not used on this path.
            ZeicheneStringInRechteck(lstOfListStr.Item(i), lstRechtecke.Item(i), 1, 1, myFont)
        Next

    End Sub

#End Region

#Region "ZeicheneStringInRechteck"

    ''' <summary>
    ''' This draws a list of caption lines into a rectangle from top to bottom. The vertical
    ''' position depends on how many non-empty lines came before. Any exception, including
    ''' p_String(0) on an empty list when no font is given, is swallowed by the outer Try.
    ''' </summary>
    Private Sub ZeicheneStringInRechteck(ByVal p_String As List(Of String), ByVal p_ZeichenInDasRechteck As RectangleF, Optional p_LineAlignment As Integer = 1, Optional p_Alignment As Integer = 1, Optional p_Font As Font = Nothing)
        Try
            Dim myFont As Font = Nothing
            Dim strf As New StringFormat

            ' The integer arguments are converted to StringAlignment values: 0 is Near, 1 is
            ' Center and 2 is Far.
            strf.LineAlignment = p_LineAlignment
            strf.Alignment = p_Alignment

            ''' Font setzen
            If p_Font IsNot Nothing Then
                myFont = p_Font
            Else
                ' Without an explicit font, the size is derived from the rectangle and the first
                ' string, so a list must have at least one element here.
                myFont = getFont(p_ZeichenInDasRechteck.Height, p_ZeichenInDasRechteck.Width, p_String(0))
            End If

            ''' Zeichfläche des Rechecks zeichnen
            If m_ZeicheneDebugausgabe Then
                ' This outline is drawn only when debug output is switched on, to make the column
                ' layout visible.
                Me.PrintEngine.Graphics.DrawRectangle(Me.m_penBlackDotted, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
            End If

            ''' start drawing the string
            Dim line_x As Single = p_ZeichenInDasRechteck.X

            ''' Calculate the hight of one string line
            Dim line_height As Single = Me.PrintEngine.MeasureString("V", myFont).Height

            ' line_y is the running top edge of the next line and advances only for non-empty
            ' strings.
            Dim line_y As Single = p_ZeichenInDasRechteck.Y


            Try

                ''' if a font is available
                If myFont IsNot Nothing Then
                    ' A list with a single entry draws nothing, not even its headline.
                    If p_String.Count > 1 Then

                        Dim strItem As String
                        Dim intItem As Integer = 0

                        For Each strItem In p_String
                            ' Empty or null entries are skipped without advancing intItem or
                            ' line_y, so later lines move up into their slot. For example, an
                            ' empty manufacturer would push the module type into slot 1.
                            If Not String.IsNullOrEmpty(strItem) Then
                                ''' The first string is always the headline
                                ''' 
                                If intItem > 0 Then

                                    ''' including Modules, Strings and arrow with headline
                                    If intItem < 3 Then
                                        Write(strItem, myFont, Color.Black,
                                              line_x,
                                              line_y,
                                              p_ZeichenInDasRechteck.Width,
                                              line_height * 2,
                                              Alignment.LinksMitte)
                                    Else

                                        ''' add a line with an background color 
                                        If intItem = 3 Then
                                            ''' bodies have some spacing
                                            line_y += 1.5

                                            ' Only the fourth non-empty line gets the grey band,
                                            ' one line_height tall. In the module column this is
                                            ' the "Characteristic for safe operation" subheading.
                                            Me.PrintEngine.doPrintRectangle(Me.m_brushGrauLight, line_x, line_y, p_ZeichenInDasRechteck.Width, line_height)

                                        End If

                                        ''' write normal text
                                        Write(strItem, myFont, Color.Black,
                                              line_x,
                                              line_y,
                                              p_ZeichenInDasRechteck.Width,
                                              line_height,
                                              Alignment.LinksMitte)
                                    End If

                                Else
                                    ''' Headline is allways bold
                                    Me.PrintEngine.doPrintHeadlineCustom(True, p_ZeichenInDasRechteck, strItem, New Font(myFont, FontStyle.Bold))

                                    ''' headlines have some spacing
                                    line_y += 0.1

                                End If

                                ' Worked example with line_height 3 and a top of 100: the headline
                                ' is drawn at 100 and the next line starts at 103.1. Slot 1 starts
                                ' at 103.1 and slot 2 at 106.1. Slot 3 starts at 110.6 after the
                                ' 1.5 spacing, and slot 4 at 113.6.
                                line_y += line_height

                                intItem += 1

                            End If

                        Next

                    End If

                End If


            Catch ex As Exception

            End Try
            ' strf is disposed only when no exception escaped the inner block before this line.
            strf.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This convenience overload wraps the coordinates in a RectangleF and forwards to the full
    ''' overload with newLine = False.
    ''' </summary>
    Private Overloads Sub Write(ByVal text As String, ByVal textFont As Font, ByVal textColor As Color, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal textAlignment As Alignment)
        Dim rect As New RectangleF(x, y, width, height)
        Me.Write(text, textFont, textColor, rect, textAlignment, False)
    End Sub

    ''' <summary>
    ''' This maps the Alignment enum to horizontal (Alignment) and vertical (LineAlignment)
    ''' StringAlignment values, then delegates drawing to the print engine.
    ''' </summary>
    Private Overloads Sub Write(ByVal text As String, ByVal textFont As Font, ByVal textColor As Color, ByVal rect As RectangleF, ByVal textAlignment As Alignment, ByVal newLine As Boolean)
        Dim objStringFormat As New StringFormat

        ' An Alignment value not listed here leaves the StringFormat at its defaults, Near and
        ' Near, which means top-left.
        Select Case textAlignment
            Case Alignment.RechtsUnten
                objStringFormat.Alignment = System.Drawing.StringAlignment.Far
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Far
            Case Alignment.LinksMitte
                objStringFormat.Alignment = System.Drawing.StringAlignment.Near
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Center
            Case Alignment.RechtsOben
                objStringFormat.Alignment = System.Drawing.StringAlignment.Far
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Near
            Case Alignment.Zentriert
                objStringFormat.Alignment = System.Drawing.StringAlignment.Center
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Center
            Case Alignment.RechtsMitte
                objStringFormat.Alignment = System.Drawing.StringAlignment.Far
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Center
            Case Alignment.LinksOben
                objStringFormat.Alignment = System.Drawing.StringAlignment.Near
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Near
            Case Alignment.MitteOben
                objStringFormat.Alignment = System.Drawing.StringAlignment.Center
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Near
            Case Alignment.MitteUnten
                objStringFormat.Alignment = System.Drawing.StringAlignment.Center
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Far
            Case Alignment.LinksUnten
                objStringFormat.Alignment = System.Drawing.StringAlignment.Near
                objStringFormat.LineAlignment = System.Drawing.StringAlignment.Far
        End Select

        ' Text is clipped and positioned within rect according to objStringFormat. Colour is not
        ' passed on, so textColor has no effect here.
        Me.PrintEngine.doPrintText(text, _
                           textFont, _
                           rect, _
                           objStringFormat)

    End Sub

#End Region

#End Region

#Region "Verschaltung"
    Private Function getPVModulStraengeUnterBeschriftung(p_PVModul As IPVModul, ByVal p_InterneVerschaltungIndex As Integer) As List(Of String)
        Dim returnList As New List(Of String)

        ''' all strings with different module number
        Dim lstAnz As New List(Of Integer)

        Dim intModulAnzahl As Integer = 0


        ''' Modulanzahl pro Strang (ausgelegt)
        returnList.Add(PrintEngine.getText("Modules per string:"))

        ''' Die im Projekt ausgelegten  Module ausgeben, 
        ''' alle Strings mit gleicher Modulanzahlen zusammenfassen

        If m_Projekt.Kombination IsNot Nothing AndAlso m_Verschaltung IsNot Nothing AndAlso m_Verschaltung.ArrAnschlussklemmen IsNot Nothing Then

            If p_PVModul IsNot Nothing Then
                ' DirectCast requires p_PVModul to be the concrete Galnelio.Artikel.PVModul type,
                ' otherwise it throws InvalidCastException.
                returnList.Add(DirectCast(p_PVModul, Galnelio.Artikel.PVModul).Hersteller)
                returnList.Add(p_PVModul.Typ)
            End If
            returnList.Add(PrintEngine.getText("Characteristic for safe operation (at STC)"))
            returnList.Add(String.Format(PrintEngine.getText("Number of modules: {0}"), m_Verschaltung.getModulAnzahl(p_InterneVerschaltungIndex)))

            ' The first two branches use counts from all terminals. Only the mixed-length branch
            ' filters by p_InterneVerschaltungIndex.
            If m_Verschaltung.ArrAnschlussklemmen.getAnzahlStraenge() = 1 Then
                ''' If only one String add modules per String
                returnList.Add(String.Format(PrintEngine.getText("{0} string with {1} modules"), m_Verschaltung.getStrangAnzahl(p_InterneVerschaltungIndex), m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString))
            ElseIf m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString() = m_Verschaltung.ArrAnschlussklemmen.getMinAnzahlModuleProString() Then
                ''' Strings have the same amount of modules
                returnList.Add(String.Format(PrintEngine.getText("{0} strings with {1} modules"), m_Verschaltung.ArrAnschlussklemmen.getAnzahlStraenge(), m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString()))
            Else
                ''' If more than one string collect all text before return

                ''' select distinct number of modules in every string
                For Each anschlussklemme As Global.Datentypen.Anschlussklemme In m_Verschaltung.ArrAnschlussklemmen.getAnschlussklemmen
                    If anschlussklemme.InterneVerschaltungsIndex = p_InterneVerschaltungIndex Then
                        If anschlussklemme IsNot Nothing Then
                            ' The product is positive only when both counts are positive (assuming
                            ' neither is negative), so terminals with no strings or no modules are
                            ' ignored.
                            If anschlussklemme.AnzahlModuleProString * anschlussklemme.AnzahlStrings > 0 Then
                                ''' Anzahl Module pro String
                                intModulAnzahl = anschlussklemme.AnzahlModuleProString
                                If lstAnz.Count = 0 Then
                                    lstAnz.Add(intModulAnzahl)
                                Else
                                    If lstAnz.IndexOf(intModulAnzahl) < 0 Then
                                        lstAnz.Add(intModulAnzahl)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                ''' Add for each distinct number of modules
                If lstAnz.Count > 0 Then
                    ' Example: for this index, terminals of 2×10, 1×12 and 1×10 (strings ×
                    ' modules) give lstAnz = [10, 12]. The loop then adds "3 strings with 10
                    ' modules" and "1 string with 12 modules".
                    For Each num As Integer In lstAnz
                        ''' Get the amount of strings for each number of modules

                        Dim intModuleTemp As Integer = 0
                        For Each anschlussklemme As Global.Datentypen.Anschlussklemme In m_Verschaltung.ArrAnschlussklemmen.getAnschlussklemmen
                            If anschlussklemme.InterneVerschaltungsIndex = p_InterneVerschaltungIndex Then
                                If anschlussklemme IsNot Nothing Then
                                    If anschlussklemme.AnzahlModuleProString = num Then
                                        intModuleTemp += anschlussklemme.AnzahlStrings
                                    End If
                                End If
                            End If
                        Next

                        ' The singular template is used only when exactly one string has this
                        ' length.
                        If intModuleTemp = 1 Then
                            returnList.Add(String.Format(PrintEngine.getText("{0} string with {1} modules"), intModuleTemp, num))
                        Else
                            returnList.Add(String.Format(PrintEngine.getText("{0} strings with {1} modules"), intModuleTemp, num))
                        End If

                    Next
                End If

            End If

            ''' einfache Ausgabe
            Dim dblVmpp_str As Decimal = m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString * p_PVModul.Umpp_V
            Dim dblImpp_str As Decimal = p_PVModul.Impp_A
            Dim dblIsc_str As Decimal = p_PVModul.Isc_A

            ''' at STC
            Dim dblVoc_stc As Decimal = m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString * p_PVModul.Uoc_V
            ' Values are formatted with one decimal ("F1") using the current culture, then
            ' inserted into the localized templates from PrintEngine.getText.
            returnList.Add(String.Format(PrintEngine.getText("Vmpp = {0} V"), "V" & dblVmpp_str.ToString("F1") & "≈"))

            returnList.Add(String.Format(PrintEngine.getText("Impp = {0} A"), "V" & dblImpp_str.ToString("F1") & "A"))
            returnList.Add(String.Format(PrintEngine.getText("Voc = {0} V"), "V" & dblVoc_stc.ToString("F1") & "≈"))
            returnList.Add(String.Format(PrintEngine.getText("Isc = {0} A"), "V" & dblIsc_str.ToString("F1") & "A"))
            ' Peak power uses the module count of all terminals, not just this index. For example,
            ' 20 modules × 400 W / 1000 = 8.0 kWp.
            returnList.Add(String.Format(PrintEngine.getText("Pstc = {0} kWp"), "V" & Decimal.Divide(m_Verschaltung.ArrAnschlussklemmen.getAnzahlModule() * p_PVModul.Pmpp_W, 1000).ToString("F1")))
        End If


        ' The list is never Nothing and always holds at least the headline entry.
        Return returnList
    End Function


#End Region

End Class
End Namespace
