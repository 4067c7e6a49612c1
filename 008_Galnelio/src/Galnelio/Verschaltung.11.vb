' Computes the yield and sizing figures for one inverter wiring: energy yield, solar power,
' performance ratio, the module, power and area totals over the terminal assignment, and a
' PV-to-inverter power ratio. It also maps MPP trackers to terminal index ranges.
' calcPerformanceRatio_prozent divides the two-argument calcEnergieErtrag_kWh overload by
' calcSolarleistung, and both the solar power and the ratio are cached in the fields SolarLeistung
' and PerformanceRatio_prozent. The totals walk terminals 0 to AnzahlAnschlussklemmen - 1 of
' Wechselrichter through Klemmenbelegung and skip empty terminals. getStringLaengeAmMPPTracker
' relies on setStartUndEndeIndexDerKlemmen for its terminal range.
#Region "Imports"

Imports System.Xml.Serialization
Imports Galnelio.Interface.Strangverschaltung
Imports PVScout.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Verschattung
Imports Galnelio.Lizenz
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.CAD

#End Region


Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable
    Implements IVerschaltung

    ''' <summary>
    ''' Berechnet den erwarteten Energieertrag in kWh unter Berücksichtigen der Einstrahlungsverteilung und eines Abriegelungsfaktors
    ''' </summary>
    ''' <param name="p_arrEinstrahlungHauefigkeiten">Häufigkeitsverteilung der Einstrahlung, Index 0 bis 1230</param>
    Private Function calcEnergieErtrag_kWh(ByRef p_arrEinstrahlungHauefigkeiten As Integer(), ByVal p_arrMittTemperaturen() As Decimal _
                                           , ByVal p_Abriegelung_Faktor As Double) As Decimal
        ' Any exception, whether from the material checks or from the per-index overload, makes
        ' the yield zero.
        Try
            Dim s As String = String.Empty
            Dim werte_fuer_betriebsart As Decimal
            ' Without temperatures, a flat factor of 0.81 applies. Otherwise the cell material
            ' picks it, with the first match winning in the order CIS, AUK, CDTECDS, and 0.824 for
            ' anything else.
            Select Case p_arrMittTemperaturen Is Nothing
                Case True
                    werte_fuer_betriebsart = 0.81D
                Case Else
                    Select Case True
                        Case Me.Modul.d_Zellenmaterial.BeinhaltetZellenmaterialTyp(Zellenmaterial.CIS)
                            werte_fuer_betriebsart = 0.83D
                        Case Me.Modul.d_Zellenmaterial.BeinhaltetZellenmaterialTyp(Zellenmaterial.AUK)
                            werte_fuer_betriebsart = 0.86D
                        Case Me.Modul.d_Zellenmaterial.BeinhaltetZellenmaterialTyp(Zellenmaterial.CDTECDS)
                            werte_fuer_betriebsart = 0.774D
                        Case Else
                            werte_fuer_betriebsart = 0.824D
                    End Select
            End Select

            ' The losses start at zero and are passed on every step to the per-index overload
            ' together with s. Afterwards they are subtracted from the summed yield.
            Dim summe_der_verluste As Decimal = 0
            'summierter Energieertrag
            Dim lfd_Energieertrag_kW As Decimal = 0
            Dim z As Integer = 0
            ' Indices run from 0 to 1230 inclusive, so 1231 steps, matching the documented range
            ' of the frequency array.
            Do While z <= 1230
                lfd_Energieertrag_kW += Me.calcEnergieErtrag_kWh(z, p_arrEinstrahlungHauefigkeiten, p_arrMittTemperaturen, summe_der_verluste, s _
                                                                 , p_Abriegelung_Faktor)
                z += 1
            Loop

            ' Example: a summed yield of 1000 with losses of 50 and the default factor 0.824 gives
            ' (1000 - 50) * 0.824 = 782.8.
            Return (lfd_Energieertrag_kW - summe_der_verluste) * werte_fuer_betriebsart

        Catch ex As Exception
            Return Decimal.Zero
        End Try

    End Function

    ''' <summary>
    ''' berechnet die Solarleistung
    ''' </summary>
    Public Function calcSolarleistung(ByRef p_arrEinstrahlung As Integer()) As Decimal
        Try
            ' A nonzero stored value is returned without recomputation, so a different irradiance
            ' array or module count has no effect until SolarLeistung is zero again.
            If Me.SolarLeistung <> Decimal.Zero Then
                Return Me.SolarLeistung
            Else
                'SolarLeistung war 0
                Me.SolarLeistung = Decimal.Zero

                Dim z As Integer = 0
                Do While z <= 1230
                    ' The index z itself weights each frequency. Example: z = 100, frequency 5, 10
                    ' modules of 1000 x 1700 mm, efficiency 0.2 gives 5000 * 1,700,000 * 0.2 /
                    ' 60,000,000 ≈ 28.33 added for that index.
                    Me.SolarLeistung += CDec(z * p_arrEinstrahlung(z) * Me.Klemmenbelegung.AnzahlModule) _
                                        * Me.Modul.Laenge_mm _
                                        * Me.Modul.Breite_mm _
                                        * Me.Modul.Wirkungsgrad _
                                        / 60000000D
                    z += 1
                Loop

                Return Me.SolarLeistung
            End If

        Catch ex As Exception
            ' The error is shown to the user with the full exception text. The stored value is
            ' then reset so that the next call computes again.
            MessageBox.Show(String.Format("Fehler bei der Berechnung der Solarleistung: {0}" & vbCrLf & "{1}", ex.Message, ex.ToString))
            Me.SolarLeistung = Decimal.Zero
            Return Me.SolarLeistung

        End Try

    End Function

    ''' <summary>
    ''' gibt die Performance Ratio in % aus
    ''' </summary>
    ''' <param name="p_arrMittTemperaturen">mittlere Temperaturen</param>
    Public Function calcPerformanceRatio_prozent(ByRef p_arrEinstrahlung As Integer(), ByVal p_arrMittTemperaturen() As Decimal) As Decimal
        ' A stored ratio is reused only when it lies strictly between 60 and 100. Exactly 60,
        ' exactly 100, zero or anything outside that range triggers a new calculation.
        If Me.PerformanceRatio_prozent > 60 Then
            If Me.PerformanceRatio_prozent < 100 Then
                Return Me.PerformanceRatio_prozent
            End If
        End If

        ' The second calcSolarleistung call returns the value cached by the first, and the zero
        ' check guards the division.
        If Me.calcSolarleistung(p_arrEinstrahlung) <> Decimal.Zero Then
            Me.PerformanceRatio_prozent = Me.calcEnergieErtrag_kWh(p_arrEinstrahlung, p_arrMittTemperaturen) / Me.calcSolarleistung(p_arrEinstrahlung) * 100

            ' A ratio equal to Decimal.MaxValue is stored as zero and returned as zero.
            If Decimal.MaxValue > Me.PerformanceRatio_prozent Then
                Return Me.PerformanceRatio_prozent
            End If

            Me.PerformanceRatio_prozent = Decimal.Zero
            Return Me.PerformanceRatio_prozent
        End If

        ' With zero solar power, the stored ratio is left unchanged and zero is returned.
        Return Decimal.Zero
    End Function

#Region "Berechnung von Leistung und AnzahlModulen"

    ''' <summary>
    ''' Berechnet die GesamtLeistung 
    ''' </summary>
    Public Function calcGesamtPVLeistung_W() As Decimal Implements IVerschaltung.calcGesamtPVLeistung_W
        Dim GesamtLeistung As Decimal = 0
        Dim z As Integer = 0
        ' With zero terminals the loop does not run and the total is 0. If Wechselrichter is
        ' Nothing, this line throws NullReferenceException.
        Dim endeSchleife As Integer = Me.Wechselrichter.AnzahlAnschlussklemmen - 1
        For z = 0 To endeSchleife
            If Not Me.Klemmenbelegung Is Nothing AndAlso Not Me.Klemmenbelegung.gib_Klemme(z) Is Nothing Then
                ' Example: two terminals with 10 modules x 2 strings and 8 x 1 at 300 W each give
                ' (20 + 8) * 300 = 8400 W.
                GesamtLeistung += (CDec(Me.Klemmenbelegung.gib_Klemme(z).AnzahlModuleProStrang * Me.Klemmenbelegung.gib_Klemme(z).AnzahlStraenge) * Me.Modul.DeklarierteLeistung_W)
            End If
        Next
        Return GesamtLeistung
    End Function


    ''' <summary>
    ''' Berechnet die GesamtAnzahlModule
    ''' </summary>
    Public Function calcGeneratorPVModulAnzahl() As Integer
        Dim GesamtAnzahlModule As Integer = 0
        Dim z As Integer = 0
        Dim endeSchleife As Integer = Me.Wechselrichter.AnzahlAnschlussklemmen - 1
        For z = 0 To endeSchleife
            If Not Me.Klemmenbelegung Is Nothing AndAlso Not Me.Klemmenbelegung.gib_Klemme(z) Is Nothing Then
                ' Uses the same per-terminal count as the power total, so the example above yields
                ' 28 modules.
                GesamtAnzahlModule += Me.Klemmenbelegung.gib_Klemme(z).AnzahlModuleProStrang * Me.Klemmenbelegung.gib_Klemme(z).AnzahlStraenge
            End If
        Next

        Return GesamtAnzahlModule
    End Function

    ''' <summary>
    ''' Berechnet die GesamtFläche (die Summe der Modulflächen)
    ''' </summary>
    Public Function calcGeneratorFlaeche_qm() As Decimal
        Dim GesamtFläche As Decimal = 0
        Dim z As Integer = 0
        Dim endeSchleife As Integer = Me.Wechselrichter.AnzahlAnschlussklemmen - 1
        For z = 0 To endeSchleife
            If Not Me.Klemmenbelegung Is Nothing AndAlso Not Me.Klemmenbelegung.gib_Klemme(z) Is Nothing Then
                ' Each terminal contributes its module count times the area of a single module.
                GesamtFläche += (CDec(Me.Klemmenbelegung.gib_Klemme(z).AnzahlModuleProStrang * Me.Klemmenbelegung.gib_Klemme(z).AnzahlStraenge) * Me.Modul.Flaeche_qm)
            End If
        Next
        Return GesamtFläche
    End Function

#End Region

    ''' <summary>
    ''' Berechnet das Verhältnis von Leistungen als Prozentangabe PvStc / PdcMax
    ''' </summary>
    Public Function calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(Optional ByVal p_Leistungsfaktor_CosPhi As Decimal = 1.0) As Decimal Implements IVerschaltung.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent
        Dim gesamtleistung As Decimal

        ' The value from g_projekt.berechneFaktoren() serves as the divisor of the final
        ' percentage.
        gesamtleistung = g_projekt.berechneFaktoren()

        ' When the inverter has more inputs than the roof variant has systems, the input count
        ' becomes the divisor and is passed to setAufteilung, and the flag is set. Otherwise the
        ' flag is cleared.
        If Me.Wechselrichter.AnzahlEingaenge > g_projekt.Dachvariante.AnzahlSysteme Then
            ' mehr Eingänge als Systeme
            gesamtleistung = Me.Wechselrichter.AnzahlEingaenge
            Me.setAufteilung(gesamtleistung)
            Me.setMehrEingaengeAlsSysteme(True)
        Else
            Me.setMehrEingaengeAlsSysteme(False)
        End If

        ' Both branches evaluate the same expression. Example: PvStc 9 kW, PdcMax 10000 W and
        ' divisor 1 give 9 / 10 * 100 / 1 = 90 %.
        If Me.Wechselrichter.AnzahlMppTracker > 1 Then
            '  MultiMPPTracker
            Return Me.getPvStc_kW() / (Me.Wechselrichter.getPdcMax_W(1D) / 1000D) * 100 / gesamtleistung
        Else
            '  Nicht MultiMPPTracker
            Return Me.getPvStc_kW() / (Me.Wechselrichter.getPdcMax_W(1D) / 1000D) * 100 / gesamtleistung
        End If

    End Function

    ''' <summary>
    ''' Ermittelt den ersten und letzten Klemmenindex eines MPP-Trackers
    ''' </summary>
    Public Sub setStartUndEndeIndexDerKlemmen(ByVal p_MPPTrackerIndex As Integer, ByRef r_startKlemmenIndex As Integer, ByRef r_endeKlemmenIndex As Integer)
        If Me.Wechselrichter Is Nothing Then
            Throw New ArgumentNullException("Wechselrichter")
        End If
        If p_MPPTrackerIndex < 0 Then
            Throw New IndexOutOfRangeException("p_MPPTrackerIndex")
        End If

        ' The arrays hold AnzahlMPPTracker + 2 slots. A tracker index equal to AnzahlMPPTracker or
        ' one above it reads unfilled slots and returns 0 and 0, and larger indices throw
        ' IndexOutOfRangeException.
        Dim arrStartIndex As Integer() = New Integer(Me.Wechselrichter.AnzahlMPPTracker + 1) {}
        Dim arrEndeIndex As Integer() = New Integer(Me.Wechselrichter.AnzahlMPPTracker + 1) {}
        arrStartIndex(0) = 0

        Dim z As Integer
        ' Ranges are contiguous and follow tracker order. Example: trackers with 2 and 3 terminals
        ' get 0..1 and 2..4.
        For z = 0 To Me.Wechselrichter.AnzahlMPPTracker - 1
            If z = 0 Then
                arrStartIndex(z) = 0
            Else
                arrStartIndex(z) = arrEndeIndex(z - 1) + 1
            End If
            ' The cast requires the concrete Galnelio.Artikel.Wechselrichter type; any other
            ' implementation throws InvalidCastException.
            arrEndeIndex(z) = arrStartIndex(z) + CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker(z).AnzahlAnschlussklemmen - 1
        Next

        r_startKlemmenIndex = arrStartIndex(p_MPPTrackerIndex)
        r_endeKlemmenIndex = arrEndeIndex(p_MPPTrackerIndex)
    End Sub

    ''' <summary>
    ''' gibt die Anzahl der Stränge an einer Anschlussklemme aus
    ''' </summary>
    Public Function getAnzahlStraengeAnAnschlussklemme(ByVal p_AnschlussklemmenIndex As Integer) As Integer
        ' Every failure, including a Klemmenbelegung of Nothing at the gib_Klemme call, results in
        ' 0.
        Try
            If Me.Wechselrichter Is Nothing Then
                Return 0
            End If
            If p_AnschlussklemmenIndex < 0 Then
                Return 0
            End If
            If Me.Wechselrichter.AnzahlAnschlussklemmen < 0 Then
                Return 0
            End If
            ' Indices up to and including AnzahlAnschlussklemmen reach gib_Klemme, while larger
            ' ones return 0 directly.
            If p_AnschlussklemmenIndex > Me.Wechselrichter.AnzahlAnschlussklemmen Then
                Return 0
            End If
            If Me.Klemmenbelegung.gib_Klemme(p_AnschlussklemmenIndex) Is Nothing Then
                Return 0
            End If
            Return Me.Klemmenbelegung.gib_Klemme(p_AnschlussklemmenIndex).AnzahlStraenge
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' gibt die Stranglänge am MPP-Tracker aus
    ''' </summary>
    Public Function getStringLaengeAmMPPTracker(ByVal p_MPPTrackerIndex As Integer) As Integer
        Try
            If p_MPPTrackerIndex < 0 Then
                Return 0
            End If
            If Me.Klemmenbelegung Is Nothing Then
                Return 0
            End If
            If Me.Wechselrichter Is Nothing Then
                Return 0
            End If
            ' These checks keep the tracker index inside ListMPPTracker before
            ' setStartUndEndeIndexDerKlemmen is called.
            If CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker Is Nothing Then
                Return 0
            End If
            If CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count <= 0 Then
                Return 0
            End If
            If p_MPPTrackerIndex >= CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count Then
                Return 0
            End If

            Dim startKlemmenIndex As Integer = 0
            Dim endeKlemmenIndex As Integer = 0
            Me.setStartUndEndeIndexDerKlemmen(p_MPPTrackerIndex, startKlemmenIndex, endeKlemmenIndex)

            Dim z As Integer
            ' The first occupied terminal in the tracker's range sets the string length, and later
            ' terminals are not read. If no terminal is occupied, the method falls through to
            ' return 0.
            For z = startKlemmenIndex To endeKlemmenIndex
                If Not Me.Klemmenbelegung.gib_Klemme(z) Is Nothing Then
                    Return Me.Klemmenbelegung.gib_Klemme(z).AnzahlModuleProStrang
                End If
            Next
        Catch ex As Exception
            Return 0
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the number of elements in Stufe1, or 0 when Stufe1 is Nothing.
    ''' </summary>
    Public Function getAnzahlElemnteInStufe1() As Integer
        If Me.Stufe1 Is Nothing Then
            Return 0
        End If
        Return Me.Stufe1.Anzahl
    End Function

End Class
End Namespace
