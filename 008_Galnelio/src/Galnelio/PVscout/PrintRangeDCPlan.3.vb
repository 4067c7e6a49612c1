' Builds the caption lines printed under the component symbols of the DC plan (Y connector stage,
' module distributor stages 2 and 1, DC disconnector, inverter) and draws the heading band for one
' wiring. Each caption function reads the shared m_Verschaltung and returns a list of strings: a
' localized title, then manufacturer and type (or a placeholder twice when the article number
' contains "NochNichtAusgelegt"), then a count and upper bounds for Uoc and Isc. The bounds are
' the worst case over all distinct modules in m_DictUnterschiedlichePVModule, evaluated with
' m_MinTemp, m_MaxTemp and m_MaxEinstrahlung. DCPlanDruckeUeberschrift returns the area left below
' its band so the caller can keep drawing there.
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region "Member"

#End Region


#Region "Text unter dem PV-Modul"


    ''' <summary>
    ''' The title is added before any null check, so the list holds at least this one line even when
    ''' m_Verschaltung is Nothing.
    ''' </summary>
    Private Function getYSTUnterBeschriftung() As List(Of String)

        Dim lUnterBeschriftungen As List(Of String) = New List(Of String)
        Dim lHersteller As String = String.Empty 'Bauartbezeichnung
        Dim lTyp As String = String.Empty
        Dim lVerschaltung As String = String.Empty

        lUnterBeschriftungen.Add(PrintEngine.getText("Band-Y-Stecker"))

        If Not m_Verschaltung Is Nothing Then
            Dim lAnzahlDerYstecker As Integer = 0

            ' A missing first Y connector stage leaves the count at 0, which suppresses the count
            ' and bound lines further down.
            If Not m_Verschaltung.StufeYStecker1 Is Nothing Then
                lAnzahlDerYstecker = m_Verschaltung.StufeYStecker1.Anzahl
            End If

            ' The placeholder text is added twice so that it fills the same two lines that
            ' manufacturer and type would otherwise take.
            If Not m_Verschaltung.StufeYStecker1 Is Nothing AndAlso Not m_Verschaltung.StufeYStecker1.YSteckerStecker Is Nothing Then
                If InStr(m_Verschaltung.StufeYStecker1.YSteckerStecker.Artikelnummer, "NochNichtAusgelegt") > 0 Then
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                Else
                    lUnterBeschriftungen.Add(m_Verschaltung.StufeYStecker1.YSteckerStecker.Hersteller)
                    lUnterBeschriftungen.Add(m_Verschaltung.StufeYStecker1.YSteckerStecker.Typ)
                End If
            End If

            Dim lUocMax As Decimal = 0
            Dim lIscMax As Decimal = 0
            ' Both maxima start at 0, so an empty module dictionary prints bounds of 0. Example:
            ' 20 modules per string and a module Uoc of 45.37 V give 907.4 V, printed as "≤908 V";
            ' an Isc of 11.2 A doubled gives 22.4 A, printed as "≤23 A".
            For Each lModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                ' Uoc is taken at the minimum temperature and multiplied by the longest string on
                ' any terminal, giving the highest string voltage among all module types.
                lUocMax = Math.Max(lUocMax, CDec(m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString) * lModul.getUoc_V(m_MinTemp, m_MaxEinstrahlung, False))
                ' Isc is taken at the maximum temperature and doubled, since the connector carries
                ' two strings.
                lIscMax = Math.Max(lIscMax, CDec(2) * lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
            Next

            ' Count and bounds appear only when at least one Y connector exists. The printed count
            ' is twice the stage count, e.g. 3 gives "6 x".
            If lAnzahlDerYstecker > 0 Then
                lUnterBeschriftungen.Add(PrintEngine.getText("Anzahl"))
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0} x"), 2 * lAnzahlDerYstecker))
                ' Math.Ceiling rounds up, so the printed bound is never below the computed value.
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Uoc"), "≤" & Math.Ceiling(lUocMax) & " V "))
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Isc"), "≤" & Math.Ceiling(lIscMax) & " A"))
            End If
        End If

        Return lUnterBeschriftungen
    End Function
    ''' <summary>
    ''' Unlike the other captions, this one prints type and article number rather than manufacturer
    ''' and type, applies no placeholder check and adds no electrical bounds.
    ''' </summary>
    Private Function getMV2UnterBeschriftung() As List(Of String)

        Dim lUnterBeschriftungen As List(Of String) = New List(Of String)
        Dim lHersteller As String = String.Empty 'Bauartbezeichnung
        Dim lTyp As String = String.Empty
        Dim lVerschaltung As String = String.Empty 'MV2 Anzahl: 2x13

        ' As with the Y connector, the title is added unconditionally, so the list is never empty.
        lUnterBeschriftungen.Add(PrintEngine.getText("Modulverteiler 2"))

        If Not m_Verschaltung Is Nothing Then
            Dim lAnzahlDerMV As Integer = 0

            If Not m_Verschaltung.ModulverteilerStufe2 Is Nothing Then
                lAnzahlDerMV = m_Verschaltung.ModulverteilerStufe2.Anzahl
            End If
            If Not m_Verschaltung.ModulverteilerStufe2 Is Nothing AndAlso Not m_Verschaltung.ModulverteilerStufe2.Modulverteiler Is Nothing Then
                lUnterBeschriftungen.Add(m_Verschaltung.ModulverteilerStufe2.Modulverteiler.Typ)
                lUnterBeschriftungen.Add(m_Verschaltung.ModulverteilerStufe2.Modulverteiler.Artikelnummer)
            End If

            ' The count lines appear only for a positive stage count.
            If lAnzahlDerMV > 0 Then
                lUnterBeschriftungen.Add(PrintEngine.getText("Anzahl"))
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0} x"), lAnzahlDerMV))
            End If
        End If

        Return lUnterBeschriftungen
    End Function
    ''' <summary>
    ''' The title here is added only when a distributor object exists, so the list can come back
    ''' empty.
    ''' </summary>
    Private Function getMV1UnterBeschriftung() As List(Of String)

        Dim lUnterBeschriftungen As List(Of String) = New List(Of String)
        Dim lHersteller As String = String.Empty 'Bauartbezeichnung
        Dim lTyp As String = String.Empty
        Dim lVerschaltung As String = String.Empty 'MV1 Anzahl: 2x13

        If Not m_Verschaltung Is Nothing Then

            Dim lAnzahlDerMV As Integer = 0
            If Not m_Verschaltung.ModulverteilerStufe1 Is Nothing Then
                lAnzahlDerMV = m_Verschaltung.ModulverteilerStufe1.Anzahl
            End If
            ' The count text is prepared up front and stays an empty string for a count of 0. It
            ' is still added further down, which leaves a blank line under "Anzahl".
            If lAnzahlDerMV > 0 Then lVerschaltung = String.Format(PrintEngine.getText("{0} x"), lAnzahlDerMV)

            If Not m_Verschaltung.ModulverteilerStufe1 Is Nothing AndAlso Not m_Verschaltung.ModulverteilerStufe1.Modulverteiler Is Nothing Then
                lUnterBeschriftungen.Add(PrintEngine.getText("Modulverteiler 1"))
                If InStr(m_Verschaltung.ModulverteilerStufe1.Modulverteiler.Artikelnummer, "NochNichtAusgelegt") > 0 Then
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                Else
                    lUnterBeschriftungen.Add(m_Verschaltung.ModulverteilerStufe1.Modulverteiler.Hersteller)
                    lUnterBeschriftungen.Add(m_Verschaltung.ModulverteilerStufe1.Modulverteiler.Typ)
                End If

                Dim lUocMax As Decimal = 0
                Dim lIscMax As Decimal = 0
                Dim lIscSingle As Decimal = 0
                ' Three maxima are gathered over all module types. lIscSingle keeps one module's
                ' Isc without the factor 2 used for lIscMax.
                For Each lModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                    lUocMax = Math.Max(lUocMax, CDec(m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString) * lModul.getUoc_V(m_MinTemp, m_MaxEinstrahlung, False))
                    lIscMax = Math.Max(lIscMax, CDec(2) * lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
                    lIscSingle = Math.Max(lIscSingle, lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
                Next

                Dim lanzahlDerStraenge As Integer = 0
                ' With Y connectors two strings share one input, so the strings per distributor
                ' are halved and rounded up, e.g. 7 gives Ceiling(3.5) = 4.
                Dim lAnzStraengeMaxMV As Integer = m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlStraenge
                If m_Verschaltung.sindYSteckereVorhanden Then
                    lanzahlDerStraenge = CInt(Math.Ceiling(lAnzStraengeMaxMV / 2))
                Else
                    lanzahlDerStraenge = lAnzStraengeMaxMV
                End If


                ' When a Y connector stage exists, each single input carries two strings, so the
                ' single current is doubled, e.g. 11.2 A gives 22.4 A, printed as "≤23 A".
                If Not m_Verschaltung.StufeYStecker1 Is Nothing Then
                    lIscSingle = lIscSingle * 2
                End If

                If Not m_Verschaltung.ModulverteilerStufe1.Modulverteiler Is Nothing Then
                    ' Lines follow a fixed order: count heading, count, strings per distributor,
                    ' Uoc bound, Isc bound, single-string Isc bound.
                    lUnterBeschriftungen.Add(PrintEngine.getText("Anzahl"))
                    lUnterBeschriftungen.Add(lVerschaltung)
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("Anzahl Stränge pro MV = {0}"), "≤" & lanzahlDerStraenge))
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Uoc"), "≤" & Math.Ceiling(lUocMax) & " V "))
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Isc"), "≤" & Math.Ceiling(lIscMax) & " A"))
                    'Strangverschaltung
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}  Isc_single"), "≤" & Math.Ceiling(lIscSingle) & " A"))
                End If
            End If
        End If

        Return lUnterBeschriftungen
    End Function


    ''' <summary>
    ''' Same pattern as the first distributor stage. The title, the placeholder or manufacturer and
    ''' type, and the bounds are all added only when a disconnector object exists.
    ''' </summary>
    Private Function getDCFUnterBeschriftung() As List(Of String)

        Dim lUnterBeschriftungen As List(Of String) = New List(Of String)
        Dim lHersteller As String = String.Empty 'Bauartbezeichnung
        Dim lTyp As String = String.Empty
        Dim lVerschaltung As String = String.Empty 'DC-Freischalter

        If Not m_Verschaltung Is Nothing Then
            Dim lAnzahlDerDCFreischalter As Integer = 0
            If Not m_Verschaltung.DCFreischalterStufe Is Nothing Then
                lAnzahlDerDCFreischalter = m_Verschaltung.DCFreischalterStufe.Anzahl
            End If
            ' For a count of 0 this stays empty, and the empty string is still printed below
            ' "Anzahl".
            If lAnzahlDerDCFreischalter > 0 Then lVerschaltung = String.Format(PrintEngine.getText("{0} x"), lAnzahlDerDCFreischalter)

            If Not m_Verschaltung.DCFreischalterStufe Is Nothing AndAlso Not m_Verschaltung.DCFreischalterStufe.Freischalter Is Nothing Then
                lUnterBeschriftungen.Add(PrintEngine.getText("DC-Freischalter"))
                If InStr(m_Verschaltung.DCFreischalterStufe.Freischalter.Artikelnummer, "NochNichtAusgelegt") > 0 Then
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                    lUnterBeschriftungen.Add("Artikel noch nicht ausgelegt")
                Else
                    lUnterBeschriftungen.Add(m_Verschaltung.DCFreischalterStufe.Freischalter.Hersteller)
                    lUnterBeschriftungen.Add(m_Verschaltung.DCFreischalterStufe.Freischalter.Typ)
                End If

                Dim lUocMax As Decimal = 0
                Dim lIscMax As Decimal = 0

                ' The bounds use the same worst-case formulas as the other captions: longest
                ' string times Uoc at minimum temperature, and twice Isc at maximum temperature.
                For Each lModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                    lUocMax = Math.Max(lUocMax, CDec(m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString) * lModul.getUoc_V(m_MinTemp, m_MaxEinstrahlung, False))
                    lIscMax = Math.Max(lIscMax, CDec(2) * lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
                Next

                If Not m_Verschaltung.DCFreischalterStufe.Freischalter Is Nothing Then
                    lUnterBeschriftungen.Add(PrintEngine.getText("Anzahl"))
                    lUnterBeschriftungen.Add(lVerschaltung)
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Uoc"), "≤" & Math.Ceiling(lUocMax) & " V "))
                    lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Isc"), "≤" & Math.Ceiling(lIscMax) & " A"))
                End If
            End If
        End If

        Return lUnterBeschriftungen
    End Function

    ''' <summary>
    ''' Needs both m_Verschaltung and its inverter; otherwise an empty list is returned.
    ''' </summary>
    Private Function getWRUnterBeschriftung(ByVal p_Beschriftungsrechteck As RectangleF) As List(Of String)
        Dim lUnterBeschriftungen As List(Of String) = New List(Of String)
        Dim lHersteller As String = String.Empty 'Bauartbezeichnung
        Dim lTyp As String = String.Empty
        Dim lSicherungAbgang As Boolean = False
        Dim lVerschaltung As String = String.Empty 'WR Anzahl: 1x13

        If Not m_Verschaltung Is Nothing AndAlso Not m_Verschaltung.Wechselrichter Is Nothing Then
            lUnterBeschriftungen.Add(PrintEngine.getText("Wechselrichter"))
            ' No placeholder check is applied here; manufacturer and type are printed as stored.
            lUnterBeschriftungen.Add(m_Verschaltung.Wechselrichter.Hersteller)
            lUnterBeschriftungen.Add(m_Verschaltung.Wechselrichter.Typ)

            Dim lUocMax As Decimal = 0
            Dim lIscMax As Decimal = 0
            Dim lIscSingle As Decimal = 0
            ' lIscSingle is taken per module and, unlike the first distributor caption, is not
            ' doubled when Y connectors exist.
            For Each lModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                lUocMax = Math.Max(lUocMax, CDec(m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString) * lModul.getUoc_V(m_MinTemp, m_MaxEinstrahlung, False))
                lIscMax = Math.Max(lIscMax, CDec(2) * lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
                lIscSingle = Math.Max(lIscSingle, lModul.getIsc_A(m_MaxTemp, m_MaxEinstrahlung, False))
            Next

            If Not m_Verschaltung.Wechselrichter Is Nothing Then
                ' The "Anzahl" heading is followed directly by the Uoc bound, because no count
                ' line is added for the inverter.
                lUnterBeschriftungen.Add(PrintEngine.getText("Anzahl"))
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Uoc"), "≤" & Math.Ceiling(lUocMax) & " V "))
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}    Isc"), "≤" & Math.Ceiling(lIscMax) & " A"))
                'Strangverschaltung
                lUnterBeschriftungen.Add(String.Format(PrintEngine.getText("{0}  Isc_single"), "≤" & Math.Ceiling(lIscSingle) & " A"))
            End If
        End If

        Return lUnterBeschriftungen
    End Function

#End Region

#Region "Modulplan: Uberschrift"


    ''' <summary>
    ''' Druckt die Uberschrift einer Verschaltung im Modulplan
    ''' </summary>
    ''' <param name="p_rect">Druckbereich für den Text der Überschrift.</param>
    ''' <remarks></remarks>
    Private Function DCPlanDruckeUeberschrift(ByVal p_rect As RectangleF) As RectangleF
        Dim lHoeheUeberschrift As Single
        Dim lVerschaltung As String
        Dim lSchriftgroesse As SizeF
        Dim lTeile() As String
        Dim lRechteck As RectangleF

        ' The band height is the height of one "X" in the bold 10-pt font, so the band fits
        ' exactly one line of heading text.
        lSchriftgroesse = PrintEngine.Graphics.MeasureString("X", m_fontArial10Bold)
        lHoeheUeberschrift = lSchriftgroesse.Height
        PrintEngine.doPrintRectangle(m_brushGrauLight, p_rect.X, p_rect.Y, p_rect.Width, lHoeheUeberschrift)
        lVerschaltung = String.Empty

        ' With several wirings the label is prefixed with the total and a colon. Example: 3
        ' wirings and counter 1 give "3:" + localized text + "≤2".
        If m_AnzahlderVerschaltung > 1 Then
            lTeile = New String(4) {}
            lTeile(0) = CStr(m_AnzahlderVerschaltung)
            lTeile(1) = ":"
            lTeile(2) = PrintEngine.getText("Verschaltung")
            lTeile(3) = "≤"
            ' The counter is zero-based, so 1 is added for the printed number.
            lTeile(4) = CStr(m_intStrangverschaltungscounter + 1)
            lVerschaltung = String.Concat(lTeile)
        Else
            ' With a single wiring, the count prefix is left out.
            lVerschaltung = PrintEngine.getText("Verschaltung") & "≤" & CStr(m_intStrangverschaltungscounter + 1)
        End If

        ' The text is centred in the same rectangle as the grey band drawn above.
        lRechteck = New RectangleF(p_rect.X, p_rect.Y, p_rect.Width, lHoeheUeberschrift)
        PrintEngine.DrawText(lVerschaltung, m_fontArial10Bold, lRechteck, Galnelio.Druck.PrintEngine.Alignment.Center)

        ' The returned area starts 2 units below the band. Its height is p_rect's height minus the
        ' band height, so the caller continues below the heading.
        lRechteck = New RectangleF(p_rect.X, p_rect.Y + lHoeheUeberschrift + 2, p_rect.Width, p_rect.Height - lHoeheUeberschrift)
        Return lRechteck
    End Function
#End Region

End Class
End Namespace
