' Helpers for photovoltaic system design that read the global project `g_projekt`. They fetch the
' current load profile, set up and run the inverter combination search, and filter or trim
' combination lists. They also check inverter battery suitability, evaluate storage units against
' one combination and filter combinations by nominal power. `calcKombination` stores its search
' result in the module field `m_neueKombis`. The list filters return Nothing for empty or missing
' input and otherwise build new lists; most of them hold copies of the kept combinations.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Sprache
Imports PVscout.Druck
Imports PVscout.Wirtschaftlichkeit
Imports Galnelio.Forms
Imports PVscout.Auslegung
Imports PVscout.Forms
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung.Enum
Imports Galnelio.Batterie
Imports Galnelio.Verschattung
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Auslegung.MehrereDaecher
Imports Galnelio.Auslegung.Kombination
Imports PVscout.Artikel
Imports PVscout.Web
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Auflastberechnung
Imports Galnelio.Serialisation
Imports Galnelio.Practices

Partial Public Module ModPVscout

    ''' <summary>
    ''' Starts from the project's own load profile and, for a synthetic profile type, replaces it
    ''' with one generated from the stored profile data and the annual consumption. Returns Nothing
    ''' when there is no profile or it has no values. With `p_Bearbeitet` the caller gets a new
    ''' object built with `Lastgangfaktor`; otherwise it gets the same instance that came from the
    ''' project or the generator.
    ''' </summary>
    Public Function getAktuellenLastgang(p_Bearbeitet As Boolean) As Lastprofil_Data
        Dim l_aktuellerLastgang As Lastprofil_Data

        l_aktuellerLastgang = g_projekt.getAktuellenLastgang

        ' For the synthetic case `LastprofilDaten` must deserialize to a `Profil`, otherwise the
        ' cast throws before `GetLastprofil` is reached.
        If g_projekt.Lastgangtyp <> String.Empty AndAlso g_projekt.Lastgangtyp = LastgangTyp.SynthetischesProfil.ToString Then
            l_aktuellerLastgang = CType(CType(Deserialisieren(GetType(Profil), g_projekt.LastprofilDaten), Profil).GetLastprofil(g_projekt.Jahresverbrauch), Lastprofil_Data)
        End If

        ' The Energybase case reads the same project profile already loaded on the first
        ' assignment, so the result is the same as for any other non-synthetic type.
        If g_projekt.Lastgangtyp <> String.Empty AndAlso g_projekt.Lastgangtyp = LastgangTyp.EnergybaseProfil.ToString Then
            l_aktuellerLastgang = g_projekt.getAktuellenLastgang
        End If

        If l_aktuellerLastgang Is Nothing OrElse l_aktuellerLastgang.Werte Is Nothing Then
            Return Nothing
        ElseIf p_Bearbeitet Then
            Return New Lastprofil_Data(l_aktuellerLastgang, CDbl(g_projekt.Lastgangfaktor))
        Else
            Return l_aktuellerLastgang
        End If

    End Function

    ''' <summary>
    ''' `paramKombination` must be an `UebergabeParameter_getKombinationen`, or every cast here
    ''' throws. The steps fill its inverters, design variants and optional DC optimizer settings.
    ''' Only then is `getKombinationen` called, so all settings have to be in place before the last
    ''' line.
    ''' </summary>
    Private Sub calcKombination(paramKombination As Object, tmpListeWechselrichter As List(Of PVscout.Artikel.Wechselrichter))


        CType(paramKombination, UebergabeParameter_getKombinationen).m_Wechselrichter = getElektrikIWechselrichterVonList(tmpListeWechselrichter)

        ' The limit of 20 for equal module counts in the flat table is set only when exactly one
        ' inverter is passed. With several inverters the parameter keeps whatever limit it already
        ' had.
        If CType(paramKombination, UebergabeParameter_getKombinationen).m_Wechselrichter IsNot Nothing AndAlso CType(paramKombination, UebergabeParameter_getKombinationen).m_Wechselrichter.Count = 1 Then
            CType(paramKombination, UebergabeParameter_getKombinationen).m_MaxAnzahlGleicherModulanzahlenInFlacherTabelle = 20
        End If

        CType(paramKombination, UebergabeParameter_getKombinationen).Uebergabe_getVerschaltungen.m_AuselgungsVariante = getAuslegungsVarianteList(tmpListeWechselrichter)
        ' The DC optimizer delegate is attached only when at least one design variant requires an
        ' optimizer.
        If CType(paramKombination, UebergabeParameter_getKombinationen).Uebergabe_getVerschaltungen.m_AuselgungsVariante IsNot Nothing AndAlso
            CType(paramKombination, UebergabeParameter_getKombinationen).Uebergabe_getVerschaltungen.m_AuselgungsVariante.ContainsValue(AuslegungsVariante.MitDCOptimierer) Then


            CType(paramKombination, UebergabeParameter_getKombinationen).Uebergabe_getVerschaltungen.m_getDCOptimierer = New Galnelio.Auslegung.Module.Suche.DCOptimierer(AddressOf DCOptimierer)

            ' Only when the project filter names an optimizer type are optimizers loaded and both
            ' search limits multiplied by ten. For example, a loop limit of 200 becomes 2000.
            If g_projekt.FilterWechselrichter IsNot Nothing AndAlso g_projekt.FilterWechselrichter.DCOptimizerTyp IsNot Nothing Then
                CType(paramKombination, UebergabeParameter_getKombinationen).Uebergabe_getVerschaltungen.m_listeVonDCOptmierer = getElektrikIDCOptimierer(g_projekt.FilterWechselrichter.DCOptimizerTyp)

                CType(paramKombination, UebergabeParameter_getKombinationen).m_MaxAnazahlSchleifendurchlaeufe *= 10
                CType(paramKombination, UebergabeParameter_getKombinationen).m_MaxAnzahlErgebnisseProFunktion *= 10
            End If

        End If

        m_neueKombis = getKombinationen(paramKombination)


    End Sub

    ''' <summary>
    ''' Drops any combination that mixes Platinum and non-Platinum inverters and keeps copies of the
    ''' rest. All-Platinum keeps, no-Platinum keeps, Platinum plus another inverter drops. Every
    ''' inverter must be a `PVscout.Artikel.Wechselrichter`, or the cast throws.
    ''' </summary>
    Private Function remove_PlatinumWechselrichter_mischen(ByRef p_kombi As Galnelio.Auslegung.Kombination.DataList) As Galnelio.Auslegung.Kombination.DataList

        Dim l_result As Galnelio.Auslegung.Kombination.DataList
        Dim l_hasToDelete As Boolean = False
        Dim lVerschaltung As Galnelio.Auslegung.Verschaltung = Nothing

        If p_kombi Is Nothing OrElse p_kombi.getKombinationen Is Nothing OrElse p_kombi.getKombinationen.Count < 1 Then
            Return Nothing
        End If
        l_result = New Galnelio.Auslegung.Kombination.DataList
        For Each l_kombinatonData As Galnelio.Auslegung.Kombination.Data In p_kombi.getKombinationen
            ' Both flags are reset for each combination so one mixed entry cannot affect the next.
            l_hasToDelete = False
            Dim l_has100Kseqi As Boolean = False
            For Each lVerschaltung In l_kombinatonData.getVerschaltungen(False)
                If CType(lVerschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).IsPlatinumWR Then
                    l_has100Kseqi = True
                Else
                    l_hasToDelete = True
                End If
            Next
            ' A combination is dropped only when both flags are set. For example, connections with
            ' inverter types {Platinum, other} set both flags and are removed.
            If Not l_hasToDelete OrElse Not l_has100Kseqi Then
                l_result.Add(l_kombinatonData.Copy)
            End If
        Next
        Return l_result

    End Function

    ''' <summary>
    ''' Drops combinations that contain both a single-phase and a three-phase SolarEdge inverter.
    ''' Non-SolarEdge inverters and any other phase count leave both flags unchanged, so such
    ''' combinations are kept as copies.
    ''' </summary>
    Private Function remove_SolarEdgeAnzahlPhasenUnterschiedlich_mischen(ByRef p_kombi As Galnelio.Auslegung.Kombination.DataList) As Galnelio.Auslegung.Kombination.DataList
        Dim l_result As Galnelio.Auslegung.Kombination.DataList
        Dim l_hasEineSolarEdge1Phase As Boolean = False
        Dim lVerschaltung As Galnelio.Auslegung.Verschaltung = Nothing

        If p_kombi Is Nothing OrElse p_kombi.getKombinationen Is Nothing OrElse p_kombi.getKombinationen.Count < 1 Then
            Return Nothing
        End If
        l_result = New Galnelio.Auslegung.Kombination.DataList
        For Each l_kombinatonData As Galnelio.Auslegung.Kombination.Data In p_kombi.getKombinationen
            l_hasEineSolarEdge1Phase = False
            Dim l_hasEineSolarEge3Phase As Boolean = False
            For Each lVerschaltung In l_kombinatonData.getVerschaltungen(False)
                If CType(lVerschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).IsSolarEdgeWR Then
                    If lVerschaltung.Wechselrichter.getAnzPhasen = 3 Then
                        l_hasEineSolarEge3Phase = True
                    End If
                    If lVerschaltung.Wechselrichter.getAnzPhasen = 1 Then
                        l_hasEineSolarEdge1Phase = True
                    End If
                End If
            Next
            If Not l_hasEineSolarEge3Phase OrElse Not l_hasEineSolarEdge1Phase Then
                l_result.Add(l_kombinatonData.Copy)
            End If
        Next
        Return l_result
    End Function


    ''' <summary>
    ''' Kürzt die Kombinationen auf die maximal erlaubte Anzahl.
    ''' </summary>
    ''' <param name="p_kombi">Die Kombinationen</param>
    ''' <param name="p_AnzahlMaxKombinationen">Wie viel Kombinationen sind max. erlaubt</param>
    ''' <returns>die Kominationen</returns>
    Private Function remove_Kombinationen(p_kombi As Object, p_AnzahlMaxKombinationen As Integer) As Galnelio.Auslegung.Kombination.DataList
        Dim cnt As Integer
        Dim l_neueKombi As Galnelio.Auslegung.Kombination.DataList
        Dim l_kombiData As Galnelio.Auslegung.Kombination.Data

        If p_kombi Is Nothing OrElse CType(p_kombi, Galnelio.Auslegung.Kombination.DataList).getKombinationen Is Nothing OrElse CType(p_kombi, Galnelio.Auslegung.Kombination.DataList).getKombinationen.Count < 1 Then
            Return Nothing
        End If

        l_neueKombi = New Galnelio.Auslegung.Kombination.DataList
        cnt = 0
        ' Copies combinations in list order and stops once `cnt` reaches the maximum. With a
        ' maximum of 3 and 5 entries, the first 3 are returned. A maximum of 0 or below never
        ' matches `cnt`, so every entry is copied.
        For Each l_kombiData In CType(p_kombi, Galnelio.Auslegung.Kombination.DataList).getKombinationen
            l_neueKombi.Add(l_kombiData.Copy)

            cnt += 1
            If cnt = p_AnzahlMaxKombinationen Then
                Exit For
            End If
        Next
        Return l_neueKombi
    End Function

    ''' <summary>
    ''' Returns True only if the combination has at least one connection and each connection's
    ''' inverter has `BatterieFaehig` equal to the fixed literal. A missing combination or an empty
    ''' connection list yields False. The loop stops at the first inverter that does not match.
    ''' </summary>
    Private Function CheckAkkuTauglich(p_Kombination As Object) As Boolean


        Dim l_result As Boolean = True
        Dim l_verschaltung As Galnelio.Auslegung.Verschaltung

        If p_Kombination Is Nothing OrElse CType(p_Kombination, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False) Is Nothing OrElse CType(p_Kombination, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False).Count = 0 Then
            Return False
        End If

        For Each l_verschaltung In CType(p_Kombination, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
            If CType(l_verschaltung.Wechselrichter, Galnelio.Artikel.Wechselrichter).BatterieFaehig = "<batteriefaehig>" Then
            Else
                l_result = False
                Exit For
            End If

        Next
        Return l_result
    End Function

    ''' <summary>
    ''' Computes the generation profile once from `p_Item`, then evaluates each storage unit on its
    ''' own. Each run uses a fresh copy of the combination and a one-element storage list. In
    ''' self-consumption mode the target self-consumption value is passed with -1 for autarky;
    ''' otherwise the autarky value is passed with -1 for self-consumption. The matching result
    ''' getter is used in each case. Null results are skipped, so the returned list can be shorter
    ''' than `p_Akkuliste`.
    ''' </summary>
    Private Function GetGewaehlteKombinationMitPVSpeicher(p_Lastgang As Object,
                                                       p_Akkuliste As List(Of Galnelio.Interface.Elektrik.IPvSpeicher),
                                                         p_WetterDaten As System.Tuple(Of Dictionary(Of String, List(Of Double)), Dictionary(Of String, List(Of Double))),
                                                       p_Item As Object, p_EinstrahlungsHaeufigkeiten As Dictionary(Of String, List(Of Integer)),
                                                       p_Temperaturen As Dictionary(Of String, List(Of Double)),
                                                       p_DachInfoListe As List(Of DachInfo), p_Lastprofil_Eigenverbrauch As Boolean,
                                                       ByVal p_Lastprofil_AutarkiequoteWert As Double,
                                                       ByVal p_Lastprofil_EigenverbrauchWert As Double,
                                                       ByVal p_ZeitschritteinheitMinuten As Double, ByVal p_MultiThreadIntern As Boolean) As List(Of Galnelio.Auslegung.Kombination.Data)

        Dim l_Erzeugunglastrgang As List(Of Double) = GetErzeugungslastgang(CType(p_Item, Galnelio.Auslegung.Kombination.Data))
        Dim l_liste = New List(Of Galnelio.Auslegung.Kombination.Data)
        For Each l_akku As Galnelio.Interface.Elektrik.IPvSpeicher In p_Akkuliste

            Dim l_listAkku As New List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
            Dim l_Verluste As Double = 0

            l_listAkku.Add(l_akku)
            Dim lKombi As Galnelio.Auslegung.Kombination.Data = Nothing
            Dim lhasWr100 As Boolean = False


            If p_Lastprofil_Eigenverbrauch Then
                ' The copy keeps each storage calculation from changing `p_Item`, so every storage
                ' unit is compared against the same starting combination.
                Dim lBaa As New Galnelio.Auslegung.Kombination.BerechneAkku(CType(p_Item, Galnelio.Auslegung.Kombination.Data).Copy, l_Erzeugunglastrgang, l_listAkku, p_ZeitschritteinheitMinuten, CType(p_Lastgang, Lastprofil_Data), p_Lastprofil_EigenverbrauchWert, -1, p_MultiThreadIntern, l_Verluste, lhasWr100)
                lBaa.Berechne()
                lKombi = lBaa.GetErgebnisEigenverbrauchsQuote(VerbraucherArt.Gesamtverbraucher)
            Else
                Dim lBaa As New Galnelio.Auslegung.Kombination.BerechneAkku(CType(p_Item, Galnelio.Auslegung.Kombination.Data).Copy, l_Erzeugunglastrgang, l_listAkku, p_ZeitschritteinheitMinuten, CType(p_Lastgang, Lastprofil_Data), -1, p_Lastprofil_AutarkiequoteWert, p_MultiThreadIntern, l_Verluste, lhasWr100)
                lBaa.Berechne()
                lKombi = lBaa.GetErgebnisAutakieGrad(VerbraucherArt.Gesamtverbraucher)
            End If

            ' For this one article number the storage unit is removed from the result, but the
            ' combination is still added to the list. The storage object must implement
            ' `IArtikel`, or the cast throws.
            If l_akku IsNot Nothing AndAlso lKombi IsNot Nothing AndAlso CType(l_akku, Galnelio.Interface.Artikel.IArtikel).Artikelnummer = "174240" Then
                lKombi.PVSpeicher = Nothing
            End If

            If lKombi IsNot Nothing Then
                l_liste.Add(lKombi)
            End If

        Next

        Return l_liste

    End Function

    ''' <summary>
    ''' When the power restriction is enabled, keeps combinations whose `Pnenn(False)` lies within
    ''' the project's minimum and maximum, bounds included. For example, with bounds 10 and 30, a
    ''' value of 30 is kept and 31 is dropped. The kept items are the same objects, not copies. If
    ''' nothing matches the result is Nothing rather than an empty list. When the restriction is
    ''' off, the input is returned unchanged.
    ''' </summary>
    Private Function FiltereKombinationNachLeistung(p_liste) As Galnelio.Auslegung.Kombination.DataList
        Dim l_res As Galnelio.Auslegung.Kombination.DataList

        If CBool(g_projekt.RestMaxLeisgungsBlindleistung) Then
            Dim lItem As Galnelio.Auslegung.Kombination.Data
            l_res = Nothing
            For Each lItem In CType(p_liste, Galnelio.Auslegung.Kombination.DataList).getKombinationen
                If lItem.Pnenn(False) >= CDbl(g_projekt.MinLeisgungsBlindleistung) AndAlso lItem.Pnenn(False) <= CDbl(g_projekt.MaxLeisgungsBlindleistung) Then
                    If l_res Is Nothing Then
                        l_res = New Galnelio.Auslegung.Kombination.DataList
                    End If

                    l_res.Add(lItem)
                End If

            Next
            Return l_res
        Else
            Return p_liste
        End If


    End Function


End Module
