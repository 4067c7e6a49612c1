' Gathers module-level helpers for a PV planning program. One copies database prices onto article
' lists, some report the assembly name, the version and a test language folder, and one turns the
' current project's feed-in rule into a limiting factor. The rest judge a Verschaltung tracker by
' tracker. These checks take temperatures from getTemperaturMax, getTemperaturMin and
' getTemperaturStandard, round them to whole degrees with CInt and pass them as Decimal to the
' voltage and current status helpers, whose Tuple Item2 flag carries the verdict. This part holds
' no fields, and getAbriegelungsfaktor reads the global g_projekt directly.
Partial Public Module ModPVscout

    ''' <summary>
    ''' Aktualisiert die Preise jedes Artikels in einer Liste mit denen, die in der Datenbank hinterlegt sind, anhand der Artikelnummer.
    ''' </summary>
    ''' <param name="p_DbArtikel">Liste der Artikel, deren Preis aktualisiert werden soll.</param>
    Public Sub SetNeuePreiseAusDb(Of TypeWithArtikelDbPreis As Galnelio.Artikel.Artikel)(ByRef p_DbArtikel As List(Of TypeWithArtikelDbPreis), Optional p_ReplaceArtikelnummer As Boolean = True)
        ' Loads the full price list first; if it is Nothing or empty, the articles are left
        ' untouched and no single lookup is made.
        Dim l_liste As List(Of Galnelio.DbPreise) = getDbPreiseDatabase()

        If l_liste Is Nothing Then : Exit Sub : End If

        If p_DbArtikel Is Nothing OrElse p_DbArtikel.Count = 0 OrElse l_liste Is Nothing Then
            Exit Sub
        ElseIf l_liste.Count = 0 Then
            Exit Sub
        Else
            ' Each article is looked up by its Artikelnummer through getDbPreiseAusDB, and only
            ' its Preis is overwritten; articles without a database entry keep their current
            ' price.
            For Each l_dbArtikel In p_DbArtikel
                If getDbPreiseAusDB(l_dbArtikel.Artikelnummer) IsNot Nothing Then
                    l_dbArtikel.Preis = getDbPreiseAusDB(l_dbArtikel.Artikelnummer).Preis
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Erstellt eine Dictionary für die Aufschlagsstufen.
    ''' Normal sind die Preise in 0,10€-Stufen kalkuliert. Bei kleinen Preisen (z.B. Dachhaken) macht es Sinn,
    ''' eine Preisstufe von z.B. 0,02 einzustellen.
    ''' </summary>
    Public Function erzeugeDictionaryAufschlagsstufen() As Dictionary(Of String, Decimal)
        ' Returns a new, empty dictionary on every call, so each caller fills its own instance.
        Dim l_dict As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        Return l_dict
    End Function

    ''' <summary>
    ''' Liefert den Namen des ausführenden Programms.
    ''' </summary>
    Public Function getProgrammname() As String
        ' GetExecutingAssembly refers to the assembly containing this module, not necessarily the
        ' started executable, so name and version are those of that assembly.
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
    End Function

    ''' <summary>
    ''' Liefert die Versionsnummer des ausführenden Programms.
    ''' </summary>
    Public Function getPVScoutVersionsnummer() As String
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    ''' <summary>Ermittelt den Pfad zu den Sprachdateien für Tests.</summary>
    ''' <returns>Pfad zu den Sprachdateien</returns>
    Public Function getPfadSprachOrdnerTests() As String
        Dim l_Verzeichnisstruktur() As String
        Dim l_Path As String = String.Empty
        Dim l_strPfadOrdner As String
        Dim l_uri As System.Uri

        'Pfad zum ausführenden Programm finden
        l_uri = New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        ' CodeBase is a file URI; going through Uri.LocalPath turns it into a plain local path
        ' before its directory is taken.
        l_Path = System.IO.Path.GetDirectoryName(l_uri.LocalPath)

        l_Verzeichnisstruktur = l_Path.Split(System.IO.Path.DirectorySeparatorChar)
        l_strPfadOrdner = String.Empty
        ' Rebuilds the path segment by segment and stops after the first segment equal to bin,
        ' appending Internal there. Example: C:\Projekt\bin\Debug gives C:\Projekt\bin\Internal
        ' and, after the final separator, C:\Projekt\bin\Internal\. Without any bin segment the
        ' whole directory is kept with a trailing separator, and the return line adds a second
        ' one.
        For i As Integer = 0 To l_Verzeichnisstruktur.Count - 1
            l_strPfadOrdner &= l_Verzeichnisstruktur(i) & System.IO.Path.DirectorySeparatorChar
            If l_Verzeichnisstruktur(i) = "bin" Then
                l_strPfadOrdner &= "Internal"
                Exit For
            End If
        Next

        Return l_strPfadOrdner & System.IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Liefert für das aktuelle Projekt den Abriegelungsfaktor.
    ''' </summary>
    Public Function getAbriegelungsfaktor() As Double
        ' Yields 0.7 for the 70 percent rule and 0.6 for the 60 percent rule, but only when the
        ' project and its settings exist and the rule is active; an inactive rule, any other rule
        ' value or a missing project yields 1.
        If (g_projekt IsNot Nothing) Then
            If (g_projekt.Einstellungen IsNot Nothing) AndAlso (g_projekt.Einstellungen.Einspeiseregelung IsNot Nothing) AndAlso g_projekt.Einstellungen.EinspeiseregelungAktiv Then
                If (g_projekt.Einstellungen.Einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL) Then
                    Return 0.7
                ElseIf (g_projekt.Einstellungen.Einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL) Then
                    Return 0.6
                End If
            End If
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Prüft bei Fronius-Wechselrichtern, ob der Kurzschlussstrom der Strings den maximalen Eingangsstrom eines MPP-Trackers überschreitet,
    ''' während der MPP-Strom noch darunter liegt.
    ''' </summary>
    ''' <param name="p_Kombination">die Kombination</param>
    ''' <returns>True, wenn eine Warnung ausgegeben werden soll</returns>
    Public Function pruefe_FroniusAuslegung_StromUeberIsc_Warnung(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        ' A Nothing combination raises no warning.
        If (p_Kombination IsNot Nothing) Then
            For Each l_Verschaltung As Galnelio.Auslegung.Verschaltung In p_Kombination.getVerschaltungen(False)
                If DirectCast(l_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).IstFronius Then
                    For j As Integer = 0 To l_Verschaltung.Wechselrichter.AnzahlMPPTracker - 1
                        ' For tracker j a warning needs the string count to lie strictly between
                        ' max input current / Isc and max input current / IMpp, both taken at
                        ' getTemperaturMax() with 1000D. Example: 20 A input, Isc 11 A gives 1.82,
                        ' IMpp 9.5 A gives 2.11; with 2 strings, 2 > 1.82 and 2 < 2.11, so True is
                        ' returned. The first matching tracker ends the search.
                        If (CDec(l_Verschaltung.Strings(j)) > l_Verschaltung.Wechselrichter.getMaxEingangsstrom(j) / l_Verschaltung.Modul(j).getIsc(getTemperaturMax(), 1000D, False)) Then
                            If (CDec(l_Verschaltung.Strings(j)) < l_Verschaltung.Wechselrichter.getMaxEingangsstrom(j) / l_Verschaltung.Modul(j).getIMpp_A(getTemperaturMax(), 1000D, False)) Then
                                Return True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        ' Reached when no tracker of a Fronius inverter meets both conditions.
        Return False
    End Function

    ''' <summary>
    ''' Prüft eine Verschaltung mit Leistungsoptimierern eines Drittherstellers:
    ''' Zellenanzahl der Module, Leistungsverhältnis zum Wechselrichter und Mindestanzahl Module pro String.
    ''' </summary>
    ''' <param name="p_Verschaltung"></param>
    ''' <returns>True, wenn die Verschaltung zulässig ist</returns>
    Public Function checkVerschaltungTechnisch_SolarEgeOptimzer3Party(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As Boolean
        Dim iAnzahlMPPT, i As Integer
        Dim dLeistungsverhaeltnis As Decimal
        ' The standard temperature is rounded to whole degrees by CInt before it is passed on as
        ' Decimal.
        Dim iTemperatur As Integer = CInt(getTemperaturStandard())

        ' A missing Verschaltung or PV assignment counts as allowed, whereas a missing combination
        ' or optimizer counts as not allowed.
        If (p_Verschaltung Is Nothing) Then
            Return True
        End If
        If (p_Verschaltung.PVZuordnung Is Nothing) Then
            Return True
        End If
        If (p_Verschaltung.Kombination Is Nothing) Then
            Return False
        End If
        If (p_Verschaltung.Kombination.Optimierer Is Nothing) Then
            Return False
        End If

        ' Index i runs over every tracker; a tracker whose Modul(i) is Nothing skips only the
        ' cell-count check.
        iAnzahlMPPT = p_Verschaltung.Wechselrichter.ListMPPTracker.Count - 1
        For i = 0 To iAnzahlMPPT
            If (p_Verschaltung.Modul(i) IsNot Nothing) Then
                'Nur Module mit 60 bis 72 Zellen sind zulässig
                If (p_Verschaltung.Modul(i).GetZellenanzahl() < 60) Then
                    ' Both bounds are inclusive, so 60 and 72 cells pass.
                    Return False
                End If
                If (p_Verschaltung.Modul(i).GetZellenanzahl() > 72) Then
                    Return False
                End If
            End If

            Dim l_istStrom As Decimal = getMppStromStatus(p_Verschaltung, i, CDec(iTemperatur), Decimal.MinValue).Item1
            ' Ratio is MPP current times MPP voltage at standard temperature divided by PAC_MAX.
            ' For example, 9 A × 400 V = 3600 W against 3000 W gives 1.2, which passes when
            ' MaxUeberdimensionierung is at least 1.2.
            dLeistungsverhaeltnis = l_istStrom * getMppSpannungMitStatus(p_Verschaltung, i, CDec(iTemperatur), Decimal.MinValue).Item1 / p_Verschaltung.Wechselrichter.PAC_MAX
            If (CDbl(dLeistungsverhaeltnis) > p_Verschaltung.Kombination.Optimierer.MaxUeberdimensionierung) Then
                Return False
            End If

            ' The / operator divides as floating point, so 14 modules on 4 strings gives 3.5 and
            ' fails the minimum of 4, while 16 on 4 gives exactly 4 and passes; trackers without
            ' modules skip this test.
            If (p_Verschaltung.AnzahlModule(i) > 0) Then
                'Mindestens 4 Module pro String
                If (p_Verschaltung.AnzahlModule(i) / p_Verschaltung.Strings(i) < 4) Then
                    Return False
                End If
            End If
        Next
        ' Reached only when every tracker passed all three tests.
        Return True
    End Function

    ''' <summary>
    ''' Prüft die Verschaltung aller MPP-Tracker technisch.
    ''' Bei Wechselrichtern mit Leistungsoptimierern wird die maximale Anzahl Module pro String geprüft,
    ''' sonst Leerlaufspannung, MPP-Spannung und MPP-Strom.
    ''' </summary>
    ''' <returns>True, wenn die Verschaltung zulässig ist</returns>
    Public Function checkVerschaltungTechnisch(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As Boolean
        Dim leerlaufStatus As Tuple(Of Decimal, Boolean)
        Dim spannungStatus As Tuple(Of Decimal, Boolean)
        Dim spannungMinStatus As Tuple(Of Decimal, Boolean)
        Dim stromStatus As Tuple(Of Decimal, Boolean)
        Dim anzahlMPPT, i As Integer
        Dim maxModuleProString As Integer
        Dim result As Boolean
        Dim leistungsverhaeltnis As Decimal
        Dim leistungsStatus As Boolean

        ' Minimum temperature feeds the open-circuit check, standard and maximum feed the MPP
        ' voltage checks, and maximum feeds the current check.
        Dim temperaturMax As Integer = CInt(getTemperaturMax())
        Dim temperaturMin As Integer = CInt(getTemperaturMin())
        Dim temperaturStandard As Integer = CInt(getTemperaturStandard())

        ' As in the third-party check, a missing Verschaltung or PV assignment counts as allowed.
        If (p_Verschaltung Is Nothing) Then
            Return True
        End If
        If (p_Verschaltung.PVZuordnung Is Nothing) Then
            Return True
        End If

        'anzahlMPPT ist Anzahl -1
        anzahlMPPT = p_Verschaltung.Wechselrichter.ListMPPTracker.Count - 1
        For i = 0 To anzahlMPPT
            If DirectCast(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).IstSolarEdge Then
                maxModuleProString = 0
                ' Without a combination or optimizer the limit stays 0, but the comparison below
                ' is skipped as well, so the module count passes.
                If (p_Verschaltung.Kombination IsNot Nothing) AndAlso (p_Verschaltung.Kombination.Optimierer IsNot Nothing) Then
                    If (p_Verschaltung.Wechselrichter.AnzahlPhasen = 3) Then
                        ' The limit is the smaller of the optimizer's module cap and the string
                        ' power divided by the module's nominal power, rounded down. For example,
                        ' 11250 W / 400 W = 28.125 gives 28, so with a cap of 50 at most 28
                        ' modules per string pass. Phase count 3 selects the three-phase values;
                        ' any other count selects the single-phase ones.
                        Dim anzahlNachLeistung As Integer = CInt(Math.Floor(CDec(p_Verschaltung.Kombination.Optimierer.MaxStringleistungDreiphasig) / p_Verschaltung.Modul(i).Nennleistung))
                        maxModuleProString = Math.Min(p_Verschaltung.Kombination.Optimierer.MaxModuleProStringDreiphasig, anzahlNachLeistung)
                    Else
                        Dim anzahlNachLeistung As Integer = CInt(Math.Floor(CDec(p_Verschaltung.Kombination.Optimierer.MaxStringleistungEinphasig) / p_Verschaltung.Modul(i).Nennleistung))
                        maxModuleProString = Math.Min(p_Verschaltung.Kombination.Optimierer.MaxModuleProStringEinphasig, anzahlNachLeistung)
                    End If
                End If

                result = True
                If (p_Verschaltung.Kombination IsNot Nothing) AndAlso (p_Verschaltung.Kombination.Optimierer IsNot Nothing) Then
                    If (maxModuleProString < p_Verschaltung.ModuleProString(i)) Then
                        result = False
                    End If
                End If

                Dim istStrom As Decimal = getMppStromStatus(p_Verschaltung, i, CDec(temperaturStandard), Decimal.MinValue).Item1
                ' The power ratio is computed as in the third-party check and stored in
                ' stromStatus, but its flag is set to True, so for SolarEdge only the module count
                ' in result decides.
                leistungsverhaeltnis = istStrom * getMppSpannungMitStatus(p_Verschaltung, i, CDec(temperaturStandard), Decimal.MinValue).Item1 / p_Verschaltung.Wechselrichter.PAC_MAX
                leistungsStatus = True

                ' These three tuples carry result as their flag; their Decimal values are not read
                ' by this method.
                leerlaufStatus = New Tuple(Of Decimal, Boolean)(1D, result)
                spannungStatus = New Tuple(Of Decimal, Boolean)(p_Verschaltung.Wechselrichter.PAC_MAX, result)
                spannungMinStatus = New Tuple(Of Decimal, Boolean)(p_Verschaltung.Wechselrichter.PAC_MAX, result)
                stromStatus = New Tuple(Of Decimal, Boolean)(leistungsverhaeltnis, leistungsStatus)
            Else
                ' Other inverters check open-circuit voltage at minimum temperature, MPP voltage
                ' limits at standard and maximum temperature, and MPP current at maximum
                ' temperature.
                leerlaufStatus = getLeerlaufMitStatus(p_Verschaltung, i, CDec(temperaturMin), Decimal.MinValue)
                Dim mppSpannung As Tuple(Of Decimal, Boolean) = getMppSpannungMitStatus(p_Verschaltung, i, CDec(temperaturStandard), Decimal.MinValue)
                spannungStatus = getMppSpannungMitStatus_Fehler(p_Verschaltung, i, CDec(temperaturStandard), Decimal.MinValue)
                spannungMinStatus = getMppSpannungMitStatus_Fehler(p_Verschaltung, i, CDec(temperaturMax), Decimal.MinValue)
                stromStatus = getMppStromStatus(p_Verschaltung, i, CDec(temperaturMax), Decimal.MinValue)
            End If

            ' Any failed flag on any tracker returns False at once; Or evaluates all four flags,
            ' which are already computed at this point.
            If Not leerlaufStatus.Item2 Or Not spannungStatus.Item2 Or Not spannungMinStatus.Item2 Or Not stromStatus.Item2 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Prüfung der MPP-Spannung der Stränge im Temperaturbereich für Sputnik
    ''' </summary>
    ''' <param name="p_Verschaltung"></param>
    ''' <param name="maxTemp">True, wenn mit der maximalen Temperatur geprüft werden soll</param>
    ''' <param name="p_MPPTIndex">Index des MPP-Trackers; bei 0 oder kleiner werden alle Tracker geprüft</param>
    ''' <returns>True, wenn eine Warnung ausgegeben werden soll</returns>
    Public Function checkVerschaltungTechnischSputnik_Warnung(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal maxTemp As Boolean, ByVal p_MPPTIndex As Integer) As Boolean
        Dim spannungStatus As Tuple(Of Decimal, Boolean)
        Dim spannungFehlerStatus As Tuple(Of Decimal, Boolean)
        Dim anzahlMPPT, i As Integer
        Dim temperaturMin As Integer = CInt(getTemperaturMin())
        Dim temperatur As Integer = CInt(getTemperaturStandard())

        ' With maxTemp the voltage check runs at the maximum temperature; otherwise it runs at
        ' standard temperature.
        If maxTemp Then
            temperaturMin = CInt(getTemperaturMax())
            temperatur = CInt(getTemperaturMax())
        End If

        ' Without a Verschaltung or PV assignment no warning is raised.
        If (p_Verschaltung Is Nothing) Then
            Return False
        End If
        If (p_Verschaltung.PVZuordnung Is Nothing) Then
            Return False
        End If

        ' Only a positive index selects one tracker, so tracker 0 cannot be checked alone; passing
        ' 0 runs the loop over all trackers including it.
        If (p_MPPTIndex > 0) Then
            spannungStatus = getMppSpannungMitStatus(p_Verschaltung, p_MPPTIndex, CDec(temperatur), Decimal.MinValue)
            spannungFehlerStatus = getMppSpannungMitStatus_Fehler(p_Verschaltung, p_MPPTIndex, CDec(temperatur), Decimal.MinValue)
            ' A warning needs the plain MPP voltage flag to be False while the _Fehler flag is
            ' still True; either other combination returns False.
            If spannungStatus.Item2 Then
                Return False
            End If
            If Not spannungFehlerStatus.Item2 Then
                Return False
            End If
            Return True
        End If

        anzahlMPPT = p_Verschaltung.Wechselrichter.ListMPPTracker.Count - 1
        ' The loop applies the same rule to each tracker and returns True for the first one that
        ' meets it.
        For i = 0 To anzahlMPPT
            spannungStatus = getMppSpannungMitStatus(p_Verschaltung, i, CDec(temperatur), Decimal.MinValue)
            spannungFehlerStatus = getMppSpannungMitStatus_Fehler(p_Verschaltung, i, CDec(temperatur), Decimal.MinValue)
            If Not spannungStatus.Item2 Then
                If spannungFehlerStatus.Item2 Then
                    Return True
                End If
            End If
        Next
        ' No tracker had a failing plain flag together with a passing _Fehler flag.
        Return False
    End Function

End Module
