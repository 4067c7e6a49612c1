' Turns a string-wiring combination into one detail record per string and then writes those
' records into the roof's PV modules, moving from module to module in one of four directions.
' erzeugeStrangVerschaltungKombinationsDetails numbers the strings across all inverters and groups
' the records by terminal index. strangVerschaltungSchreibeKombination takes one such list and,
' for each record, asks a direction-specific finder for the next module, up to the record's module
' count. Each finder returns a first module when given Nothing; otherwise it looks up candidates
' around the current module. It prefers a candidate whose edge gap is within 0.05 m and otherwise
' falls back to the nearest by rounded distance. The current module is carried from one string to
' the next, so each new string continues where the previous one stopped.
Imports Galnelio.Dachzeichnung.Data

Namespace Data
Partial Public Class Dachzeichnung
	Implements System.Xml.Serialization.IXmlSerializable



#Region "Schreiben von Kombinations-Strangverschaltung in die PV-Module des Daches"


    ''' <summary>
    ''' Builds the per-string records keyed by each terminal's InterneVerschaltungsIndex, counting
    ''' strings in the order inverters and their terminals are enumerated. Example: inverter 0 has a
    ''' terminal with 2 strings and inverter 1 has one with 1 string. The records then get
    ''' StrangFortlaufend 1, 2, 3, strangWr 0, 1, 0 and wrNummer 0, 0, 1.
    ''' </summary>
    Public Shared Function erzeugeStrangVerschaltungKombinationsDetails(ByVal p_kombination As [Interface].Strangverschaltung.Kombination.IData) As SortedList(Of Integer, List(Of stangVerschaltungKombinationsDetailObjekt))
        ' SortedList keeps the keys in ascending index order, whatever order the terminals arrive
        ' in.
        Dim result As New SortedList(Of Integer, List(Of stangVerschaltungKombinationsDetailObjekt))

        ' Running string number over the whole combination, 1-based once incremented; it also
        ' selects the string's colour.
        Dim strangFortlaufend As Integer = 0
        ' 0-based position of a string within the current inverter.
        Dim strangWR As Integer = 0
        ' 0-based inverter index.
        Dim zaehlerWRs As Integer = 0
        ' A Nothing combination yields an empty list, not Nothing.
        If Not p_kombination Is Nothing Then
            Dim aktuelleWS As Integer = 0
            If Not p_kombination Is Nothing Then

                ' The palette is indexed with strangFortlaufend - 1, so berechneFarben must return
                ' at least as many colours as strings counted below, or the List indexer throws.
                Dim vlFarben As New List(Of System.Drawing.Color)
                '-- Erzeugen der Farbpalette
                vlFarben = berechneFarben(p_kombination.AnzahlStraenge)


                '--
                '-- Schleife über alle WRs
                '--
                For Each verschaltung As [Interface].Strangverschaltung.IVerschaltung In p_kombination.Verschaltungen
                    ' Reset per Verschaltung so each inverter's strings count from 0 again.
                    strangWR = 0

                    '--
                    '-- Schleife über alle Anschlussklemm-Daten, und anhand dieser Information Durchnummerieren aller Stränge
                    '-- und erzeugen der Detail Objekte pro Strang
                    '--
                    For Each dataAnschlussklemme As [Interface].Strangverschaltung.Anschlussklemme.IData In verschaltung.Anschlussklemmen.Anschlussklemmen
                        ' Terminals that are Nothing or have zero strings or zero modules per
                        ' string are skipped and use up no string number, colour or strangWr slot.
                        If Not dataAnschlussklemme Is Nothing AndAlso dataAnschlussklemme.AnzahlStrings > 0 AndAlso dataAnschlussklemme.AnzahlModuleProString > 0 Then
                            Dim angeschlossen As Boolean = False

                            ' One record per string on this terminal; all strings of a terminal
                            ' share its module count.
                            For setAnschlussKlemmeStrings As Integer = 1 To dataAnschlussklemme.AnzahlStrings
                                strangFortlaufend += 1


                                '-- Anlegen des Detail-Objektes das in das Verschaltung-Objekt des jeweiligen Modules geschrieben wird
                                Dim detail As New stangVerschaltungKombinationsDetailObjekt
                                detail.anzahlModule = dataAnschlussklemme.AnzahlModuleProString
                                ' First string gets palette entry 0, the third string overall gets
                                ' entry 2, regardless of which inverter it belongs to.
                                detail.stangFarbe = vlFarben(strangFortlaufend - 1)
                                detail.StrangFortlaufend = strangFortlaufend
                                detail.strangWr = strangWR
                                detail.wechselRichter = verschaltung.Wechselrichter
                                detail.wrNummer = zaehlerWRs
                                ' Terminals sharing an InterneVerschaltungsIndex append to the
                                ' same list in enumeration order, so one list can mix strings from
                                ' several inverters.
                                If Not result.ContainsKey(dataAnschlussklemme.InterneVerschaltungsIndex) Then result.Add(dataAnschlussklemme.InterneVerschaltungsIndex, New List(Of stangVerschaltungKombinationsDetailObjekt))
                                result(dataAnschlussklemme.InterneVerschaltungsIndex).Add(detail)


                                strangWR += 1
                            Next
                        End If
                    Next


                    ' Counted for every Verschaltung, even one that contributed no record, so
                    ' wrNummer reflects the inverter's position in Verschaltungen.
                    zaehlerWRs += 1
                Next
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Schreibt eine anhand von Kombinationsdaten erzeugte Strang-Verschaltung in die PVModule des Daches
    ''' </summary>
    Public Shared Sub strangVerschaltungSchreibeKombination(ByVal p_strangVerschaltungKombinationsDetails As List(Of stangVerschaltungKombinationsDetailObjekt), _
                                                ByVal p_Richtung As Galnelio.Typ.Richtung, _
                                                ByVal p_ModuleGleicherAusrichtung As IList(Of PVModul), _
                                                ByVal p_PVModulLaenge_mm As Single, _
                                                ByVal p_PVModulBreite_mm As Single)
        ' Declared outside the string loop, so each string's search starts from the last module
        ' returned for the previous string; only while it is Nothing does a finder return a first
        ' module instead.
        Dim aktuellesModul As PVModul = Nothing
        ' IDs written during this call; a finder result already listed here is not written again,
        ' though that step still counts against the string's anzahlModule.
        Dim idStang As New List(Of Integer)

        '--
        '-- Schienen der Strangverschaltung in alle entsprechenden PV-Module
        '--
        For Each verschaltungsdetail As stangVerschaltungKombinationsDetailObjekt In p_strangVerschaltungKombinationsDetails
            ' True only for the first search step of each string and passed to the finder as its
            ' new-string flag.
            Dim erstes As Boolean = True
            ' 0-based place of the next written module within the string; it advances only on an
            ' actual write, so a string can end with fewer modules than anzahlModule.
            Dim anzahlModuleEinesStranges As Integer = 0
            ' Up to anzahlModule search steps per string, whether or not a step yields a module not
            ' yet written.
            For zaehlend As Integer = 1 To verschaltungsdetail.anzahlModule
                ' With no unwired module left, the search has nothing to find.
                If Not p_ModuleGleicherAusrichtung.Any(Function(m) Not m.IstStrangverschaltet()) Then Exit For
                ' UNTEN, OBEN, RECHTS and LINKS each select one finder; any other value leaves
                ' aktuellesModul unchanged, so that step writes nothing new. The finders take
                ' List(Of PVModul), so the IList argument is converted on each call and must be
                ' such a list at run time.
                Select Case p_Richtung
                    Case Galnelio.Typ.Richtung.UNTEN
                        aktuellesModul = getNextModulFuerStrangVonLinksUntenNachOben(aktuellesModul, erstes, p_PVModulLaenge_mm, p_PVModulBreite_mm, p_ModuleGleicherAusrichtung)
                    Case Galnelio.Typ.Richtung.OBEN
                        aktuellesModul = getNextModulFuerStrangVonLinksObenNachUnten(aktuellesModul, erstes, p_PVModulLaenge_mm, p_PVModulBreite_mm, p_ModuleGleicherAusrichtung)
                    Case Galnelio.Typ.Richtung.RECHTS
                        aktuellesModul = getNextModulFuerStrangVonRechtsUntenNachLinks(aktuellesModul, erstes, p_PVModulLaenge_mm, p_PVModulBreite_mm, p_ModuleGleicherAusrichtung)
                    Case Galnelio.Typ.Richtung.LINKS
                        aktuellesModul = getNextModulFuerStrangVonLinksUntenNachRechts(aktuellesModul, erstes, p_PVModulLaenge_mm, p_PVModulBreite_mm, p_ModuleGleicherAusrichtung)
                End Select
                ' Later steps of the same string pass False.
                erstes = False

                '-- Schreiben der Strangverschaltungsinformation in das PV-Modul
                If Not aktuellesModul Is Nothing AndAlso idStang.IndexOf(aktuellesModul.ID) < 0 Then
                    idStang.Add(aktuellesModul.ID)
                    ' The colour is stored as its ARGB integer, and anzahlModuleEinesStranges
                    ' gives the module's 0-based place in the string.
                    aktuellesModul.setStrangverschaltung(verschaltungsdetail.stangFarbe.ToArgb, _
                                                  verschaltungsdetail.StrangFortlaufend, _
                                                  verschaltungsdetail.wechselRichter, _
                                                  verschaltungsdetail.strangWr, _
                                                  verschaltungsdetail.wrNummer, _
                                                  anzahlModuleEinesStranges, _
                                                  p_Richtung)
                    anzahlModuleEinesStranges += 1
                End If
            Next
        Next
    End Sub



#Region "Ermitteln des nächsten PV-Modules"

    ''' <summary>
    ''' Finder for the UNTEN direction. Given Nothing it returns what
    ''' getErstesModulVonLinksUntenKeinBlindmodul yields. Otherwise it gathers four candidates
    ''' around the current module's lower-left corner: below, above, right neighbour and a
    ''' blind-module candidate. It picks one first by edge gap, then by distance, and may return
    ''' Nothing. p_Modul must be a PVModul, because it is cast with DirectCast further down.
    ''' </summary>
    Private Shared Function getNextModulFuerStrangVonLinksUntenNachOben(ByVal p_Modul As Object, ByVal p_NeuerStrang As Boolean, ByVal p_PVModul_Laenge_mm As Single, ByVal p_PVModul_Breite_mm As Single, ByVal p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul
        Dim abstandO As Single = -1
        Dim abstandU As Single = -1
        Dim abstandR As Single = -1
        Dim abstandN As Single = -1

        Dim obenOk As Boolean = Nothing
        Dim untenOk As Boolean = Nothing
        Dim schrittnachX As Single = Nothing
        Dim schrittnachY As Single = Nothing
        Dim basispunkt As PointF = Nothing

        Dim pvMdModulOberhalb As PVModul = Nothing
        Dim abstandOberhalb As Single = -1
        Dim pvMdModulUnterhalb As PVModul = Nothing
        Dim abstandUnterhalb As Single = -1
        Dim pvMdModulRechtsDaneben As PVModul = Nothing
        Dim abstandRechtsDaneben As Single = -1
        Dim pvMdModuleBlindmodul As PVModul = Nothing
        Dim abstandBlindmodul As Single = -1


        ' Gap tolerance in the same metre units as the steps below: 0.05 is 5 cm.
        Dim toleranz As Single = 0.05
        obenOk = True
        untenOk = True
        ' Module length and width converted from millimetres to metres; for a module that is not
        ' Hochkant, length is the horizontal step and width the vertical step.
        schrittnachX = p_PVModul_Laenge_mm / 1000
        schrittnachY = p_PVModul_Breite_mm / 1000

        ' First step of the very first search, or any search after a Nothing result.
        If p_Modul Is Nothing Then
            Return getErstesModulVonLinksUntenKeinBlindmodul(p_ModuleGleicherAusrichtung)
        End If


        '--
        '-- Ermitteln des real größten Y-Wertes eines PVModules das Strang noch nicht zugeordnet ist
        '--
        Dim maxYPosMdGesamt As Single = Single.MinValue
        ' Highest lower-left Y among modules not yet strang-wired; if every module is wired it
        ' stays Single.MinValue. It feeds the right-neighbour lookup and the helper called at the
        ' end.
        For Each mdGesamt As PVModul In p_ModuleGleicherAusrichtung
            If mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y > maxYPosMdGesamt AndAlso Not mdGesamt.IstStrangverschaltet Then maxYPosMdGesamt = mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
        Next


        '--
        '-- Module anhand der jeweils noch nicht strangverschalteten Positionen suchen
        '--
        Dim basisPt As New PointF
        Dim basisModul As PVModul = p_Modul
        ' Always true here, since the Nothing case returned above.
        If Not basisModul Is Nothing Then
            basisPt = New PointF(basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, _
                                 basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
        End If
        ' The neighbour lookups work from the base point, while the blind-module lookup is given
        ' the module itself.
        pvMdModulUnterhalb = getModulUnterhalbDasNochNichImStrangIst(basisPt, p_ModuleGleicherAusrichtung)
        pvMdModulOberhalb = getModulOberhalbsNochNichImStrangIst(basisPt, p_ModuleGleicherAusrichtung)
        pvMdModulRechtsDaneben = getModulRechtsDanebenMitMaxYPosDasNichtImStrangIst(basisPt, _
                                                                                    maxYPosMdGesamt, _
                                                                                    p_ModuleGleicherAusrichtung)
        pvMdModuleBlindmodul = getNaechstesNichtBlindmodulDasInKeinemStrangIst(p_Modul, p_ModuleGleicherAusrichtung)


        '-- Ermitteln der Abstände der gefundenen PV Module zum Basis PV Modul
        If pvMdModulUnterhalb Is Nothing Then
            ' A missing candidate gets Single.MaxValue so it loses every distance comparison in
            ' the fallback.
            abstandUnterhalb = Single.MaxValue
        Else
            abstandUnterhalb = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModulOberhalb Is Nothing Then
            abstandOberhalb = Single.MaxValue
        Else
            abstandOberhalb = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModulRechtsDaneben Is Nothing Then
            abstandRechtsDaneben = Single.MaxValue
        Else
            abstandRechtsDaneben = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModuleBlindmodul Is Nothing Then
            abstandBlindmodul = Single.MaxValue
        Else
            abstandBlindmodul = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModuleBlindmodul.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If


        '--
        '-- Ermitteln der nächsten Position ober/u/r/l/zur meines neuen PV-Modules.
        '--
        If Not DirectCast(p_Modul, PVModul).Hochkant Then
            ' Edge gap along the step direction, zero when the candidate sits exactly one module
            ' step away. Example: base Y 2.0, width 1000 mm, module above at Y 3.02 gives abstandO
            ' = 3.02 - (2.0 + 1.0) = 0.02. A negative gap from an overlapping candidate also
            ' passes the tolerance test.
            If Not pvMdModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachY)
            If Not pvMdModulOberhalb Is Nothing Then abstandO = pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachY)
            If Not pvMdModulRechtsDaneben Is Nothing Then abstandR = pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachX)
        Else
            ' Hochkant modules swap the steps: the vertical step uses the length and the
            ' horizontal step the width.
            If Not pvMdModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachX)
            If Not pvMdModulOberhalb Is Nothing Then abstandO = pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachX)
            If Not pvMdModulRechtsDaneben Is Nothing Then abstandR = pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachY)
        End If


        '--
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        '--
        Dim pvmodulNext As PVModul = Nothing
        ' Adjacent candidates are taken in fixed priority: above, then below, then right. With the
        ' 0.02 gap from the example, above wins even if below is adjacent too. The right neighbour
        ' is not returned directly; it goes to getNextModulRechtsInAbhaengigkeitVonLage with the
        ' base module's string number and the new-string flag.
        If Not pvMdModulOberhalb Is Nothing AndAlso abstandO < toleranz Then
            pvmodulNext = pvMdModulOberhalb
        ElseIf Not pvMdModulUnterhalb Is Nothing AndAlso abstandN < toleranz Then
            pvmodulNext = pvMdModulUnterhalb
        ElseIf Not pvMdModulRechtsDaneben Is Nothing AndAlso abstandR < toleranz Then
            pvmodulNext = getNextModulRechtsInAbhaengigkeitVonLage(pvMdModulRechtsDaneben, basisModul.StrangNummerFortlaufend, p_NeuerStrang, p_ModuleGleicherAusrichtung)
        ElseIf Not pvMdModuleBlindmodul Is Nothing Then
            ' Any non-null blind-module candidate is taken here regardless of its distance, so the
            ' fallback below runs only when that candidate is Nothing.
            pvmodulNext = pvMdModuleBlindmodul
        End If

        '-- Wenn noch kein pvmd gefunden wurde, wird entweder das Modul oberhalb/unterhalb rechts daneben oder das nächste Blindmodul gefunden
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        If pvmodulNext Is Nothing Then
            ' Picks by distance rounded to two decimals, with ties going to the earlier branch:
            ' below, above, right, blind. Below and right must also lie within the blind-module
            ' distance plus 0.6 of schrittnachX. When every candidate is Nothing, all distances
            ' equal Single.MaxValue, the first branch holds and Nothing is returned.
            If Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandRechtsDaneben, 2) AndAlso Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandBlindmodul + (0.6F * schrittnachX), 2) Then
                pvmodulNext = pvMdModulUnterhalb
            ElseIf Math.Round(abstandOberhalb, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandOberhalb, 2) <= Math.Round(abstandRechtsDaneben, 2) Then
                pvmodulNext = pvMdModulOberhalb
            ElseIf Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandBlindmodul + (0.6F * schrittnachX), 2) Then
                pvmodulNext = getNextModulRechtsInAbhaengigkeitVonLage(pvMdModulRechtsDaneben, basisModul.StrangNummerFortlaufend, p_NeuerStrang, p_ModuleGleicherAusrichtung)
            ElseIf Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandRechtsDaneben, 2) Then
                pvmodulNext = pvMdModuleBlindmodul
            End If

        End If

        ' Any return value is discarded, so only what this helper does with its arguments affects
        ' the result.
        getNextModulWennWeiterLinksHorizontal(pvmodulNext, p_NeuerStrang, p_Modul, maxYPosMdGesamt, p_ModuleGleicherAusrichtung)


        ' May be Nothing; the caller then writes nothing for this step and the next search starts
        ' from a first module.
        Return pvmodulNext

    End Function

    ''' <summary>
    ''' Finder for the OBEN direction. Apart from its first module, which comes from
    ''' getErstesModulVonLinksObenKeinBlindmodul, it runs the same candidate lookup, gap test,
    ''' priority order and fallback as the UNTEN finder, so the two behave alike only while changed
    ''' together.
    ''' </summary>
    Private Shared Function getNextModulFuerStrangVonLinksObenNachUnten(ByVal p_Modul As Object, ByVal p_NeuerStrang As Boolean, ByVal PVModul_Laenge_mm As Single, ByVal PVModul_Breite_mm As Single, ByVal p_Module As List(Of PVModul)) As PVModul
        Dim abstandO As Single = -1
        Dim abstandU As Single = -1
        Dim abstandR As Single = -1
        Dim abstandN As Single = -1

        Dim obenOk As Boolean = Nothing
        Dim untenOk As Boolean = Nothing
        Dim schrittnachX As Single = Nothing
        Dim schrittnachY As Single = Nothing
        Dim basispunkt As PointF = Nothing

        Dim pvMdModulOberhalb As PVModul = Nothing
        Dim abstandOberhalb As Single = -1
        Dim pvMdModulUnterhalb As PVModul = Nothing
        Dim abstandUnterhalb As Single = -1
        Dim pvMdModulRechtsDaneben As PVModul = Nothing
        Dim abstandRechtsDaneben As Single = -1
        Dim pvMdModuleBlindmodul As PVModul = Nothing
        Dim abstandBlindmodul As Single = -1


        ' Same 0.05 m gap tolerance as the UNTEN finder.
        Dim toleranz As Single = 0.05
        obenOk = True
        untenOk = True
        schrittnachX = PVModul_Laenge_mm / 1000
        schrittnachY = PVModul_Breite_mm / 1000


        If p_Modul Is Nothing Then
            Return getErstesModulVonLinksObenKeinBlindmodul(p_Module)
        End If

        '--
        '-- Ermitteln des real größten Y-Wertes eines PVModules das Strang noch nicht zugeordnet ist
        '--
        Dim maxYPosMdGesamt As Single = Single.MinValue
        ' Highest lower-left Y of modules not yet strang-wired, Single.MinValue if there is none.
        For Each mdGesamt As PVModul In p_Module
            If mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y > maxYPosMdGesamt AndAlso Not mdGesamt.IstStrangverschaltet Then maxYPosMdGesamt = mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
        Next


        '--
        '-- Module anhand der jeweils noch nicht strangverschalteten Positionen suchen
        '--
        Dim basisPt As New PointF
        Dim basisModul As PVModul = p_Modul
        ' Always true here, since the Nothing case returned above.
        If Not basisModul Is Nothing Then
            basisPt = New PointF(basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, _
                                 basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
        End If
        pvMdModulUnterhalb = getModulUnterhalbDasNochNichImStrangIst(basisPt, p_Module)
        pvMdModulOberhalb = getModulOberhalbsNochNichImStrangIst(basisPt, p_Module)
        pvMdModulRechtsDaneben = getModulRechtsDanebenMitMaxYPosDasNichtImStrangIst(basisPt, _
                                                                                    maxYPosMdGesamt, _
                                                                                    p_Module)
        pvMdModuleBlindmodul = getNaechstesNichtBlindmodulDasInKeinemStrangIst(p_Modul, p_Module)


        '-- Ermitteln der Abstände der gefundenen PV Module zum Basis PV Modul
        If pvMdModulUnterhalb Is Nothing Then
            ' Single.MaxValue makes a missing candidate lose every fallback comparison.
            abstandUnterhalb = Single.MaxValue
        Else
            abstandUnterhalb = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModulOberhalb Is Nothing Then
            abstandOberhalb = Single.MaxValue
        Else
            abstandOberhalb = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModulRechtsDaneben Is Nothing Then
            abstandRechtsDaneben = Single.MaxValue
        Else
            abstandRechtsDaneben = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvMdModuleBlindmodul Is Nothing Then
            abstandBlindmodul = Single.MaxValue
        Else
            abstandBlindmodul = berechenAbstandZwischenZweiPunkten(basisPt, pvMdModuleBlindmodul.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If


        '--
        '-- Ermitteln der nächsten Position ober/u/r/l/zur meines neuen PV-Modules.
        '--
        If Not DirectCast(p_Modul, PVModul).Hochkant Then
            ' Same gap formulas as the UNTEN finder: a gap of zero means the candidate's edge
            ' touches the base module's edge.
            If Not pvMdModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachY)
            If Not pvMdModulOberhalb Is Nothing Then abstandO = pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachY)
            If Not pvMdModulRechtsDaneben Is Nothing Then abstandR = pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachX)
        Else
            If Not pvMdModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvMdModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachX)
            If Not pvMdModulOberhalb Is Nothing Then abstandO = pvMdModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachX)
            If Not pvMdModulRechtsDaneben Is Nothing Then abstandR = pvMdModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachY)
        End If


        '--
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        '--
        Dim pvmodulNext As PVModul = Nothing
        ' Above keeps priority over below here as well, although this finder's first module comes
        ' from the top-left helper.
        If Not pvMdModulOberhalb Is Nothing AndAlso abstandO < toleranz Then
            pvmodulNext = pvMdModulOberhalb
        ElseIf Not pvMdModulUnterhalb Is Nothing AndAlso abstandN < toleranz Then
            pvmodulNext = pvMdModulUnterhalb
        ElseIf Not pvMdModulRechtsDaneben Is Nothing AndAlso abstandR < toleranz Then
            pvmodulNext = getNextModulRechtsInAbhaengigkeitVonLage(pvMdModulRechtsDaneben, basisModul.StrangNummerFortlaufend, p_NeuerStrang, p_Module)
        ElseIf Not pvMdModuleBlindmodul Is Nothing Then
            ' Any non-null blind-module candidate is taken regardless of distance, leaving the
            ' fallback for when it is Nothing.
            pvmodulNext = pvMdModuleBlindmodul
        End If

        '-- Wenn noch kein pvmd gefunden wurde, wird entweder das Modul oberhalb/unterhalb rechts daneben oder das nächste Blindmodul gefunden
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        If pvmodulNext Is Nothing Then
            ' Same rounded-distance fallback, tie order and 0.6 of schrittnachX allowance as the
            ' UNTEN finder.
            If Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandRechtsDaneben, 2) AndAlso Math.Round(abstandUnterhalb, 2) <= Math.Round(abstandBlindmodul + (0.6F * schrittnachX), 2) Then
                pvmodulNext = pvMdModulUnterhalb
            ElseIf Math.Round(abstandOberhalb, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandOberhalb, 2) <= Math.Round(abstandRechtsDaneben, 2) Then
                pvmodulNext = pvMdModulOberhalb
            ElseIf Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandBlindmodul + (0.6F * schrittnachX), 2) Then
                pvmodulNext = getNextModulRechtsInAbhaengigkeitVonLage(pvMdModulRechtsDaneben, basisModul.StrangNummerFortlaufend, p_NeuerStrang, p_Module)
            ElseIf Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandOberhalb, 2) AndAlso Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandUnterhalb, 2) AndAlso Math.Round(abstandBlindmodul, 2) <= Math.Round(abstandRechtsDaneben, 2) Then
                pvmodulNext = pvMdModuleBlindmodul
            End If
        End If

        ' Return value discarded, as in the UNTEN finder.
        getNextModulWennWeiterLinksHorizontal(pvmodulNext, p_NeuerStrang, p_Modul, maxYPosMdGesamt, p_Module)

        Return pvmodulNext

    End Function

    ''' <summary>
    ''' Finder for the RECHTS direction. It gathers left and right neighbours, both looked up with
    ''' maxYPosMdGesamt, plus the blind-module candidate and the modules below and above. Adjacency
    ''' is tested left, right, above, below, then blind, and the distance fallback weighs only
    ''' right, left and blind. It ends with getNextModulWennWeiterUntenVertikal rather than the
    ''' horizontal helper.
    ''' </summary>
    Private Shared Function getNextModulFuerStrangVonRechtsUntenNachLinks(ByVal p_Modul As Object, ByVal p_NeuerStrang As Boolean, ByVal p_PVModul_Laenge_mm As Single, ByVal p_PVModul_Breite_mm As Single, ByVal p_Module As List(Of PVModul)) As PVModul
        Dim abstandO As Single = -1
        Dim abstandU As Single = -1
        Dim abstandR As Single = -1
        Dim abstandN As Single = -1
        Dim abstandL As Single = -1


        Dim obenOk As Boolean = Nothing
        Dim untenOk As Boolean = Nothing
        Dim schrittnachX As Single = Nothing
        Dim schrittnachY As Single = Nothing
        Dim basispunkt As PointF = Nothing

        Dim pvmoduleBlindmodul As PVModul = Nothing

        Dim pvModulRechtsDaneben As PVModul = Nothing
        Dim pvModulLinksDaneben As PVModul = Nothing
        Dim pvModulUnterhalb As PVModul = Nothing
        Dim pvModulOberhalb As PVModul = Nothing


        ' Same 0.05 m gap tolerance as the other finders.
        Dim toleranz As Single = 0.05
        obenOk = True
        untenOk = True

        Dim abstandRechtsDaneben As Single = -1
        Dim abstandNaechstesBlindmodul As Single = -1

        Dim abstandUnterhalb As Single = -1

        Dim abstandLinksDaneben As Single = -1

        schrittnachX = p_PVModul_Laenge_mm / 1000
        schrittnachY = p_PVModul_Breite_mm / 1000

        ' Start of a search: the module from getErstesModulVonRechtsUntenKeinBlindmodul.
        If p_Modul Is Nothing Then
            Return getErstesModulVonRechtsUntenKeinBlindmodul(p_Module)
        End If

        '--
        '-- Ermitteln des real größten Y-Wertes eines PVModules das Strang noch nicht zugeordnet ist
        '--
        Dim maxYPosMdGesamt As Single = Single.MinValue
        For Each mdGesamt As PVModul In p_Module
            ' Highest lower-left Y of modules not yet strang-wired, Single.MinValue if there is
            ' none.
            If mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y > maxYPosMdGesamt AndAlso Not mdGesamt.IstStrangverschaltet Then maxYPosMdGesamt = mdGesamt.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
        Next


        '--
        '-- Module anhand der jeweils noch nicht strangverschalteten Positionen suchen
        '--
        Dim basisPt As New PointF
        Dim basisModul As PVModul = p_Modul
        If Not basisModul Is Nothing Then
            basisPt = New PointF(basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, _
                                 basisModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
        End If
        ' Both side lookups receive the same maxYPosMdGesamt.
        pvModulLinksDaneben = getModulLinksDanebenMitMaxYPosDasNichtVerschlatenIst(basisPt, _
                                                                                  maxYPosMdGesamt, _
                                                                                  p_Module)
        pvModulRechtsDaneben = getModulRechtsDanebenMitMaxYPosDasNichtImStrangIst(basisPt, _
                                                                                  maxYPosMdGesamt, _
                                                                                  p_Module)

        pvModuleBlindmodul = getNaechstesNichtBlindmodulDasInKeinemStrangIst(p_Modul, p_Module)
        pvModulUnterhalb = getModulUnterhalbDasNochNichImStrangIst(basisPt, p_Module)
        pvModulOberhalb = getModulOberhalbsNochNichImStrangIst(basisPt, p_Module)

        '-- Ermitteln der Abstände der gefundenen PV Module zum Basis PV Modul
        If pvModulRechtsDaneben Is Nothing Then
            abstandRechtsDaneben = Single.MaxValue
        Else
            abstandRechtsDaneben = berechenAbstandZwischenZweiPunkten(basisPt, pvModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvModulRechtsDaneben Is Nothing Then
            abstandRechtsDaneben = Single.MaxValue
        Else
            abstandRechtsDaneben = berechenAbstandZwischenZweiPunkten(basisPt, pvModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If

        ' Single.MaxValue for a missing candidate keeps it from winning the fallback.
        If pvModuleBlindmodul Is Nothing Then
            abstandNaechstesBlindmodul = Single.MaxValue
        Else
            abstandNaechstesBlindmodul = berechenAbstandZwischenZweiPunkten(basisPt, pvModuleBlindmodul.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If

        If pvModulUnterhalb Is Nothing Then
            abstandUnterhalb = Single.MaxValue
        Else
            abstandUnterhalb = berechenAbstandZwischenZweiPunkten(basisPt, pvModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If
        If pvModulLinksDaneben Is Nothing Then
            abstandLinksDaneben = Single.MaxValue
        Else
            abstandLinksDaneben = berechenAbstandZwischenZweiPunkten(basisPt, pvModulLinksDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m)
        End If


        '--
        '-- Ermitteln der nächsten Position ober/u/r/l/zur meines neuen PV-Modules.
        '--
        If Not DirectCast(p_Modul, PVModul).Hochkant Then
            If Not pvModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachY)
            ' Left gap, zero when the left candidate's lower-left X is exactly one horizontal step
            ' left of the base. Example: base X 5.0, length 1700 mm, left module at X 3.28 gives
            ' 5.0 - 1.7 - 3.28 = 0.02, within tolerance.
            If Not pvModulLinksDaneben Is Nothing Then abstandL = basisPt.X - schrittnachX - pvModulLinksDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X
            ' Here abstandO holds the gap to the right neighbour and abstandR the gap to the
            ' module above.
            If Not pvModulRechtsDaneben Is Nothing Then abstandO = pvModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachX)
            If Not pvModulOberhalb Is Nothing Then abstandR = pvModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachY)

        Else
            ' Hochkant modules swap the steps, as in the other finders.
            If Not pvModulUnterhalb Is Nothing Then abstandN = basisPt.Y - (pvModulUnterhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + schrittnachX)
            If Not pvModulLinksDaneben Is Nothing Then abstandL = basisPt.X - schrittnachY - pvModulLinksDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X
            If Not pvModulRechtsDaneben Is Nothing Then abstandO = pvModulRechtsDaneben.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (basisPt.X + schrittnachY)
            If Not pvModulOberhalb Is Nothing Then abstandR = pvModulOberhalb.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (basisPt.Y + schrittnachX)

        End If


        '--
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        '--
        Dim pvmodulNext As PVModul = Nothing
        ' Priority: left, right, above, below, then any non-null blind candidate. The module above
        ' goes through getNextModulOberhalbInAbhaengigkeitVonLage with the base module's string
        ' number and the new-string flag.
        If Not pvModulLinksDaneben Is Nothing AndAlso abstandL < toleranz Then
            pvmodulNext = pvModulLinksDaneben
        ElseIf Not pvModulRechtsDaneben Is Nothing AndAlso abstandO < toleranz Then
            pvmodulNext = pvModulRechtsDaneben

        ElseIf Not pvModulOberhalb Is Nothing AndAlso abstandR < toleranz Then
            pvmodulNext = getNextModulOberhalbInAbhaengigkeitVonLage(pvModulOberhalb, basisModul.StrangNummerFortlaufend, p_NeuerStrang, p_Module)
        ElseIf Not pvModulUnterhalb Is Nothing AndAlso abstandN < toleranz Then
            pvmodulNext = pvModulUnterhalb
        ElseIf Not pvModuleBlindmodul Is Nothing Then
            pvmodulNext = pvModuleBlindmodul
        End If


        '-- Wenn noch kein pvmd gefunden wurde, wird entweder das Modul rechts/links daneben oder das nächste Blindmodul gewählt
        '-- Anhand der ermittelten Abstände das nächste PVMdodul bestimmen
        If pvmodulNext Is Nothing Then
            ' Reached only when no candidate is adjacent and the blind candidate is Nothing. Right
            ' wins ties, then left, with no 0.6-step allowance and no comparison of below or
            ' above. With every candidate Nothing, the first branch holds and Nothing is returned.
            If Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandLinksDaneben, 2) AndAlso Math.Round(abstandRechtsDaneben, 2) <= Math.Round(abstandNaechstesBlindmodul, 2) Then
                pvmodulNext = pvModulRechtsDaneben
            ElseIf Math.Round(abstandLinksDaneben, 2) <= Math.Round(abstandRechtsDaneben, 2) AndAlso Math.Round(abstandLinksDaneben, 2) <= Math.Round(abstandNaechstesBlindmodul, 2) Then
                pvmodulNext = pvModulLinksDaneben

            ElseIf Math.Round(abstandNaechstesBlindmodul, 2) <= Math.Round(abstandLinksDaneben, 2) AndAlso Math.Round(abstandNaechstesBlindmodul, 2) <= Math.Round(abstandRechtsDaneben, 2) Then
                pvmodulNext = pvModuleBlindmodul
            End If
        End If

        ' Return value discarded; only its effect on the arguments counts.
        getNextModulWennWeiterUntenVertikal(pvmodulNext, p_NeuerStrang, p_Modul, maxYPosMdGesamt, p_Module)

        ' May be Nothing, which makes the caller's next search start from a first module.
        Return pvmodulNext


    End Function

#End Region

#End Region

End Class
End Namespace
