' The single-article lookups of g_dlgMain_holeArtiklemitArtikelnummer (modPVscout.51): one catalogue each,
' by article number, handed on to the catalogue getters (the bridges of ModPVscout.80 where there is one)
' and cast to the common article type with the makers' ConvertXToMelvaToArtikel. Nothing when the
' catalogue holds no such number.
Partial Public Module ModPVscout

#Region "allgemeine Kataloge"

    ''' <summary>
    ''' Each lookup in this region passes the article number unchanged to one catalogue getter and
    ''' only re-types what comes back; any searching, matching or caching by number is done inside
    ''' the getter, not here.
    ''' </summary>
    Public Function holePVmodul(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' The CType gives callers the common Galnelio.Artikel.Artikel type, so code that works
        ' through any catalogue in turn can treat a PV module like every other hit.
        Return CType(getPVModulsFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeWechselrichter(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' No CType here: the result of getWechselrichterAusDB is returned as it comes. The same
        ' holds for holeDCOptimizer, holeEnergiespeicher and holeSonstigenArtikel below.
        Return getWechselrichterAusDB(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Inverter packages have their own getter, separate from the one holeWechselrichter asks, so
    ''' the two lookups search different catalogues.
    ''' </summary>
    Public Function holeWRpaket(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getWechselrichterpaketeFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' Connections, DC disconnectors, cables, module distributors and monitoring follow one
    ''' pattern: one getter per catalogue, the number passed through, the result cast to Artikel.
    ''' </summary>
    Public Function holeVerbindung(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getVerbindungFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeFreischalter(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDCFreischalterFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeDCOptimizer(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' As with holeWechselrichter, the optimizer getter's result is returned as it comes,
        ' without a CType.
        Return getDCOptimizerAusDB(p_Artikelnummer)
    End Function

    Public Function holeKabel(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getKabelSteckeFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeModulverteiler(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getModulverteilerFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holePVscoutMonitoring(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getMonitoringFromDatenbank(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeEnergiespeicher(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return getAkkuAusDB(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Any other article of the program's article catalogue (getArtikelAusDB).
    ''' </summary>
    Public Function holeSonstigenArtikel(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' The summary above already names the catalogue; like holeWechselrichter, this returns the
        ' getter's result directly.
        Return getArtikelAusDB(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Hooks, clamps, rails and substructures of the general catalogue use the getters ending in
    ''' _AusDB. The maker regions further down ask their own getters for the same kinds of part.
    ''' </summary>
    Public Function holeDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseHaken_AusDB(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseKlemmen_AusDB(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseSchienen_AusDB(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseUnterkonstruktion_AusDB(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' Stands come from getDatabaseUnterkonstruktion_Stuetze, a getter separate from the
    ''' getDatabaseUnterkonstruktion_AusDB that holeUnterkonstruktion asks.
    ''' </summary>
    Public Function holeStuetze(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseUnterkonstruktion_Stuetze(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

#End Region

#Region "Velterex"

    ''' <summary>
    ''' This is the only lookup in this file with a second parameter. p_inclIgnoreArtikel goes
    ''' unchanged to getDatabaseHaken_Velterex, so every caller must supply it.
    ''' </summary>
    Public Function holeVelterexDachhaken(ByVal p_Artikelnummer As String, ByVal p_inclIgnoreArtikel As Boolean) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseHaken_Velterex(p_Artikelnummer, p_inclIgnoreArtikel), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeVelterexKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseKlemmen_Velterex(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeVelterexSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseSchienen_Velterex(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' For Velterex, the substructure lookup asks getDatabaseSonstiges_Velterex, not a getter named
    ''' for substructures. A change to which Velterex catalogue backs substructures has to be made
    ''' here.
    ''' </summary>
    Public Function holeVelterexUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(getDatabaseSonstiges_Velterex(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

#End Region

#Region "Calnovia"

    ''' <summary>
    ''' From here on the maker catalogues return their own record types. Each result is handed
    ''' straight to the maker's ConvertXToMelvaToArtikel to get the common article; this wrapper
    ''' adds no test of its own first.
    ''' </summary>
    Public Function holeCalnoviaSchraube(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankCalnovia.ConvertCalnoviaSchraubeToMelvaToArtikel(getDatabaseSchrauben_Calnovia(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' Hooks, clamps, rails and substructures follow the screw pattern: getter by number, then the
    ''' matching Calnovia converter from ModDatenbankCalnovia.
    ''' </summary>
    Public Function holeCalnoviaDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankCalnovia.ConvertCalnoviaHackenToMelvaToArtikel(getDatabaseHaken_Calnovia(p_Artikelnummer))
    End Function

    Public Function holeCalnoviaKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankCalnovia.ConvertCalnoviaKlemmeToMelvaToArtikel(getDatabaseKlemmen_Calnovia(p_Artikelnummer))
    End Function

    Public Function holeCalnoviaSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankCalnovia.ConvertCalnoviaSchieneToMelvaToArtikel(getDatabaseSchienen_Calnovia(p_Artikelnummer))
    End Function

    Public Function holeCalnoviaUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankCalnovia.ConvertCalnoviaUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_Calnovia(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' Calnovia's further catalogues, in the order the search asks them: its article list, its
    ''' roof-construction articles, its stands, its article lookup by number. Calnovia keeps no
    ''' catalogue beyond these, so 5 to 9 find nothing.
    ''' </summary>
    Public Function holeCalnoviaArtikel1(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' Lookups 1, 2 and 4 cast the getter's result with CType, as in the general catalogues,
        ' instead of calling a converter. Their getters are called on ModDatenbankCalnovia by
        ' name.
        Return CType(ModDatenbankCalnovia.getDatabaseArtikelCalnovia(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeCalnoviaArtikel2(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    Public Function holeCalnoviaArtikel3(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' Of the numbered Calnovia lookups, only the stands go through a converter
        ' (ConvertCalnoviaStuetzeToMelvaToArtikel) rather than a cast.
        Return ModDatenbankCalnovia.ConvertCalnoviaStuetzeToMelvaToArtikel(ModDatenbankCalnovia.getDatabaseStuetzenCalnovia(p_Artikelnummer))
    End Function

    Public Function holeCalnoviaArtikel4(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return CType(ModDatenbankCalnovia.getDatabaseCalnoviaArtikel(p_Artikelnummer), Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' Lookups 5 to 9 never read p_Artikelnummer and return Nothing for any input, Nothing and
    ''' empty text included. A caller that asks slot after slot gets no hit from them and goes on.
    ''' </summary>
    Public Function holeCalnoviaArtikel5(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeCalnoviaArtikel6(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeCalnoviaArtikel7(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeCalnoviaArtikel8(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeCalnoviaArtikel9(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

#End Region

#Region "rallatix (mptec)"

    ''' <summary>
    ''' The rallatix lookups are named holemptec…, but they ask the getters ending in _RALLATIX and
    ''' the converters in ModDatenbankRALLATIX. A search by either name finds only part of this
    ''' region.
    ''' </summary>
    Public Function holemptecSchraube(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXSchraubeToMelvaToArtikel(getDatabaseSchrauben_RALLATIX(p_Artikelnummer))
    End Function

    Public Function holemptecDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXHackenToMelvaToArtikel(getDatabaseHaken_RALLATIX(p_Artikelnummer))
    End Function

    Public Function holemptecKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXKlemmeToMelvaToArtikel(getDatabaseKlemmen_RALLATIX(p_Artikelnummer))
    End Function

    Public Function holemptecSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXSchieneToMelvaToArtikel(getDatabaseSchienen_RALLATIX(p_Artikelnummer))
    End Function

    Public Function holemptecUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_RALLATIX(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' The stand getter is called qualified as ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX,
    ''' while the other rallatix getters are called unqualified. Its result goes through
    ''' ConvertRALLATIXStuetzenToMelvaToArtikel.
    ''' </summary>
    Public Function holemptecStuetze(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankRALLATIX.ConvertRALLATIXStuetzenToMelvaToArtikel(ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' rallatix keeps no catalogue beyond screws, hooks, clamps, rails, substructures and stands,
    ''' so its numbered article lookups find nothing.
    ''' </summary>
    Public Function holemptecArtikel1(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holemptecArtikel2(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holemptecArtikel3(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holemptecArtikel4(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holemptecArtikel5(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

#End Region

#Region "Renvotro"

    ''' <summary>
    ''' Renvotro's getters end in _Standard and its converters sit in
    ''' Renvotro.Datenbank.ModDatenbank without a maker prefix. A change to Renvotro's record types
    ''' has to match those converters.
    ''' </summary>
    Public Function holeRenvotroSchraube(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Renvotro.Datenbank.ModDatenbank.ConvertSchraubeToMelvaToArtikel(getDatabaseSchrauben_Standard(p_Artikelnummer))
    End Function

    Public Function holeRenvotroDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Renvotro.Datenbank.ModDatenbank.ConvertHackenToMelvaToArtikel(getDatabaseHaken_Standard(p_Artikelnummer))
    End Function

    Public Function holeRenvotroKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Renvotro.Datenbank.ModDatenbank.ConvertKlemmeToMelvaToArtikel(getDatabaseKlemmen_Standard(p_Artikelnummer))
    End Function

    Public Function holeRenvotroSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Renvotro.Datenbank.ModDatenbank.ConvertSchieneToMelvaToArtikel(getDatabaseSchienen_Standard(p_Artikelnummer))
    End Function

    Public Function holeRenvotroUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Renvotro.Datenbank.ModDatenbank.ConvertUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_Standard(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' Renvotro keeps no catalogue beyond screws, hooks, clamps, rails and substructures, so its
    ''' numbered article lookups find nothing.
    ''' </summary>
    Public Function holeRenvotroArtikel1(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel2(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel3(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel4(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel5(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel6(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    Public Function holeRenvotroArtikel7(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

#End Region

#Region "Zenlalio, Lanvotra, IXRATEC, welvinex, SelraRio"

    ''' <summary>
    ''' The Zenlalio lookups pair getDatabaseX_Zenlalio with
    ''' ModDatenbankZenlalio.ConvertZenlalioXToMelvaToArtikel for screws, hooks, clamps, rails and
    ''' substructures alike.
    ''' </summary>
    Public Function holeZenlalioSchraube(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankZenlalio.ConvertZenlalioSchraubeToMelvaToArtikel(getDatabaseSchrauben_Zenlalio(p_Artikelnummer))
    End Function

    Public Function holeZenlalioDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankZenlalio.ConvertZenlalioHackenToMelvaToArtikel(getDatabaseHaken_Zenlalio(p_Artikelnummer))
    End Function

    Public Function holeZenlalioKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankZenlalio.ConvertZenlalioKlemmeToMelvaToArtikel(getDatabaseKlemmen_Zenlalio(p_Artikelnummer))
    End Function

    Public Function holeZenlalioSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankZenlalio.ConvertZenlalioSchieneToMelvaToArtikel(getDatabaseSchienen_Zenlalio(p_Artikelnummer))
    End Function

    Public Function holeZenlalioUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankZenlalio.ConvertZenlalioUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_Zenlalio(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' The Lanvotra and IXRATEC lookups below have the same getter-then-converter shape, each with
    ''' its own ModDatenbank module and converters named after the maker.
    ''' </summary>
    Public Function holeLanvotraDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankLanvotra.ConvertLanvotraHackenToMelvaToArtikel(getDatabaseHaken_Lanvotra(p_Artikelnummer))
    End Function

    Public Function holeLanvotraKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankLanvotra.ConvertLanvotraKlemmeToMelvaToArtikel(getDatabaseKlemmen_Lanvotra(p_Artikelnummer))
    End Function

    Public Function holeLanvotraSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankLanvotra.ConvertLanvotraSchieneToMelvaToArtikel(getDatabaseSchienen_Lanvotra(p_Artikelnummer))
    End Function

    Public Function holeLanvotraUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankLanvotra.ConvertLanvotraUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_Lanvotra(p_Artikelnummer))
    End Function

    Public Function holeIXRATECDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankIXRATEC.ConvertIXRATECHackenToMelvaToArtikel(getDatabaseHaken_IXRATEC(p_Artikelnummer))
    End Function

    Public Function holeIXRATECKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankIXRATEC.ConvertIXRATECKlemmeToMelvaToArtikel(getDatabaseKlemmen_IXRATEC(p_Artikelnummer))
    End Function

    Public Function holeIXRATECSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankIXRATEC.ConvertIXRATECSchieneToMelvaToArtikel(getDatabaseSchienen_IXRATEC(p_Artikelnummer))
    End Function

    Public Function holeIXRATECUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankIXRATEC.ConvertIXRATECUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_IXRATEC(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' The method names are written holewelvinex… in lower case, while the getters and the
    ''' converter module are written Welvinex. A name search has to allow for both spellings.
    ''' </summary>
    Public Function holewelvinexDachhaken(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankWelvinex.ConvertWelvinexHackenToMelvaToArtikel(getDatabaseHaken_Welvinex(p_Artikelnummer))
    End Function

    Public Function holewelvinexKlemme(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankWelvinex.ConvertWelvinexKlemmeToMelvaToArtikel(getDatabaseKlemmen_Welvinex(p_Artikelnummer))
    End Function

    Public Function holewelvinexSchiene(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankWelvinex.ConvertWelvinexSchieneToMelvaToArtikel(getDatabaseSchienen_Welvinex(p_Artikelnummer))
    End Function

    Public Function holewelvinexUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankWelvinex.ConvertWelvinexUnterkonstruktionToMelvaToArtikel(getDatabaseUnterkonstruktion_Welvinex(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' The converter is named ConvertSelraRioUnterkonstuktionToMelvaToArtikel, so a text search for
    ''' "Unterkonstruktion" does not find this call.
    ''' </summary>
    Public Function holeSelraRioUnterkonstruktion(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankSelraRio.ConvertSelraRioUnterkonstuktionToMelvaToArtikel(getDatabaseUnterkonstruktion_SelraRio(p_Artikelnummer))
    End Function

    ''' <summary>
    ''' As with rallatix, the SelraRio stand getter is called on its module, ModDatenbankSelraRio,
    ''' and its result is converted rather than cast.
    ''' </summary>
    Public Function holeSelraRioStuetze(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModDatenbankSelraRio.ConvertSelraRioStuetzeToMelvaToArtikel(ModDatenbankSelraRio.getDatabaseStuetzenSelraRio(p_Artikelnummer))
    End Function

#End Region

End Module
