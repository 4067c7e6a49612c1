' Runs the background design pass that turns a list of inverters into candidate combinations, then
' orders and trims them. The DoWork handler reads the inverter list from the worker argument and
' computes combinations into the shared module field m_neueKombis. If none are found, it retries
' across module variations. It can then re-simulate each combination with battery storage against
' a load profile, drops combinations with two or more storage-capable inverters, and collects
' storage-capable ones in g_projekt.DataList_withOption. sortKombinationen works on the same
' m_neueKombis, so it must run after the worker has filled it. Both methods return nothing and
' leave their results in g_projekt and module fields.
Option Explicit On
Option Strict Off
Option Infer Off

Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports System.Reflection

Imports Galnelio
Imports Galnelio.Order.Validierung
Imports Galnelio.Typ
Imports Galnelio.Helper
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Helper
Imports Galnelio.Druck.Plan
Imports Galnelio.Druck.Grundlagen
Imports Galnelio.Druck.Grundlagen.HelperDruck
Imports Galnelio.Sprache
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Dach
Imports Galnelio.Interface.Auslegung
Imports Infragistics.Win.UltraWinTabControl
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Elektrik.ModAllgemein
Imports Galnelio.Forms.klassen.PVScoutBackgroundWorker
Imports Galnelio.Forms.klassen
Imports Galnelio.DataTypes
Imports Galnelio.Lizenz
Imports Galnelio.Statik.Helper
Imports Galnelio.Artikel.ArtikelHelper
Imports Galnelio.Settings
Imports Calnovia.Montagesysteme
Imports Galnelio.Helper.ExtensionMethoden
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Auslegung.MehrereDaecher
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Lastberechnung


Partial Public Module ModPVscout

#Region "Member"

    ''' <summary>
    ''' Only used to flush pending log output when the worker catches an exception.
    ''' </summary>
    Private ReadOnly logger As New Galnelio.Log.Logger

#End Region '// Member

#Region "Member Methoden"

    ''' <summary>
    ''' Worker entry point. p_e must be a DoWorkEventArgs whose Argument is a List(Of
    ''' PVscout.Artikel.Wechselrichter); otherwise the casts throw and the catch block ends the run.
    ''' Its only output is the state left in m_neueKombis, in the g_projekt settings and in the
    ''' module-variation fields.
    ''' </summary>
    Private Sub auslegungsBackgroundWorker_DoWork(p_sender As Object, p_e As Object)
        Try
            PVKomponenten_vorbereitenFuerBerechnung()

            Projekterstellung.ModPVScoutAllgemein.ArtikelListen.WarmListUp_WR_und_PVM(g_projekt)

            '//-----------------------------------
            Dim listeWR As List(Of PVscout.Artikel.Wechselrichter) = DirectCast(DirectCast(p_e, System.ComponentModel.DoWorkEventArgs).Argument, List(Of PVscout.Artikel.Wechselrichter))

            ' Built with the expert-design setting. The storage simulation further down builds a
            ' second roof list with False, independent of this object.
            Dim uebergabeParameterKombinationen As UebergabeParameter_getKombinationen = CType(UebergabeParamKombinationMehrereDaecher(g_SettingsApplication.isExperteAuslegung), UebergabeParameter_getKombinationen)

            '//----------------------------------------------------

            'Prüfen, ob DCFreischalter verbaut werden
            If listeWR.Exists(Function(wr) wr.MoeglicheKombinationsTypen.Contains(EntscheidungErweitert.JA) OrElse wr.MoeglicheKombinationsTypen.Contains(EntscheidungErweitert.GEMISCHT)) Then
                ' One inverter allowing JA or GEMISCHT combination types is enough to switch on DC
                ' disconnectors for the whole connection search.
                CType(uebergabeParameterKombinationen.Uebergabe_getVerschaltungen, UebergabeParameter_getVerschaltungen).m_DCFreischaterVerwenden = True
            End If

            ' True only during the first module variation. A result found there is kept as it is,
            ' while a result found on a later variation is discarded and only the original and
            ' changed roof lists are recorded.
            Dim bBegrenzungVerwenden As Boolean = True

            '//--------------------------------------------------------------------------------------------------------------------------------------------------------------------

            Dim uebergabeParameter_Dachinfo As List(Of MehrereDaecher.UebergabeParameter.DachInfo) = uebergabeParameterKombinationen.m_ListeDachInfo
            Dim listeDaecherModulVar As List(Of MehrereDaecher.UebergabeParameter.DachInfo)

            ' calcKombination leaves its result in m_neueKombis, which every following check
            ' reads.
            calcKombination(uebergabeParameterKombinationen, listeWR)

            If m_neueKombis Is Nothing OrElse m_neueKombis.getKombinationen.Count = 0 Then

                ' Each element is a complete replacement roof list written into the shared
                ' parameter object. After the loop, m_ListeDachInfo holds the last variation
                ' tried, while uebergabeParameter_Dachinfo still holds the original list.
                For Each tmp As Object In GetModulVariationsPVGeneratoren(uebergabeParameterKombinationen.m_ListeDachInfo)
                    listeDaecherModulVar = CType(tmp, List(Of MehrereDaecher.UebergabeParameter.DachInfo))
                    uebergabeParameterKombinationen.m_ListeDachInfo = listeDaecherModulVar

                    calcKombination(uebergabeParameterKombinationen, listeWR)
                    If Not m_neueKombis Is Nothing AndAlso m_neueKombis.getKombinationen.Count <> 0 Then
                        If bBegrenzungVerwenden Then
                            Exit For
                        End If
                        m_neueKombis = Nothing
                        ' The combinations are cleared, and the original and varied roof lists are
                        ' kept in module fields instead.
                        m_ModulvarianzInitDach = uebergabeParameter_Dachinfo
                        m_ModulvarianzGeaendertesDach = uebergabeParameterKombinationen.m_ListeDachInfo
                        Exit For
                    End If
                    ' Reached only when the current variation produced no combination, so from the
                    ' second variation on a hit takes the branch above instead of the early exit.
                    bBegrenzungVerwenden = False
                Next
            End If

            Dim ElectricLoadProfilLastprofil As Lastprofil_Data = Nothing
            Dim infoPhotovoltaikErtrag As Tuple(Of Dictionary(Of String, List(Of Double)), Dictionary(Of String, List(Of Double))) = Nothing
            ' Ensures LastgangMitHochskalieren_sichern runs exactly once: either before the
            ' storage simulations or after the storage filter below.
            Dim lastgangGesichert As Boolean = False

            ' Either the global switch or the project setting forces the load profile calculation;
            ' without it the whole storage simulation block is skipped.
            Dim konsistenzlastgangBerechnenErzwingen As Boolean = (isKonsistenzlastgangErzwungen() OrElse g_projekt.Einstellungen.KonsistenzlastgangErzwingen)

            If isKonsistenzlastgangAktiv() Then

                ' Weather arrays are loaded on demand, only when either one is still missing.
                If m_EinstrahlungsHaeufigkeitenarray Is Nothing Or m_Temperatrurarray Is Nothing Then
                    WetterdatenEinstrahlHaeufigkeit.getArray()
                End If

                If Not m_neueKombis Is Nothing AndAlso Not m_neueKombis.getKombinationen Is Nothing Then

                    If m_neueKombis.getKombinationen.Count > 0 Then
                        ' An empty profile name or the HTW profile type skips the simulation and
                        ' leaves the combinations unchanged.
                        If Not kooKundenbedarf.aktLoadProfile(g_projekt) = String.Empty AndAlso Not kooKundenbedarf.aktLoadProfile(g_projekt) = LastgangTyp.HTW.ToString() Then
                            If Not g_projekt.Einstellungen Is Nothing Then
                                If konsistenzlastgangBerechnenErzwingen Then
                                    '// Lastprofile berechnen
                                    ElectricLoadProfilLastprofil = CType(ModLastprofilVorbereitung.vorbereiteLastprofildatenFuerKonsistenzlastgangspeicherUndKombinationErzeugen(True), Lastprofil_Data)

                                    ' Collects the re-simulated combinations and replaces
                                    ' m_neueKombis after the loop. A combination that yields no
                                    ' simulated result therefore disappears from the list.
                                    Dim m_kombinationDataList As DataList = New DataList

                                    infoPhotovoltaikErtrag = getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(getDachInfoListe)

                                    If Not ElectricLoadProfilLastprofil Is Nothing AndAlso Not ElectricLoadProfilLastprofil.getTagProfilKombinationen Is Nothing AndAlso Not infoPhotovoltaikErtrag Is Nothing Then
                                        Dim einstrahlungsHaeufigkeiten_sqr_max As Dictionary(Of String, List(Of Integer)) = getEinstrahlungsHaeufigkeitenarray()
                                        Dim temperatrurarray As Dictionary(Of String, List(Of Double)) = getTemperatrurarray()

                                        Dim listeDaecher As List(Of MehrereDaecher.UebergabeParameter.DachInfo) = CType(UebergabeParamKombinationMehrereDaecher(False), UebergabeParameter_getKombinationen).m_ListeDachInfo

                                        Dim istSatellitenberechnung As Boolean = g_projekt.Satellitenberechnung
                                        ' Percentages become fractions, e.g.
                                        ' AkkuLeistungUebereinstimmung 10 gives 0.1.
                                        ' satellitenIndex is forced to 0 whenever a satellite
                                        ' calculation is requested.
                                        Dim satellitenIndex As Double = CDbl(g_projekt.SatellitenAbschaltursache / 100)
                                        Dim toleranzAkkuLeistungBei_SSG As Double = CDbl(g_projekt.AkkuLeistungUebereinstimmung / 100)
                                        If istSatellitenberechnung Then
                                            satellitenIndex = 0
                                        Else
                                            istSatellitenberechnung = False
                                        End If
                                        Dim maxIOIterationenMultiplikator As Double = 15
                                        Dim istMultiThreadHochskallieren As Boolean = CType(UebergabeParamKombinationMehrereDaecher(False), UebergabeParameter_getKombinationen).m_MultiThreadHochskallieren

                                        ' When this check returns False, the load profile is saved
                                        ' with upscaling before any simulation; otherwise saving
                                        ' waits until after the storage filter.
                                        If Not isNotMultiThreadHochskallieren_AndIsNotPVSpeicherBerechnungDebug() Then
                                            'wenn lasprofile berechnt werden dann dürfen sie NICHT mit hochskaliert werden.
                                            'die PVspeicher arbeiten dann mit den Ergbenissen aus der Konsistenzlastgang-Berechnung
                                            'wenn nicht berechnet werden, dürfen sie hochskaliert werden
                                            LastgangMitHochskalieren_sichern(konsistenzlastgangBerechnenErzwingen, 15)

                                            lastgangGesichert = True
                                        End If

                                        'die PVSpeicher Simulationen muss in den Kombinationen stattfinden.
                                        For Each KombiData_item As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen

                                            Dim neuerSpeicher As IPvSpeicher
                                            Dim speicherliste As List(Of IPvSpeicher) = New List(Of IPvSpeicher)

                                            ' A zero-capacity entry with an empty article number
                                            ' is the default storage list. It stays in use unless
                                            ' replaced by real compatible storage below.
                                            neuerSpeicher = New Galnelio.Artikel.PvSpeicher
                                            neuerSpeicher.Energiespeicher = 0
                                            neuerSpeicher.Nutzkapazitaet = neuerSpeicher.Energiespeicher
                                            neuerSpeicher.StundenJahrSOC = 1
                                            neuerSpeicher.StundenZyklusSOC = 1
                                            neuerSpeicher.Artikelnummer = ""
                                            speicherliste.Add(neuerSpeicher)

                                            If KombiData_item.getSzenario Then
                                                ' AndAlso binds tighter than OrElse, so this reads
                                                ' as Count = 1 OrElse (check AndAlso
                                                ' speicherPlatzierbarFurAlleWRInDerKombination). A
                                                ' scenario combination that fails it is never
                                                ' simulated and so is absent from the new list.
                                                If KombiData_item.getVerschaltungen(False).Count = 1 OrElse isNotMultiThreadHochskallieren_AndIsNotPVSpeicherBerechnungDebug() AndAlso speicherPlatzierbarFurAlleWRInDerKombination(KombiData_item) Then
                                                    speicherliste = New List(Of IPvSpeicher)

                                                    'es werden alle kombinierbaren Speicher für die betrachtete Kombination herbeigesucht.
                                                    For Each akku As PvSpeicher In getAkkuDatabase()
                                                        ' Compatibility is matched by storage name.
                                                        ' GetKombinierbarePvSpeicherVonKombination is
                                                        ' evaluated again for every database entry.
                                                        If GetKombinierbarePvSpeicherVonKombination(KombiData_item).Contains(akku.Name) Then
                                                            speicherliste.Add(akku)
                                                        End If
                                                    Next

                                                    'Aufruf der Simulation der Kombination mit dem gegebenen Speicher
                                                    If speicherliste.Count <> 0 Then
                                                        ' A copy of the combination is simulated with the
                                                        ' compatible storage list. Every returned
                                                        ' combination is added, so one input can yield
                                                        ' several results.
                                                        Dim tmpKombiList As List(Of Galnelio.Auslegung.Kombination.Data) = GetGewaehlteKombinationMitPVSpeicher(ElectricLoadProfilLastprofil, speicherliste, infoPhotovoltaikErtrag, KombiData_item.getKopie(), einstrahlungsHaeufigkeiten_sqr_max, temperatrurarray, listeDaecher, istSatellitenberechnung, satellitenIndex, toleranzAkkuLeistungBei_SSG, maxIOIterationenMultiplikator, True)
                                                        If Not tmpKombiList Is Nothing AndAlso tmpKombiList.Count > 0 Then

                                                            'das Resultat wird übergeben
                                                            For Each kombi As Galnelio.Auslegung.Kombination.Data In tmpKombiList
                                                                m_kombinationDataList.add_check_Kombination(kombi, False)
                                                            Next

                                                        End If
                                                    End If

                                                End If
                                            Else
                                                ' Non-scenario combinations are simulated only with
                                                ' the zero-capacity placeholder list.
                                                Dim tmpKombiList As List(Of Galnelio.Auslegung.Kombination.Data) = GetGewaehlteKombinationMitPVSpeicher(ElectricLoadProfilLastprofil, speicherliste, infoPhotovoltaikErtrag, KombiData_item.getKopie(), einstrahlungsHaeufigkeiten_sqr_max, temperatrurarray, listeDaecher, istSatellitenberechnung, satellitenIndex, toleranzAkkuLeistungBei_SSG, maxIOIterationenMultiplikator, True)
                                                If Not tmpKombiList Is Nothing AndAlso tmpKombiList.Count > 0 Then
                                                    'das Resultat wird übergeben
                                                    For Each kombi As Galnelio.Auslegung.Kombination.Data In tmpKombiList
                                                        m_kombinationDataList.add_check_Kombination(kombi, False)
                                                    Next
                                                End If
                                            End If
                                        Next

                                        m_neueKombis = m_kombinationDataList
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If ElectricLoadProfilLastprofil Is Nothing Then
                ' Without a computed load profile, extended storage capacities become NEIN, which
                ' also keeps the DataList_withOption block below from running.
                g_projekt.Einstellungen.SpeicherKapazitaetenErweitert = EntscheidungErweitert.NEIN
            End If

            If Not m_neueKombis Is Nothing Then
                Dim m_NeueKombinationen As DataList = New DataList
                For Each kombi_Pos As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen
                    ' Example: a hybrid inverter plus a second inverter with a non-empty
                    ' KombinierbarePvSpeicher list gives kombiSpeicher 2, so that combination is
                    ' dropped.
                    Dim kombiSpeicher = 0
                    For Each wr As Auslegung.Verschaltung In kombi_Pos.getVerschaltungen(False)
                        If wr.Wechselrichter.IstHybrid Then
                            kombiSpeicher += 1
                        ElseIf Not DirectCast(wr.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher Is Nothing Then
                            If DirectCast(wr.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher.Count > 0 Then
                                kombiSpeicher += 1
                            End If
                        End If
                    Next

                    ' Only combinations in which at most one inverter can take storage are kept,
                    ' whether hybrid or with a non-empty KombinierbarePvSpeicher list. An empty
                    ' result still leaves m_neueKombis non-Nothing.
                    If kombiSpeicher < 2 Then
                        m_NeueKombinationen.add_check_Kombination(kombi_Pos, False)
                    End If

                Next
                m_neueKombis = m_NeueKombinationen
            End If

            ' Runs here only if the save did not already happen before the storage simulations.
            If Not lastgangGesichert Then
                LastgangMitHochskalieren_sichern(konsistenzlastgangBerechnenErzwingen, 15)
            End If

            '//--------------------------------------
            Dim konsistenzLastgangGemischt As Boolean = False

            ' Only reached with a computed load profile and yield data. DataList_withOption is
            ' replaced on each run and collects the combinations that have a storage-capable
            ' inverter or a simulated storage course.
            If Not g_projekt.Einstellungen.SpeicherKapazitaetenErweitert Is Nothing Then
                If g_projekt.Einstellungen.SpeicherKapazitaetenErweitert.Equals(EntscheidungErweitert.JA) OrElse g_projekt.Einstellungen.SpeicherKapazitaetenErweitert.Equals(EntscheidungErweitert.GEMISCHT) Then
                    If Not m_neueKombis Is Nothing AndAlso Not ElectricLoadProfilLastprofil Is Nothing AndAlso Not ElectricLoadProfilLastprofil.getTagProfilKombinationen Is Nothing AndAlso Not infoPhotovoltaikErtrag Is Nothing Then
                        g_projekt.DataList_withOption = New DataList

                        For Each kombi As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen
                            Dim wr_mit_Speicher As Boolean
                            wr_mit_Speicher = False
                            For Each vw As Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                                If vw.Wechselrichter.IstHybrid OrElse (Not DirectCast(vw.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher Is Nothing AndAlso DirectCast(vw.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher.Count > 0) Then
                                    wr_mit_Speicher = True
                                    konsistenzLastgangGemischt = True
                                End If
                            Next

                            ' A getSpeicherverlauf result from the simulation counts as storage
                            ' even when no inverter in the combination is storage-capable.
                            If Not kombi.getSpeicherverlauf() Is Nothing Then
                                wr_mit_Speicher = True
                                konsistenzLastgangGemischt = True
                            End If

                            If wr_mit_Speicher Then
                                g_projekt.DataList_withOption.add_check_Kombination(kombi, False)
                            End If
                        Next

                        ' If no combination qualified, extended storage capacities fall back to
                        ' NEIN, and DataList_withOption remains a new, empty list.
                        If konsistenzLastgangGemischt = False Then
                            g_projekt.Einstellungen.SpeicherKapazitaetenErweitert = EntscheidungErweitert.NEIN
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is not rethrown. After the log flush the worker completes normally,
            ' and m_neueKombis and g_projekt keep whatever state had been reached.
            If Not logger Is Nothing Then
                logger.Flush()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Must run after the worker has filled m_neueKombis. A p_maxAnzahlKombinationen of
    ''' Integer.MaxValue means no cap.
    ''' </summary>
    Private Sub sortKombinationen(ByVal p_WunschWR_OR_Akku2 As Boolean, ByVal p_maxAnzahlKombinationen As Integer)
        If Not m_neueKombis Is Nothing AndAlso Not m_neueKombis.getKombinationen Is Nothing AndAlso m_neueKombis.getKombinationen.Count > 0 Then
            ' Runs only for a non-empty list. Each removal step returns a list that replaces
            ' m_neueKombis before sorting.
            m_neueKombis = remove_SolarEdgeAnzahlPhasenUnterschiedlich_mischen(m_neueKombis)
            m_neueKombis = remove_PlatinumWechselrichter_mischen(m_neueKombis)

            ' The setting selects the comparator. List.Sort is not stable, so combinations that
            ' compare equal may change order.
            If g_SettingsApplication.isExperteAuslegung_SolarEdgeMaxAnzahlPhasenUnterschiedlich Then
                m_neueKombis.getKombinationen.Sort(AddressOf CompareKombiNachSpeicherUndPR)
            Else
                m_neueKombis.getKombinationen.Sort(AddressOf CompareKombiNachSpeicherUndLV)
            End If

            ' Runs after sorting, so it sees the already ordered list.
            m_neueKombis = CType(Auslegung.ModPVScoutAllgemein.vereinzelneVorkommnisseRuasnehmen(m_neueKombis), DataList)
        End If

        If p_maxAnzahlKombinationen <> Integer.MaxValue Then
            If Not m_neueKombis Is Nothing AndAlso Not m_neueKombis.getKombinationen Is Nothing AndAlso m_neueKombis.getKombinationen.Count > p_maxAnzahlKombinationen Then
                ' Trimming only happens when the list exceeds the cap. Example: 250 combinations
                ' with a cap of 100 go through KomProSegment, while 80 combinations are left as
                ' they are.
                m_neueKombis = CType(KomProSegment(m_neueKombis, p_maxAnzahlKombinationen), DataList)
            End If
        End If

        '//-----------------------------------------

        Dim optimierer As DCOptimizer

        If Not g_projekt.Einstellungen Is Nothing Then
            ' Optimizer stages are attached only for the P_3TH type, and only after sorting and
            ' trimming, so only the remaining combinations are changed.
            If g_projekt.Einstellungen.OptimiereVorgabe_SolarEdge_DCOptimiererTyp.Equals(SolarEdgeDCOptimizertyp.P_3TH) Then
                If Not m_neueKombis Is Nothing AndAlso Not m_neueKombis.getKombinationen Is Nothing AndAlso m_neueKombis.getKombinationen.Count > 0 Then
                    optimierer = CType(getAnyArtikel(""), DCOptimizer)

                    ' If the article lookup yields Nothing, no circuit receives a stage.
                    If Not optimierer Is Nothing Then
                        For Each kombi As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen
                            For Each verschaltungItem As Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                                ' Any existing stage on every circuit is replaced. ModuleProString
                                ' is copied from the circuit's AnzahlModule, e.g. 12 modules give
                                ' ModuleProString 12.
                                verschaltungItem.Stufe = New Auslegung.Stufe.DCOptimierer
                                verschaltungItem.Stufe.Optimierer = optimierer
                                verschaltungItem.Stufe.ModuleProString = CInt(verschaltungItem.AnzahlModule)
                                ' Compatibility is checked after the new stage is assigned. An
                                ' incompatible circuit ends with no stage at all, not with its
                                ' earlier one.
                                If Not verschaltungItem.istOptimiererKompatibel Then
                                    verschaltungItem.Stufe.Optimierer = Nothing
                                    verschaltungItem.Stufe = Nothing
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        End If
    End Sub

#End Region '// Member Methoden

End Module
