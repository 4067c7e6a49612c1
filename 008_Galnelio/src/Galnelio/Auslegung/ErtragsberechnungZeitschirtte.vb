' Turns per-orientation irradiance and temperature time series into yearly energy, specific yield
' and performance ratio for inverter wiring setups, either one at a time or summed over a
' combination. Each yield calculation first collects one list of inputs per MPPT of the setup's
' inverter, then runs the obsolete time-step simulation and writes its results back onto the setup
' object. Damped and undamped results go to separate properties, chosen by the 70 % flag. The
' performance-ratio functions depend on this: they call the yield calculation only for its side
' effect and then read the property it has just written.
Option Explicit On

Imports System.Collections.Generic

Imports Galnelio.Artikel
Imports Galnelio.Auslegung.Module_Verschattung
Imports Galnelio.Helper
Imports Galnelio.Berechnung.Globalstrahlungszerlegung.Orientierung
Imports Galnelio.Ertragsberechnung
Imports Galnelio.Typ
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Elektrik.Simulation

Namespace Galnelio.Auslegung

''' <summary>
''' Computes yearly yields, specific yields and performance ratios of inverter wiring setups from
''' time-step irradiance and temperature series keyed "tilt|azimuth".
''' </summary>
Module ErtragsberechnungZeitschirtte
    Dim ertrag_kWhP As Double

    ''' <summary>
    ''' Flattens the inverter's efficiency curves into one string per curve, in the form
    ''' "inputVoltage$x;y$x;y$…$". For example, a 300 V curve with the points (0.1, 0.9) and (0.5,
    ''' 0.96) becomes "300$0.1;0.9$0.5;0.96$". The argument is cast to Wechselrichter on every
    ''' access, so any other object type throws an InvalidCastException.
    ''' </summary>
    Private Function getWRKennlinienListe(p_WR As Object) As List(Of String)
        Dim zw_arr As New List(Of String)
        Dim zw As String
        For w As Integer = 0 To DirectCast(p_WR, Galnelio.Artikel.Wechselrichter).ArrWechselrichterWirkungsgradkurven.GetLength(0) - 1
            ' Cleared for each curve so that points of one curve never carry over into the next
            ' string.
            zw = String.Empty
            zw = DirectCast(p_WR, Galnelio.Artikel.Wechselrichter).ArrWechselrichterWirkungsgradkurven(w).Eingangsspannung_V & "$"
            For k = 0 To DirectCast(p_WR, Artikel.Wechselrichter).ArrWechselrichterWirkungsgradkurven(w).arrPunkte.GetLength(0) - 1
                zw &= DirectCast(p_WR, Artikel.Wechselrichter).ArrWechselrichterWirkungsgradkurven(w).arrPunkte(k).X _
                    & ";" & DirectCast(p_WR, Artikel.Wechselrichter).ArrWechselrichterWirkungsgradkurven(w).arrPunkte(k).Y & "$"

            Next

            zw_arr.Add(zw)
        Next

        Return zw_arr
    End Function

    ''' <summary>
    ''' Maps the module's cell type to the simulation's technology enum: no module or
    ''' monocrystalline gives c_Si, polycrystalline gives mc_Si, and every other technology falls
    ''' through to CZTS_CZT.
    ''' </summary>
    Private Function wrap_celltechnologie(p_pvm As Object) As Celltechnology
        If p_pvm Is Nothing Then
            Return Celltechnology.c_Si
        End If
        If DirectCast(p_pvm, PVModul).Technologie = Typ.Zellen.MONOKRISTALLIEN Then
            Return Celltechnology.c_Si
        End If
        If DirectCast(p_pvm, PVModul).Technologie = Typ.Zellen.POLYKRISTALLIEN Then
            Return Celltechnology.mc_Si
        End If
        Return Celltechnology.CZTS_CZT

    End Function

    ''' <summary>
    ''' Adds up the yearly yield of every setup in the combination and divides it by the
    ''' combination's total PV power in kW. For example, 4500 kWh and 5500 kWh on 10000 W give 10000
    ''' / 10 = 1000 kWh/kWp. Each setup's own yield, specific yield and PR properties are
    ''' overwritten along the way.
    ''' </summary>
    Private Function getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(ByRef p_Kombination As Kombination.Data _
                                                                , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                                , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                               , p_mitDaempfung_SiebzigProzent As Boolean _
                                                               , p_Zeitschritteinheit_Minuten As Double) As Double

        ' A Decimal set to Nothing starts at 0. Each Double yield is widened into it implicitly,
        ' so the final division is done in Double.
        Dim jahresErtrag_Kombination_kWh As Decimal = Nothing
        For v = 0 To p_Kombination.getVerschaltungen(False).Count - 1
            jahresErtrag_Kombination_kWh += getErtrag_Verschaltung_kWh(p_Kombination.getVerschaltungen(False)(v), p_einstrahlungsZeitschritte, p_Temperaturen, p_mitDaempfung_SiebzigProzent, p_Zeitschritteinheit_Minuten)

        Next

        ' A total power of 0 W gives infinity or NaN here, not an exception, because the division
        ' is done in floating point.
        Return jahresErtrag_Kombination_kWh / (p_Kombination.getGesamtPVLeistung_W(False) / 1000)

    End Function

    ''' <summary>
    ''' Specific yield of a single setup: its yearly kWh divided by its PV power in kW. Like the
    ''' combination version, it writes the setup's result properties as a side effect.
    ''' </summary>
    Private Function getSpezifischenErtrag_Verschaltung_kWh_Pro_kW(ByRef p_Verschaltung As Verschaltung _
                                                              , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                             , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                              , p_mitDaempfung_SiebzigProzent As Boolean _
                                                              , p_Zeitschritteinheit_Minuten As Double) As Double

        Return getErtrag_Verschaltung_kWh(p_Verschaltung, p_einstrahlungsZeitschritte, p_Temperaturen, p_mitDaempfung_SiebzigProzent, p_Zeitschritteinheit_Minuten) / (p_Verschaltung.getGesamtPVLeistung_W / 1000)

    End Function

    ''' <summary>
    ''' Runs the time-step simulation for one setup and derives a module-weighted performance ratio
    ''' from the per-MPPT results. It stores energy, specific yield and PR on the setup, in either
    ''' the damped or the undamped properties, and returns the yearly kWh.
    ''' </summary>
    Private Function getErtrag_Verschaltung_kWh(ByRef p_Verschaltung As Verschaltung _
                                                             , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                             , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                             , p_mitDaempfung_SiebzigProzent As Boolean _
                                                             , p_Zeitschritteinheit_Minuten As Double) As Double
        Dim ertrag_verschaltung_kWh_Jahr As Double = 0

        ' Built with the same "tilt|azimuth" lookup as in the simulation call, so that entry t
        ' here belongs to the same MPPT as entry t of the simulation result. An orientation with
        ' no entry gets an empty series.
        Dim einstrahlungsZeitschritteProMPPT As New List(Of List(Of Double))

        'aus Neigung und Ausrichtung des MPPTs werden die passenden einstrahungszeitschritte hinzugefügt
        For t = 0 To p_Verschaltung.Wechselrichter.AnzahlMppTracker - 1
            If p_einstrahlungsZeitschritte.ContainsKey(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)) Then
                einstrahlungsZeitschritteProMPPT.Add(p_einstrahlungsZeitschritte(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)))

            Else
                einstrahlungsZeitschritteProMPPT.Add(New List(Of Double))

            End If
        Next

        'zeitschrittwerte
        Dim Ertrag_Zeitschrittrechnung_Rueckgabe As New Ertragsberechnung.Zeitschritte.Rueckgabe()

        ' Any exception from the simulation is dropped here. Processing then continues with the
        ' freshly constructed, empty result object.
        Try
            Dim wr_log As String = String.Empty
            Dim error5 As Boolean = False
            Ertrag_Zeitschrittrechnung_Rueckgabe = getErtrag_Verschltung_Zeitschritte(p_Verschaltung, p_einstrahlungsZeitschritte, p_Temperaturen, p_mitDaempfung_SiebzigProzent, p_Zeitschritteinheit_Minuten)
        Catch ex As Exception

        End Try

        ' The accumulator starts at 0, so the value returned is exactly the simulated yearly
        ' energy.
        ertrag_verschaltung_kWh_Jahr += Ertrag_Zeitschrittrechnung_Rueckgabe.Ertrag_kWh

        'calc performance ratio
        Dim ertrag_prozent_Array_woPU As New List(Of Double)

        ' One PR per MPPT result. Energy goes in as Wh (kWh × 1000), together with that MPPT's
        ' irradiance series, module count, STC efficiency, module size and step length. The
        ' returned ratio is scaled to percent.
        For p = 0 To Ertrag_Zeitschrittrechnung_Rueckgabe.MppTErgebnis.Count - 1
            Dim perform_Ratio As Double = Performanceratio.getPerformanceRatio(Ertrag_Zeitschrittrechnung_Rueckgabe.MppTErgebnis.Item(p).Ertrag_kWh * 1000 _
                                                                              , einstrahlungsZeitschritteProMPPT.Item(p) _
                                                                              , p_Verschaltung.getAnzahlModuleAnMPPT(p) _
                                                                              , p_Verschaltung.getPVModulAnMPPT(p).ETA_STC_absolut _
                                                                              , p_Verschaltung.getPVModulAnMPPT(p).Laenge_mm _
                                                                              , p_Verschaltung.getPVModulAnMPPT(p).Breite_mm _
                                                                              , p_Zeitschritteinheit_Minuten) * 100
            ertrag_prozent_Array_woPU.Add(perform_Ratio)
        Next

        Dim performnceRatio_Wechselrichter_prozent As Double = 0
        ' Weights each MPPT's PR by the number of modules on it. For example, 80 % on 10 modules
        ' and 70 % on 6 modules give (800 + 420) / 16 = 76.25 %.
        For g = 0 To ertrag_prozent_Array_woPU.Count - 1

            performnceRatio_Wechselrichter_prozent += ertrag_prozent_Array_woPU.Item(g) * p_Verschaltung.getAnzahlModuleAnMPPT(g)
        Next

        ' The divisor is the module count from the terminal array, so the weighted sum becomes an
        ' average per module. If that count is 0, the floating-point result is infinity or NaN.
        performnceRatio_Wechselrichter_prozent = performnceRatio_Wechselrichter_prozent / p_Verschaltung.ArrAnschlussklemmen.getAnzahlModule

        ' Damped and undamped results go to separate properties. This lets both variants be kept
        ' on the same setup, and the PR functions below read back whichever one the flag selects.
        If p_mitDaempfung_SiebzigProzent = True Then

            p_Verschaltung.EnergieErtrag_Gedaempft_kWh = Ertrag_Zeitschrittrechnung_Rueckgabe.Ertrag_kWh
            p_Verschaltung.EnergieErtragSpezifisch_Gedaempft_kWhProkWp = Ertrag_Zeitschrittrechnung_Rueckgabe.Ertrag_kWh / (p_Verschaltung.getGesamtPVLeistung_W / 1000)
            p_Verschaltung.PerformanceRatio_Gedaempft_prozent = performnceRatio_Wechselrichter_prozent

        Else

            p_Verschaltung.EnergieErtrag_kWh = Ertrag_Zeitschrittrechnung_Rueckgabe.Ertrag_kWh
            p_Verschaltung.EnergieErtragSpezifisch_kWhProkWp = Ertrag_Zeitschrittrechnung_Rueckgabe.Ertrag_kWh / (p_Verschaltung.getGesamtPVLeistung_W / 1000)
            p_Verschaltung.PerformanceRatio_prozent = performnceRatio_Wechselrichter_prozent

        End If

        Return ertrag_verschaltung_kWh_Jahr

    End Function

    ''' <summary>
    ''' Module-weighted average PR over all setups in the combination. Each setup is first
    ''' recalculated so that its PR property is current. The setup PRs are then weighted by their
    ''' module counts and divided by the combination's total module count.
    ''' </summary>
    Private Function getPerfomanceRation_Kombinaion_Prozent(ByRef p_Kombination As Kombination.Data _
                                                            , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                            , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                            , p_mitDaempfung_SiebzigProzent As Boolean _
                                                            , p_Zeitschritteinheit_Minuten As Double) As Double


        Dim sum As Decimal = Nothing
        For v = 0 To p_Kombination.getVerschaltungen(False).Count - 1

            ' The return value is ignored. The call is made only because it refreshes the setup's
            ' PR properties, which are read on the next lines.
            getErtrag_Verschaltung_kWh(p_Kombination.getVerschaltungen(False)(v), p_einstrahlungsZeitschritte, p_Temperaturen, p_mitDaempfung_SiebzigProzent, p_Zeitschritteinheit_Minuten)
            If p_mitDaempfung_SiebzigProzent = False Then
                sum += p_Kombination.getVerschaltungen(False)(v).PerformanceRatio_prozent * p_Kombination.getVerschaltungen(False)(v).ArrAnschlussklemmen.getAnzahlModule
            Else

                sum += p_Kombination.getVerschaltungen(False)(v).PerformanceRatio_Gedaempft_prozent * p_Kombination.getVerschaltungen(False)(v).ArrAnschlussklemmen.getAnzahlModule
            End If

        Next


        ' The divisor comes from the combination's own module count, not from the sum of the
        ' per-setup counts. The result is only a true average when the two agree.
        Return sum / p_Kombination.getAnzahlPVModule(False)

    End Function

    ''' <summary>
    ''' Recalculates the setup, then returns the PR property that matches the damping flag. Calling
    ''' this function therefore also overwrites the setup's energy and specific-yield values.
    ''' </summary>
    Private Function getPerfomanceRation_Verschaltung_Prozent(ByRef p_Verschaltung As Verschaltung _
                                                               , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                               , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                               , p_mitDaempfung_SiebzigProzent As Boolean _
                                                               , p_Zeitschritteinheit_Minuten As Double) As Double

        getErtrag_Verschaltung_kWh(p_Verschaltung, p_einstrahlungsZeitschritte, p_Temperaturen, p_mitDaempfung_SiebzigProzent, p_Zeitschritteinheit_Minuten)
        If p_mitDaempfung_SiebzigProzent = False Then
            Return p_Verschaltung.PerformanceRatio_prozent
        Else

            Return p_Verschaltung.PerformanceRatio_Gedaempft_prozent
        End If


    End Function

    ''' <summary>
    ''' Sums the time-step results of all setups in a combination. Yearly energy is added together,
    ''' and the AC power series are added step by step. If the combination has no setups, the result
    ''' stays Nothing.
    ''' </summary>
    Public Function getErtrag_Kombinaion_Zeitschritte(ByRef p_Kombination As Kombination.Data _
                                                           , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                           , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                          , p_mitDaempfung_SiebzigProzent As Boolean _
                                                          , p_Zeitschritteinheit_Minuten As Double) As Ertragsberechnung.Zeitschritte.Rueckgabe

        Dim jahresErtrag_Kombination_kWh As Decimal = Nothing


        Dim ergebnis As Ertragsberechnung.Zeitschritte.Rueckgabe = Nothing
        For v = 0 To p_Kombination.getVerschaltungen(False).Count - 1
            Dim rueckgabe_ertrag_Verschaltung As New Ertragsberechnung.Zeitschritte.Rueckgabe()
            rueckgabe_ertrag_Verschaltung = getErtrag_Verschltung_Zeitschritte(p_Kombination.getVerschaltungen(False)(v) _
                                                                        , p_einstrahlungsZeitschritte _
                                                                        , p_Temperaturen _
                                                                        , p_mitDaempfung_SiebzigProzent _
                                                                        , p_Zeitschritteinheit_Minuten)

            'write results
            If ergebnis Is Nothing Then
                ' The combined AC series is created once, sized from the first setup's series.
                ' Every later setup is expected to return a series of the same length.
                ergebnis = New Ertragsberechnung.Zeitschritte.Rueckgabe
                Dim p_AC(rueckgabe_ertrag_Verschaltung.PAC.GetLength(0) - 1) As Double
                ergebnis.PAC = p_AC
            End If
            ergebnis.Ertrag_kWh += rueckgabe_ertrag_Verschaltung.Ertrag_kWh
            For p = 0 To rueckgabe_ertrag_Verschaltung.PAC.GetLength(0) - 1

                ' Adds element-wise, so ergebnis.PAC(p) is the combination's total AC power in
                ' step p.
                ergebnis.PAC(p) += rueckgabe_ertrag_Verschaltung.PAC(p)

            Next
        Next

        Return ergebnis
    End Function

    ''' <summary>
    ''' Collects the inverter data and the per-MPPT string layout, irradiance, temperature and
    ''' module data, then hands everything to the time-step yield simulation. All per-MPPT lists are
    ''' filled in MPPT order, so index t refers to the same tracker in each of them.
    ''' </summary>
    Private Function getErtrag_Verschltung_Zeitschritte(ByRef p_Verschaltung As Verschaltung _
                                                        , p_einstrahlungsZeitschritte As Dictionary(Of String, List(Of Double)) _
                                                        , p_Temperaturen As Dictionary(Of String, List(Of Double)) _
                                                        , p_mitDaempfung_SiebzigProzent As Boolean _
                                                        , p_Zeitschritteinheit_Minuten As Double) As Ertragsberechnung.Zeitschritte.Rueckgabe

        'Zeitschritte Parameter:
        Dim Wechselrichter_StringIDcMaXList As New List(Of String)
        ' Stays an empty list when the inverter has no efficiency curves. It becomes Nothing only
        ' if flattening the curves throws, so the simulation can receive either of the two.
        Dim Wechselrichter_WirkungsgradKurven_wri As New List(Of String)

        Dim einstrahlungsZeitschritteProMPPT As New List(Of List(Of Double))
        Dim temperaturenProMPPT As New List(Of List(Of Double))
        Dim idcmaxProMPPP As New List(Of Double)
        ' Every MPPT is registered as a grid-connected PV installation.
        Dim inversterTyp As New List(Of GeneratroInstallation)

        'PVModul Parameter
        Dim vmpp_V As New List(Of Double)
        Dim voc_V As New List(Of Double)
        Dim impp_V As New List(Of Double)
        Dim isc_V As New List(Of Double)

        Dim temp_Koeff_vmpp_V As New List(Of Double)
        Dim temp_Koeff_voc_V As New List(Of Double)
        Dim temp_Koeff_impp_A As New List(Of Double)
        Dim temp_Koeff_isc_A As New List(Of Double)


        If p_Verschaltung.Wechselrichter.ArrWechselrichterWirkungsgradkurven IsNot Nothing _
        AndAlso p_Verschaltung.Wechselrichter.ArrWechselrichterWirkungsgradkurven.GetLength(0) > 0 Then

            Try

                Wechselrichter_WirkungsgradKurven_wri = getWRKennlinienListe(p_Verschaltung.Wechselrichter)
            Catch ex As Exception
                Wechselrichter_WirkungsgradKurven_wri = Nothing
            End Try

        End If

        For t = 0 To p_Verschaltung.Wechselrichter.AnzahlMppTracker - 1
            ' Encodes the MPPT layout as "stringCount$modulesPerString". For example, 2 strings of
            ' 12 modules give "2$12".
            Wechselrichter_StringIDcMaXList.Add(p_Verschaltung.getStringsAmMPPT(t).ToString & "$" & p_Verschaltung.getModuleProStringAmMPPT(t).ToString)


            idcmaxProMPPP.Add(p_Verschaltung.Wechselrichter.getIdcMax_A(t))
            inversterTyp.Add(GeneratroInstallation.Netzgekoppelte_Photovoltaikanlage)

            ' Irradiance and temperature are both looked up under the MPPT's "tilt|azimuth" key. A
            ' missing key gives that MPPT an empty series instead of throwing.
            If p_einstrahlungsZeitschritte.ContainsKey(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)) Then
                einstrahlungsZeitschritteProMPPT.Add(p_einstrahlungsZeitschritte(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)))
            Else
                einstrahlungsZeitschritteProMPPT.Add(New List(Of Double))
            End If

            If p_Temperaturen.ContainsKey(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)) Then
                temperaturenProMPPT.Add(p_Temperaturen(p_Verschaltung.getNeigungAnMPPT(t) & "|" & p_Verschaltung.getAusrichtungAnMPPT(t)))
            Else
                temperaturenProMPPT.Add(New List(Of Double))
            End If

            ' Module data is read per MPPT, so trackers fitted with different module types each
            ' get their own values.
            vmpp_V.Add(p_Verschaltung.getPVModulAnMPPT(t).Umpp_V)
            voc_V.Add(p_Verschaltung.getPVModulAnMPPT(t).Uoc_V)
            impp_V.Add(p_Verschaltung.getPVModulAnMPPT(t).Impp_A)
            isc_V.Add(p_Verschaltung.getPVModulAnMPPT(t).Isc_A)

            temp_Koeff_vmpp_V.Add(p_Verschaltung.getPVModulAnMPPT(t).TK_Umpp_VproK)
            temp_Koeff_voc_V.Add(p_Verschaltung.getPVModulAnMPPT(t).TK_Uoc_VproK)
            temp_Koeff_impp_A.Add(p_Verschaltung.getPVModulAnMPPT(t).TK_Impp_AproK)
            temp_Koeff_isc_A.Add(p_Verschaltung.getPVModulAnMPPT(t).TK_Isc_AproK)
        Next

        ' A limit of 0 is passed when damping is off. Otherwise the AC limit is PacMax_VA scaled
        ' by the percentage the setup derives from a 0.7 factor. For example, 10000 VA at 95 %
        ' gives 9500 VA.
        Dim p_limit_AC_VA As Double = 0
        If p_mitDaempfung_SiebzigProzent = True Then

            p_limit_AC_VA = p_Verschaltung.Wechselrichter.PacMax_VA * p_Verschaltung.getProzentualeBegrenzungDerAcLeistungBezogenAufDcLeistung(0.7) / 100
        End If
        Dim rueckgabe As New Ertragsberechnung.Zeitschritte.Rueckgabe
        Try
            Dim wr_log As String = String.Empty
            Dim error5 As Boolean = False
            ' Inverter efficiencies are passed in percent (absolute × 100). The cell technology is
            ' taken from the setup's main PV module, not from the module at each MPPT.
            rueckgabe = Ertrag_Obsolete.getErtragZeitschritteMD(temperaturenProMPPT _
                                                     , einstrahlungsZeitschritteProMPPT _
                                                     , Nothing _
                                                     , Nothing _
                                                     , inversterTyp _
                                                     , Wechselrichter_StringIDcMaXList _
                                                     , p_Verschaltung.Wechselrichter.PdcNenn_W _
                                                     , p_Verschaltung.Wechselrichter.getPdcMax_W(1D) _
                                                     , p_Verschaltung.Wechselrichter.PacNenn_VA _
                                                     , Wechselrichter_WirkungsgradKurven_wri _
                                                     , p_Verschaltung.Wechselrichter.EtaMax_Absolute * 100 _
                                                     , p_Verschaltung.Wechselrichter.EtaEuro_Absolute * 100 _
                                                     , p_Verschaltung.Wechselrichter.UmppMin_V _
                                                     , p_Verschaltung.Wechselrichter.UmppMax_V _
                                                     , idcmaxProMPPP _
                                                     , 0 _
                                                     , vmpp_V _
                                                     , voc_V _
                                                     , impp_V _
                                                     , isc_V _
                                                     , temp_Koeff_vmpp_V _
                                                     , temp_Koeff_voc_V _
                                                     , temp_Koeff_impp_A _
                                                     , temp_Koeff_isc_A _
                                                     , wrap_celltechnologie(p_Verschaltung.PVModul) _
                                                     , 0.01 _
                                                     , 0.01 _
                                                     , 0.03 _
                                                     , 0.14 _
                                                     , p_Zeitschritteinheit_Minuten _
                                                     , p_limit_AC_VA _
                                                     , p_Verschaltung.CosPhi_Eingestellt _
                                                     , wr_log _
                                                     , False)
        Catch ex As Exception
            ' On failure, only the message and stack trace are written to the console. The empty
            ' result object created above is then returned, so callers see zero energy and no
            ' series.
            System.Console.WriteLine(ex.Message & vbNewLine & vbTab & ex.StackTrace)
        End Try


        Return rueckgabe
    End Function


End Module
End Namespace
