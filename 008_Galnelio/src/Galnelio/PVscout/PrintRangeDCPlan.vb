' Prints a landscape DC connection plan for the wiring held in m_Verschaltung as one range of a
' shared print engine. reset arms the range from m_SeiteDCPlan, and hasMorePages and Landscape
' both report that flag. print draws the plan once inside the engine's frame and then clears the
' flag, so later calls print nothing until reset runs again. Drawing first lays a column grid over
' the area and stores it in layout fields that the drawing routines read. It then writes a caption
' line below the plan, picks one of eight drawing routines from the components the wiring
' contains, and adds a footer line.
Imports System.Drawing
Imports System.Drawing.Printing
Imports Galnelio.Auslegung
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.Druck
Imports Galnelio.PVscout


Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

    ''' <summary>
    ''' Page count handed to the engine's multi-page calls in print.
    ''' </summary>
    Private SeitenAnzahl_DCPlan As Integer

    ''' <summary>
    ''' Die Anzahl der Verschaltungen 
    ''' </summary>
    ''' <remarks></remarks>
    Private m_AnzahlderVerschaltung As Integer

    'Es Gibt noch keinen Grund mehrseitig zu drucken 
    'Wir geben aber Vorsorglich die Anzahl der Seiten an 
    Private m_SeiteDCPlan As Boolean
    Private m_MehrSeiten As Boolean

    'Neues Konzept 
    Private m_Verschaltung As Verschaltung

    'Diese Werte sind erst mal konstant und kann später über einstellungen gesteuert werden. 
    Private m_MinTemp As Decimal
    Private m_MaxTemp As Decimal
    Private m_MaxEinstrahlung As Decimal

    Private m_fontArial10Bold As Font
    Private m_fontArial16Regular As Font
    Private m_fontArial13Regular As Font
    Private m_fontArial12Regular As Font
    Private m_fontArial10Regular As Font
    Private m_fontArial8Regular As Font
    Private m_fontArial6Regular As Font
    Private m_fontArial4Regular As Font
    Private m_fontArial2Regular As Font

    Private m_brushGrau As SolidBrush
    Private m_brushGrauLight As SolidBrush


    Private p_Bezugsrechteck As RectangleF

    Private m_Druck_DCAnschlussplan_Pen As Pen
    Private m_Druck_DCAnschlussplan_PenThinDash As Pen
    Private m_penBlackDotted As Pen

    Private m_ZeicheneDebugausgabe As Boolean

    Private m_Projekt As Projekt

    ''' <summary>
    ''' Each distinct PV module used by the wiring, mapped to the number of the first roof where it
    ''' was found. It is rebuilt on every drawing of the plan, and more than one entry moves the
    ''' drawing down.
    ''' </summary>
    Private m_DictUnterschiedlichePVModule As Dictionary(Of IPVModul, Integer)

    Private m_ZeichneWRSicherung As Boolean

    Private m_Sicherungsgroesse_A As Single

    ''' <summary>
    ''' Fixed at 4 while drawing. It sets the module distributor height (drawing height / 5) and
    ''' m_MaxAnzahlDCF.
    ''' </summary>
    Private m_MaxAnzahlModulverteilerErsteStufe As Integer
    Private m_MaxAnzahlStraenge As Single
    Private m_MaxAnzahlDCF As Single
    Private m_HightStraengeMitYSS1 As Single
    Private m_HightStraengeMitYSS1u2 As Single
    Private m_WidthStaenge As Single

    Private m_HightStraengeOhneYST

    Private m_HightWR As Single
    Private m_WidthWR As Single
    Private m_HightWRMitDCF As Single
    Private m_HightMV As Single
    Private m_WidthMV As Single
    Private m_HightDCF As Single
    Private m_WidthDCF As Single
    Private m_HightInnenDCF As Single
    Private m_WidthYstecker As Single
    Private m_WidthletungszusammenFuehrung As Single

    ''' <summary>
    ''' Despite the name, this holds the vertical centre of the drawing area, which is used to
    ''' centre the inverter box.
    ''' </summary>
    Private m_XposMitteBezugsRechteck As Single
    Private m_XPosStaenge As Single
    Private m_xPosWR As Single
    Private m_yPosWR As Single
    Private m_xPosMV1 As Single
    Private m_xPosDCF As Single
    Private m_xPosYSTStufe1 As Single
    Private m_xPosYSTStufe2 As Single
    Private m_xPosleitungszusammenFuehrung1 As Single
    Private m_xPosleitungszusammenFuehrung2 As Single
    Private m_xPosleitungszusammenFuehrung3 As Single
    Private m_xPosleitungszusammenFuehrung4 As Single

    ''' <summary>
    ''' Wenn von diese Klasse gedruckt wird dann wird das internen e_drawObject auf Uebergabe ( im erweiterung von einem Menue punkt entsprechend gesetzt werden und auf Druck() gewartet)
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_DruckeDcPlan As Boolean

    ''' <summary>
    ''' Zeichnet DCPlan 
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DCPlan As Boolean

    Private m_penBlack As Pen

    Private m_aktuelleSeiteDruckeDCPlan As Integer
    Private m_GesamtSeiten_DCPlan As Integer
    Private m_MomentanerWR As Integer
    Private m_AuslegungSchaltbildWidth As Single
    Private m_fontsKey As Font
    Private m_fontsValue As Font
    Private m_fontsUnit As Font
    Private m_intStrangverschaltungscounter As Integer

#Region "Override of PrintEngine"
    ''' <summary>
    ''' True while the plan is still pending, so the engine asks for one more page until print
    ''' clears m_DCPlan.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean
        Dim bHasMorePages As Boolean = False
        Return bHasMorePages Or m_DCPlan
    End Function

    ''' <summary>
    ''' Landscape only while the plan is pending.
    ''' </summary>
    Public Overrides Function Landscape() As Boolean
        If m_DCPlan Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the engine's default margins unchanged.
    ''' </summary>
    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        CType(printEngine, Galnelio.Druck.PrintEngine).DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>
    ''' Draws the plan once per reset. druckeDCPlan always returns True, so m_DCPlan is cleared
    ''' after the first page and later calls return False.
    ''' </summary>
    Public Overrides Function print() As Boolean

        If m_DCPlan Then
            ' In multi-page mode the engine gets the page count before drawing, and the cleared
            ' flag after drawing.
            If Galnelio.PrintEngine.MultiSeitenDruck() Then
                CType(printEngine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(5), SeitenAnzahl_DCPlan)
            End If

            If druckeDCPlan(CType(printEngine, PrintEngine).doPrintFrame(True, False, "", False, False, Nothing)) Then
                m_DCPlan = False

                If Galnelio.PrintEngine.MultiSeitenDruck() Then
                    CType(printEngine, PrintEngine).setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(5), SeitenAnzahl_DCPlan, m_DCPlan)
                End If
            End If

            Return True
        End If

        Return False
    End Function

    Public Overrides Sub reset()
        m_aktuelleSeiteDruckeDCPlan = 0

        ' The If yields the Integer 1 or 0, which converts to True or False. allow_DCPlan always
        ' returns True, so the result follows m_SeiteDCPlan alone.
        Me.m_DCPlan = If((Me.m_SeiteDCPlan = True) AndAlso (Me.allow_DCPlan()), 1, 0)

    End Sub

    Private Function allow_DCPlan() As Boolean

        Return True

    End Function


#End Region

#Region "Eigene Drucken function" 


    ''' <summary>
    ''' Creates the key, value and unit fonts, all Arial 10 with only the key bold. These fields
    ''' stay Nothing until this runs.
    ''' </summary>
    Public Sub initFonts()

        m_fontsKey = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        m_fontsValue = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular)
        m_fontsUnit = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular)

    End Sub


    Private Function druckeDCPlan(ByVal p_printingArea As RectangleF) As Boolean

        drucke_DCPlan(p_printingArea)

        Return True

    End Function

    ''' <summary>
    ''' Druckt DCPlan 
    ''' </summary>
    ''' <remarks></remarks>
    Private Function drucke_DCPlan(ByVal p_printingArea As RectangleF) As Boolean

        ' Keeps the full printing area in a field before the title and footer shrink the local
        ' copies.
        p_Bezugsrechteck = p_printingArea

        'Hier wird die verschaltung gezeichnet
        Me.druckeDCAnschlussplan(p_printingArea)

        'Return value 
        Return True

    End Function

    Private Sub druckeDCAnschlussplan(ByVal p_printingArea As RectangleF)

        Dim BezugrechteckOvehrAll As RectangleF
        Dim BezugrechteckSmall As RectangleF

        Dim y_abstandFusszeilebreich As Single
        Dim m_DachInfo As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo
        Dim Dachzeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung

        ' The area returned after printing the title replaces p_printingArea, and all layout below
        ' is based on it.
        p_printingArea = DCPlanDruckeUeberschrift(p_printingArea)

        m_DictUnterschiedlichePVModule = New Dictionary(Of IPVModul, Integer)

        ' With several roofs or roof entries, both lists are scanned, roof info first. A module
        ' already in the dictionary keeps its first roof number, so a module shared by roofs 1 and
        ' 2 maps to 1.
        If ModPVscout.getDaecher().Count > 1 OrElse ModPVscout.getDachInfoListe().Count > 1 Then

            For Each m_DachInfo In ModPVscout.getDachInfoListe()
                If m_Verschaltung.getPVModul(m_DachInfo.DachNummer) IsNot Nothing Then
                    If Not m_DictUnterschiedlichePVModule.ContainsKey(m_Verschaltung.getPVModul(m_DachInfo.DachNummer)) Then
                        m_DictUnterschiedlichePVModule.Add(m_Verschaltung.getPVModul(m_DachInfo.DachNummer), m_DachInfo.DachNummer)
                    End If
                End If
            Next

            For Each Dachzeichnung In ModPVscout.getDaecher()
                If m_Verschaltung.getPVModul(Dachzeichnung.DachNummer) IsNot Nothing Then
                    If Not m_DictUnterschiedlichePVModule.ContainsKey(m_Verschaltung.getPVModul(Dachzeichnung.DachNummer)) Then
                        m_DictUnterschiedlichePVModule.Add(m_Verschaltung.getPVModul(Dachzeichnung.DachNummer), Dachzeichnung.DachNummer)
                    End If
                End If
            Next

        ElseIf m_Verschaltung.getPVModul(ModPVscout.getAktuellesDach().DachNummer) IsNot Nothing Then
            'Neues Konzept für alte Anlagen
            m_DictUnterschiedlichePVModule.Add(m_Verschaltung.getPVModul(ModPVscout.getAktuellesDach().DachNummer), ModPVscout.getAktuellesDach().DachNummer)
        End If

        BezugrechteckOvehrAll = p_printingArea

        y_abstandFusszeilebreich = 35

        ' Two or more distinct modules make room above the plan: the area moves down by 35 and
        ' loses 40 in height. SchreibeBeschriftungszeile later receives Top - 35.
        If m_DictUnterschiedlichePVModule.Count > 1 Then
            BezugrechteckOvehrAll.Y = BezugrechteckOvehrAll.Y + y_abstandFusszeilebreich
            BezugrechteckOvehrAll.Height = BezugrechteckOvehrAll.Height - 40.0F
        End If

        ' The bottom two sevenths become the caption area and the top five sevenths the drawing.
        ' For height 700 at Y 0, the drawing spans 0 to 500, and the caption starts at 502 with
        ' height 200, the 2 leaving a small gap.
        BezugrechteckSmall = New RectangleF(BezugrechteckOvehrAll.X, BezugrechteckOvehrAll.Y + BezugrechteckOvehrAll.Height * 5.0F / 7.0F + 2, BezugrechteckOvehrAll.Width, BezugrechteckOvehrAll.Height * 2.0F / 7.0F)

        BezugrechteckOvehrAll.Height = BezugrechteckOvehrAll.Height * 5.0F / 7.0F

        m_ZeichneWRSicherung = False

        m_MaxAnzahlModulverteilerErsteStufe = 4

        ' Vertical string slots divide the drawing height. If this returns 8 and the height is
        ' 500, a string without a Y connector gets 62.5, one behind a first-stage Y connector 125,
        ' and one behind two stages 250.
        m_MaxAnzahlStraenge = ermittleMaxAnzahlStraenge(m_MaxAnzahlModulverteilerErsteStufe)

        m_MaxAnzahlDCF = m_MaxAnzahlModulverteilerErsteStufe

        m_HightStraengeMitYSS1 = BezugrechteckOvehrAll.Height / (m_MaxAnzahlStraenge / 2.0F)
        m_HightStraengeMitYSS1u2 = BezugrechteckOvehrAll.Height / (m_MaxAnzahlStraenge / 4.0F)

        ' Horizontal layout uses eleven equal columns. Strings take columns 0 and 1, Y connectors
        ' start at 2/11 with half-column width, and line merges sit at 3, 5, 7 and 9 elevenths.
        ' Module distributors are at 6, DC isolators at 8 and the inverter at 10. With width 1100
        ' the inverter starts at X + 1000 and is 100 wide and high.
        m_WidthStaenge = BezugrechteckOvehrAll.Width * 2.0F / 11.0F

        m_HightStraengeOhneYST = BezugrechteckOvehrAll.Height / m_MaxAnzahlStraenge

        m_HightWR = BezugrechteckOvehrAll.Width / 11.0F

        ' m_ZeichneWRSicherung is set False above, so the inverter stays square and unshifted. The
        ' other branch makes it a quarter column wider and moves it left by the same amount.
        If m_ZeichneWRSicherung Then
            m_WidthWR = m_HightWR * 1.25
        Else
            m_WidthWR = m_HightWR
        End If

        ' Four fifths of the inverter height, for an inverter drawn together with a DC isolator.
        m_HightWRMitDCF = m_HightWR * 4 / 5

        m_HightMV = BezugrechteckOvehrAll.Height / (m_MaxAnzahlModulverteilerErsteStufe + 1)

        m_WidthMV = BezugrechteckOvehrAll.Width / 11.0F

        m_HightDCF = BezugrechteckOvehrAll.Width / 11.0F

        m_WidthDCF = m_HightDCF

        m_HightInnenDCF = m_HightDCF * 4.0F / 5.0F

        m_WidthYstecker = BezugrechteckOvehrAll.Width * 1.0F / 22.0F

        m_WidthletungszusammenFuehrung = BezugrechteckOvehrAll.Width * 1.0F / 11.0F

        m_XposMitteBezugsRechteck = BezugrechteckOvehrAll.Y + BezugrechteckOvehrAll.Height / 2.0F

        m_XPosStaenge = BezugrechteckOvehrAll.X

        If m_ZeichneWRSicherung Then
            m_xPosWR = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 10.0F / 11.0F - BezugrechteckOvehrAll.Width / 11.0F * 0.25
        Else
            m_xPosWR = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 10.0F / 11.0F
        End If

        ' Centres the inverter vertically on the middle of the drawing area.
        m_yPosWR = m_XposMitteBezugsRechteck - m_HightWR / 2.0F

        m_xPosMV1 = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 6.0F / 11.0F

        m_xPosDCF = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 8.0F / 11.0F

        m_xPosYSTStufe1 = m_XPosStaenge + m_WidthStaenge

        m_xPosYSTStufe2 = m_xPosYSTStufe1 + m_WidthYstecker

        m_xPosleitungszusammenFuehrung1 = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 3.0F / 11.0F
        m_xPosleitungszusammenFuehrung2 = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 5.0F / 11.0F
        m_xPosleitungszusammenFuehrung3 = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 7.0F / 11.0F
        m_xPosleitungszusammenFuehrung4 = BezugrechteckOvehrAll.X + BezugrechteckOvehrAll.Width * 9.0F / 11.0F

        m_ZeicheneDebugausgabe = False

        ' The caption row goes into the lower area, with the top edge of the drawing minus 35 as
        ' its vertical reference.
        SchreibeBeschriftungszeile(BezugrechteckSmall, BezugrechteckOvehrAll.Top - y_abstandFusszeilebreich)

        If m_ZeicheneDebugausgabe Then
            printEngine.doPrintRectangle(m_penBlackDotted, BezugrechteckOvehrAll.X, BezugrechteckOvehrAll.Y, BezugrechteckOvehrAll.Width, BezugrechteckOvehrAll.Height)
        End If

        ' One routine is chosen by the components present. Without module distributors, Y
        ' connectors must be present or nothing is drawn, and DC isolators then decide between the
        ' distributor and plain Y-connector routines. With module distributors, DC isolators
        ' decide between the module-distributor and string routines. Each pair splits on whether
        ' several inverters are used.
        With m_Verschaltung
            If istLeer(.Modulverteiler) Then
                If Not istLeer(.YStecker) Then
                    If hatElemente(.DCFreischalter) Then
                        If .MehrereWechselrichter Then
                            Me.druckeMehrereVerteiler(BezugrechteckOvehrAll, m_Verschaltung)
                        Else
                            druckeEinzelverteiler(BezugrechteckOvehrAll, m_Verschaltung)
                        End If
                    Else
                        If .MehrereWechselrichter Then
                            druckeYSteckerMehrereWR(BezugrechteckOvehrAll, m_Verschaltung)
                        Else
                            druckeYStecker(BezugrechteckOvehrAll, m_Verschaltung)
                        End If
                    End If
                End If
            Else
                If hatElemente(.DCFreischalter) Then
                    If .MehrereWechselrichter Then
                        druckeModulverteilerMehrereWR(BezugrechteckOvehrAll, m_Verschaltung)
                    Else
                        druckeModulverteiler(BezugrechteckOvehrAll, m_Verschaltung)
                    End If
                Else
                    If .MehrereWechselrichter Then
                        druckeStraengeMehrereWR(BezugrechteckOvehrAll, m_Verschaltung)
                    Else
                        druckeStraenge(BezugrechteckOvehrAll, m_Verschaltung)
                    End If
                End If
            End If
        End With

        ' The footer is placed at the bottom of the full area, below the caption part.
        p_printingArea = DCPlanDruckeFusszeile(p_printingArea)

    End Sub

    ''' <summary>
    ''' Centres one line of engine text in 6-point Arial near the bottom edge, its top 1.2 line
    ''' heights above the bottom, so a 10-high line leaves 2 units below it. Returns a rectangle at
    ''' that same top, with height reduced by one line.
    ''' </summary>
    Private Function DCPlanDruckeFusszeile(ByVal p_rect As RectangleF) As RectangleF

        Dim service_Hoehe As Single
        Dim servie_string As String
        Dim servise_Groesse As SizeF
        Dim servise_Rechteck As RectangleF

        servie_string = printEngine.getText("")

        servise_Groesse = printEngine.Graphics.MeasureString(servie_string, m_fontArial6Regular)

        service_Hoehe = servise_Groesse.Height

        servise_Rechteck = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - (1.2 * service_Hoehe), p_rect.Width, service_Hoehe)

        printEngine.doPrintText(servie_string, m_fontArial6Regular, servise_Rechteck, Galnelio.Druck.PrintEngine.Alignment.Middle)

        servise_Rechteck = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - (1.2 * service_Hoehe), p_rect.Width, p_rect.Height - service_Hoehe)

        Return servise_Rechteck

    End Function




#End Region

End Class
End Namespace
