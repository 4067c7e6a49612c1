Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Obrotor.Ballastberechnung.Serialisation.ImportExport
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Berechnung.Ergebnis
Imports Galnelio.Berechnung.Impl.VDEInsel
Imports Galnelio.Berechnung.Interface
Imports Galnelio.Berechnung.MPP
Imports Galnelio.Berechnung.Regelwerk
Imports Galnelio.Berechnung.Translation
Imports Galnelio.Berechnung.Validierung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Geometrie.Polygone
Imports Galnelio.Digitalisierung
Imports Galnelio.Druck
Imports Galnelio.Ertragsberechnung
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Interface.Bilddateien
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Solarmodul
Imports Galnelio.Lastberechnung
Imports Galnelio.Lizenz
Imports Galnelio.Practices
Imports Galnelio.Serialisation
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Galnelio.Web
Imports Galnelio.Wetterdaten
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.WrSchaltplan

Partial Public Module ModPVscout

#Region "Datenbank als Liste"

    ''' <summary>
    ''' Daten über Hersteller, die die Datenbasis ändern dürfen
    ''' </summary>
    ''' <remarks></remarks>
    Private Database_Live_HerstellerID As List(Of Live_HerstellerID)

    Public Function getLive_HerstellerIdDatabase() As List(Of Live_HerstellerID)

        ' Loads on first use only. If the list is still Nothing afterwards, the next call tries to
        ' load it again.
        If (Database_Live_HerstellerID Is Nothing) Then

            'Deserialisieren
            Galnelio.Helper.XML.Serialisation(Of List(Of Live_HerstellerID)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_Live_HerstellerID, Galnelio.Helper.XML.enumSerialisationType.XML, False)
        End If

        Return Database_Live_HerstellerID

    End Function

#End Region

    ''' <summary>
    ''' Zeichnet einen Pfeil in die Bitmap, der um die Ausrichtung gedreht ist
    ''' </summary>
    ''' <param name="p_ausrichtung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function zeichneHimmelsrichtung(ByVal p_ausrichtung As Integer, ByRef p_bmp As Bitmap) As Bitmap


        Try

            'Mittelpunkt des Bildes
            Dim pMitte As Point
            'Spitze des Pfeils
            Dim pAktuelleAusrichtung As Point
            'Linke und rechte Ecke des Pfeils
            Dim pLinks As Point
            Dim pRechts As Point

            'Länge des Pfeils
            Dim l As Double

            'Höhe der Pfeilecken über dem Mittelpunkt
            Dim delta_h As Double

            'Halbe Pfeilbreite
            Dim delta_c As Integer

            Dim graph As Graphics


            Dim bmp As Bitmap = Nothing

            Dim farbe As Color


            Dim pinsel As Pen

            Dim fuellung As SolidBrush

            Dim arr_points As Point()




            ' bmp is the caller's bitmap itself, so the arrow is drawn onto p_bmp. The returned
            ' bitmap is that same instance.
            bmp = p_bmp

            'Halbe Pfeilbreite
            delta_c = 8

            If (Not p_bmp Is Nothing) Then

                'Mittelpunkt des Bildes
                pMitte = New Point(CInt(bmp.Width / 2), CInt(bmp.Height / 2))

                'Spitze des Pfeils oben
                pAktuelleAusrichtung = New Point(CInt(bmp.Width / 2), 18)

                ' This is negative because the tip lies above the centre. For a 100x100 bitmap: l
                ' = 18 - 50 = -32 and delta_h = -32 / 9 * 3 ≈ -10.67, so the corners sit at y =
                ' 39.
                l = pAktuelleAusrichtung.Y - pMitte.Y

                delta_h = l / 9 * 3

                'Linke Seite
                pLinks = New Point(pMitte.X - delta_c, CInt(pMitte.Y + delta_h))

                'Rechte Seite
                pRechts = New Point(pMitte.X + delta_c, CInt(pMitte.Y + delta_h))

                ' Tip, right corner, centre and tip again. Only the right half of the arrow is
                ' filled; the left half is drawn as an outline by the lines below.
                ReDim arr_points(3)

                arr_points(0) = pAktuelleAusrichtung

                arr_points(1) = pRechts

                arr_points(2) = pMitte

                arr_points(3) = pAktuelleAusrichtung

                'Farbe des Pfeils
                farbe = Color.FromArgb(149, 18, 30)

                pinsel = New Pen(farbe, 1)

                fuellung = New SolidBrush(farbe)

                ' Graphics.FromImage throws for indexed pixel formats. The Catch below turns that
                ' into a Nothing result.
                graph = Graphics.FromImage(bmp)

                graph.SmoothingMode = SmoothingMode.HighQuality

                'Mittelpunkt in den Koordinatenursprung verschieben
                graph.TranslateTransform(-pMitte.X, -pMitte.Y)

                'Drehwinkel einbeziehen
                graph.RotateTransform(p_ausrichtung, MatrixOrder.Append)

                'Verschiebt den Koordinatenursprung wieder zurück
                graph.TranslateTransform(pMitte.X, pMitte.Y, MatrixOrder.Append)

                graph.FillPolygon(fuellung, arr_points)

                'Umriss des Pfeils
                graph.DrawLine(pinsel, pMitte, pAktuelleAusrichtung)
                graph.DrawLine(pinsel, pMitte, pLinks)
                graph.DrawLine(pinsel, pLinks, pAktuelleAusrichtung)
                graph.DrawLine(pinsel, pAktuelleAusrichtung, pRechts)
                graph.DrawLine(pinsel, pRechts, pMitte)

                graph.Dispose()
                pinsel.Dispose()
                fuellung.Dispose()

            End If

            Return bmp
        Catch ex As Exception

        End Try

        ' Reached only after an exception. A Nothing input bitmap returns Nothing through the path
        ' above instead.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when no weather data exists. Otherwise it returns the 15-minute power
    ''' series, rescaled so its total matches the specific yield from the frequency-based
    ''' calculation.
    ''' </summary>
    Public Function GetErzeugungslastgang(ByVal p_Kombi As Galnelio.Auslegung.Kombination.Data) As List(Of Double)

        'Daten sichern für die Klasse Ertragsberechnung

        Dim Wetterdaten = getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(getDachInfoListe)

        If (Wetterdaten Is Nothing) Then
            Return Nothing
        End If

        Dim abriegelung As Boolean = False
        ' Curtailment only counts as active for factors below 1.0. A factor of exactly 1.0 means
        ' no curtailment.
        If (getAbriegelungsfaktor() < 1.0) Then
            abriegelung = True
        End If


        'Ertragsberechnung wieder anwerfen.
        Dim pacWert As Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe = Galnelio.Auslegung.ErtragsberechnungZeitschirtte.getErtrag_Kombinaion_Zeitschritte(p_Kombi, Wetterdaten.Item1, Wetterdaten.Item2, abriegelung, 15.0)

        'Spezifischen Ertrag berechnen
        Dim listeAbriegelungsfaktoren = getEinstrahlungsHaeufigkeitenarray()
        Dim Temperaturbereiche = getTemperatrurarray()

        Dim spezischenertrag As Decimal = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(p_Kombi, listeAbriegelungsfaktoren, Temperaturbereiche, getAbriegelungsfaktor())

        'Summieren des PACs
        Dim Leistungssumme As Double = 0
        For Each zahl In pacWert.PAC
            Leistungssumme += zahl
        Next

        ' Ohne Sonne in den Zeitschritten bleibt die Kurve 0 (statt 0/0).
        If Leistungssumme = 0 Then Return pacWert.PAC.ToList

        'Spezischer Erzeugungswert berechnen
        Dim spez_Erzeugungswert As Object = (Leistungssumme) / (p_Kombi.getGesamtPVLeistung_W(False) / 1000.0)

        ' Ohne Ertrag aus Häufigkeiten (keine Klimadatei des Standorts) gilt der Ertrag der Zeitschritte.
        If spezischenertrag = 0 Then spezischenertrag = CDec(spez_Erzeugungswert)

        'SpeziischenErtrag pro spez Erzeugungswert
        Dim ObereGrenzePacWert As Double = spezischenertrag / spez_Erzeugungswert

        ' Rescales PAC in place and returns that same array as a list. The factor 4 matches the
        ' 15.0-minute step passed above (four steps per hour). For example, a step of 2.0 becomes
        ' 2 * 4 * 1.1875 * 1000 = 9500.
        For i = 0 To pacWert.PAC.GetLength(0) - 1
            pacWert.PAC(i) = pacWert.PAC(i) * 4 * ObereGrenzePacWert * 1000
        Next

        Return pacWert.PAC.ToList


    End Function

    ''' <summary>
    ''' Uses the first inverter in getVerschaltungen order that has a non-empty list. Never returns
    ''' Nothing; with no match the result is a new empty list.
    ''' </summary>
    Public Function GetKombinierbarePvSpeicherVonKombination(ByVal kombination As Galnelio.Auslegung.Kombination.Data) As List(Of String)

        If (kombination IsNot Nothing) Then
            'Gleich können alle kombiniert werden
            If (kombination.getVerschaltungen(False) IsNot Nothing) Then

                For Each verschaltung In kombination.getVerschaltungen(False)
                    If (verschaltung.Wechselrichter.KombinierbarePvSpeicher IsNot Nothing AndAlso verschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0) Then
                        Return verschaltung.Wechselrichter.KombinierbarePvSpeicher
                    End If
                Next
            End If

        End If

        Return New List(Of String)

    End Function

    ''' <summary>
    ''' Liefert True, wenn alle WR einen gemeinsamen PV und Speicher hersteller oder gar keinen Hersteller haben 
    ''' </summary>
    ''' <param name="kombination"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckKombiWrMitSpeicher(ByVal kombination As Galnelio.Auslegung.Kombination.Data) As Boolean


        If (kombination IsNot Nothing) Then
            'Gleich können alle kombiniert werden
            If (kombination.getVerschaltungen(False) IsNot Nothing) Then

                ' Durchlaufe alle Verschaltungen
                For Each verschaltung In kombination.getVerschaltungen(False)

                    ' A Nothing list counts as combinable with anything and ends the check at
                    ' once. An empty list does not, so Nothing and empty must stay distinct.
                    If (verschaltung.Wechselrichter.KombinierbarePvSpeicher Is Nothing) Then
                        Return True
                    End If

                Next

                ' Durchlaufe alle Verschaltungen und suche einen WR mit kombinierbaren PV-Speichern
                For Each verschaltung In kombination.getVerschaltungen(False)
                    If (verschaltung.Wechselrichter.KombinierbarePvSpeicher IsNot Nothing AndAlso verschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0) Then
                        Return True
                    End If
                Next
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Liefert das Ergebnis von CheckKombiWrMitSpeicher für die erste Kombination des aktuellen Projekts
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckProjektKombiWrMitSpeicher() As Boolean

        If (g_projekt.Kombination IsNot Nothing) Then

            ' Only the first combination of the project is checked.
            Dim status = CheckKombiWrMitSpeicher(g_projekt.Kombination.getKombination(0))

            If (status = True) Then

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Liefert True, wenn Batterie und Speicher passen von alleine 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsSpeicherInProjektKombiGueltig() As Boolean

        If (g_projekt.Kombination IsNot Nothing) Then

            Return (IsSpeicherInKombiGueltig(g_projekt.Kombination.getKombination(0)))

        End If

        Return False
    End Function

    Public Function IsSpeicherInKombiGueltig(ByVal kombination As Galnelio.Auslegung.Kombination.Data) As Boolean

        If (kombination IsNot Nothing) Then

            ' Prüft ab ob die Kombination eine Batterie enthält 
            If (kombination.getBatterie IsNot Nothing) Then
                ' Both branches return True. The result depends only on whether a battery is
                ' present, not on its parallel and serial counts.
                If (kombination.getBatterie.AnzahlParallel * kombination.getBatterie.AnzahlSeriel) >= 1 Then
                    Return True
                Else
                    Return True
                End If


            End If

        End If

        Return False


    End Function

    ''' <summary>
    ''' Liefert true, wenn alle Wechselrichter die DC seitige Nachspeicherung unterstützen 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckKombiWrDCSystemZulassung() As Boolean

        If (g_projekt.Kombination IsNot Nothing AndAlso
            g_projekt.Kombination.getKombination(0) IsNot Nothing AndAlso
            g_projekt.Kombination.getKombination(0).getVerschaltungen(False) IsNot Nothing) Then

            Dim verschaltungBasisWr As Galnelio.Auslegung.Verschaltung

            For Each verschaltungBasisWr In g_projekt.Kombination.getKombination(0).getVerschaltungen(False)

                If (Not verschaltungBasisWr.Wechselrichter.DCSpeicherSystemZugelassen) Then

                    Return False
                End If

            Next verschaltungBasisWr


            ' An empty list of connections also ends here, so it counts as approved.
            Return True

        End If

        ' Returns False only when there is no project combination or no connection list to check.
        Return False
    End Function

    ''' <summary>
    ''' Berechnet die BewertungsZahl .
    ''' Je höher die Bewertungszahl desto höher ist die Probebilität das die Kmbination eine gute Lösung ist
    ''' Der Wert sollte immer sehr viel größer als Null sein 
    ''' </summary>
    ''' <param name="pKombination"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getBewertungsZahl(ByVal pKombination As Galnelio.Auslegung.Kombination.Data) As Double

        If (pKombination Is Nothing) Then
            Return 0
        End If

        If (pKombination.getBatterie() Is Nothing) Then
            Return 0.0
        End If

        ' This guard keeps the division below from running on zero or negative capacity.
        If (pKombination.getBatterie.AjustGesamtkapazitaetAuf20stunden_Ampere <= 0.0) Then
            Return 0.0
        End If

        If (NeueBewertungAktiviert() = False) Then
            Dim bewertungszahl As Double = getBewertungszahlKlassisch(pKombination, False)
            ' The classic score is divided by the 20-hour battery capacity. For example, 500 over
            ' 100 Ah gives 5.
            Return (bewertungszahl) / pKombination.getBatterie.AjustGesamtkapazitaetAuf20stunden_Ampere
        End If

        Return getBewertungszahlNeu(pKombination)


    End Function

    ''' <summary>
    ''' Liefert die Hersteller-IDs aller Wechselrichter, die eine DC System Nachspeicherung zulassen 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetHiDkKombiWrDCSystemZulassung() As List(Of String)

        Dim hiDkList As New List(Of String)

        If (g_projekt.Kombination IsNot Nothing AndAlso
            g_projekt.Kombination.getKombination(0) IsNot Nothing AndAlso
            g_projekt.Kombination.getKombination(0).getVerschaltungen(False) IsNot Nothing) Then


            For Each verschaltungBasisWr In g_projekt.Kombination.getKombination(0).getVerschaltungen(False)


                ' The cast throws InvalidCastException if the inverter is not an Artikel.
                Dim hiDkNeu = CType(verschaltungBasisWr.Wechselrichter, Galnelio.Artikel.Artikel).HerstellerID

                If (verschaltungBasisWr.Wechselrichter.DCSpeicherSystemZugelassen) Then
                    ' Each manufacturer ID appears only once, in the order it was first found.
                    If Not (hiDkList.Contains(hiDkNeu)) Then

                        ' Hidk dazu hinzufügen
                        hiDkList.Add(hiDkNeu)

                    End If
                End If

            Next verschaltungBasisWr

        End If

        Return hiDkList

    End Function

    ''' <summary>
    ''' Liefert einen Parameter, der besagt, ob eine Nachverschaltung mit WR mit integrierte Akku zulässig ist 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NachverschaltungMitAkkuWrZulassen() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Liefert einen Parameter, der besagt, ob das Mischen von WR mit integrierte Akku und WR ohne Akku zulässig ist 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MischenVonWRMitAkkuUndWrOhneZulassen() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Liefert die Zulässigkeit zum mischen mit anderen WR's 
    ''' </summary>
    ''' <returns></returns>
    Public Function MischenVonWRMitAkkuUndWrOhneZulassenBeimHochskallieren() As Boolean

        Dim bkomb As Galnelio.Auslegung.Kombination.Data = g_projekt.AusgewaehlteKombination

        If (bkomb Is Nothing) Then
            Return False ' noch keine Kombination 
        End If

        Return False

    End Function

    ''' <summary>
    ''' Prüft ob nur ein WR mit Akku und KombinierbarenPvSpeicher existiert
    ''' </summary>
    ''' <param name="kombination">Kombination mit Wechselrichtern</param>
    ''' <returns></returns>
    Public Function NurMaximalEineVerschaltungWRMitAkkuVorhanden(ByVal kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        ' This has no Nothing guard. The combination and its connection list must both be set. An
        ' empty list returns True.
        Dim WRMitAkkuVorhanden As Boolean = False

        'Prüfung ob nur maximal einer der Wechselrichter einen PvSpeicher hat
        For Each verschaltung In kombination.getVerschaltungen(False)
            If verschaltung.Wechselrichter.KombinierbarePvSpeicher IsNot Nothing AndAlso verschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0 Then
                ' A second inverter with a non-empty storage list means more than one, so the
                ' check fails.
                If WRMitAkkuVorhanden Then
                    Return False
                End If
                WRMitAkkuVorhanden = True
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Liefert True, wenn ein Wechelrichter mit integriertem Akkuladeregler vorhanden ist. 
    ''' </summary>
    ''' <param name="kombination"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HatKombinationWrMitIntegriertenSpeicher(ByVal kombination As Galnelio.Auslegung.Kombination.Data) As Boolean

        If (kombination IsNot Nothing) AndAlso (kombination.getVerschaltungen(False) IsNot Nothing) Then

            For Each verschaltung In kombination.getVerschaltungen(False)
                If (verschaltung.Wechselrichter.KombinierbarePvSpeicher IsNot Nothing AndAlso verschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0) Then
                    Return True
                End If
            Next

        End If

        Return False

    End Function



End Module
