' Supplies defaults for a new project and callbacks that store a chosen design combination in the
' global project and pass combination results to GUI writer delegates. The default location comes
' from the template path: a settings-named weather file, then a file the settings recognise, then
' a subdirectory matching the default name, then the first subdirectory, and finally the settings'
' default location ID. Everything works on the shared g_projekt, where Kombinationen holds all
' results and Kombination(0) is the current selection. Selecting a combination resets every roof's
' strand wiring before rewriting it, and updates the phase-imbalance status entry.
Imports System.IO
Imports PVscout

Partial Public Module ModPVscout

    ' #####################################################################
    ' ###   Vordeklarationen und oeffentliche Module- und Klassenvariablen
    ' #####################################################################

    ' #########################################
    ' ###   Defaultwerte für die Anwendung
    ' #########################################

    ''' <summary>
    ''' Holt den Default-DCOptimizer
    ''' </summary>
    ''' <returns></returns>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function getDefaultDCOptimizer() As Galnelio.Artikel.DCOptimizer

        ' Any exception while reading the optimizer database ends in the catch, so callers get
        ' Nothing rather than an error.
        Try
            ' Erster Optimizer, der nicht NULL ist
            If getDCOptimizerDatabase() Is Nothing Then Return Nothing
            ' The database is fetched again for each use, and the first entry that is not Nothing
            ' wins.
            For Each optimizer In getDCOptimizerDatabase()
                If optimizer IsNot Nothing Then Return optimizer
            Next
            ' Irgendeinen zurückgeben
            Return getDCOptimizerDatabase()(0)

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Holt den Default-Wechselrichter
    ''' </summary>
    ''' <returns></returns>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function getDefaultWRFilter() As Galnelio.PVGenerator.FilterWechselrichter
        ' Each call creates a new filter, so no two projects share one filter instance.
        Return New Galnelio.PVGenerator.FilterWechselrichter
    End Function


    ''' <summary>
    ''' Setzt den Default-Standort im Projekt
    ''' </summary>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub setDefaultStandort()

        ' Weather data, the user-facing description and the inverter filter all depend on the
        ' location, so they are only filled when a location exists.
        g_projekt.Standort = getDefaultStandort()

        If g_projekt.Standort IsNot Nothing Then g_projekt.Wetterdaten = UserStandort.getWetterdaten(g_projekt.Standort)
        If g_projekt.Standort IsNot Nothing Then g_projekt.StandortBezeichnung = UserStandort.getZielstandortAsUserString(g_projekt.Standort)
        If g_projekt.Standort IsNot Nothing Then g_projekt.FilterWechselrichter = getDefaultWRFilter()
        ' The project holds the zones its location page shows for the default site: zone 1 each, as the load
        ' calculation takes them for a project without zones (Konverter.erzeugeStatikStandort).
        g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1
        g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1
        g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1

    End Sub

    ''' <summary>
    ''' Erzeugt einen Standort-Default-Wert für die Anwendung
    ''' </summary>
    ''' <returns></returns>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function getDefaultStandort() As Galnelio.Standort.Standort

        ' The template path is searched in two passes: first for a weather file, then for location
        ' subdirectories.
        Dim pfad As String = TemplatePath()

        If Directory.Exists(pfad) Then

            ' With a configured file name only that exact file is tried; if it is missing, no scan
            ' follows and the subdirectory lookup below decides.
            If g_SettingsApplication.hasDefaultWetterdatenFilename() Then

                Dim fileDefaultWetterdaten As IO.FileInfo = New IO.FileInfo(Path.Combine(pfad, g_SettingsApplication.getDefaultWetterdatenFilename()))

                If fileDefaultWetterdaten.Exists Then

                    ' The identifier is the first 10 characters of the name without extension,
                    ' e.g. "ABCDEFGHIJKL.dat" gives "ABCDEFGHIJ"; names shorter than 10 characters
                    ' make Substring throw.
                    Return New Galnelio.Standort.Standort(Path.GetFileName(fileDefaultWetterdaten.FullName), Path.GetFileNameWithoutExtension(fileDefaultWetterdaten.FullName).Substring(0, 10), Path.GetFileNameWithoutExtension(fileDefaultWetterdaten.FullName), Constant.ToleranzZielstandort, Constant.ToleranzZielstandort)

                End If

            Else

                ' Without a configured name, the first file the settings recognise as default
                ' weather data is used, in the order GetFiles returns them.
                For Each itm In IO.Directory.GetFiles(TemplatePath())

                    If g_SettingsApplication.isDefaultWetterdatenFilename(itm) Then

                        Return New Galnelio.Standort.Standort(Path.GetFileName(itm), Path.GetFileNameWithoutExtension(itm).Substring(0, 10), Path.GetFileNameWithoutExtension(itm), Constant.ToleranzZielstandort, Constant.ToleranzZielstandort)

                    End If

                Next


            End If

        End If

        Dim defaultWert As String = Nothing
        ' A missing template directory yields an empty array, so the loop and the
        ' first-subdirectory fallback are skipped and the settings location is used.
        Dim dbArray As String() = If(Directory.Exists(pfad), Directory.GetDirectories(pfad), New String() {})
        Dim idx As Integer

        For idx = 0 To dbArray.Length - 1
            ' The match ignores case and any extension in the directory name, so a directory
            ' "Default.v1" matches a default name "default".
            If String.Equals(Path.GetFileNameWithoutExtension(dbArray(idx)), g_SettingsApplication.getStandortDefaultname(), StringComparison.OrdinalIgnoreCase) Then
                defaultWert = dbArray(idx)
                Exit For
            End If
        Next

        ' Without a match the first subdirectory is used; without any (no location data) the
        ' project gets the settings' default location, as the location step gives it, with the supplier
        ' the location choice prefers (saving writes the supplier).
        If defaultWert Is Nothing AndAlso dbArray.Length > 0 Then defaultWert = dbArray(0)

        ' Built from the location data path and the settings' default ID instead of a template
        ' directory.
        If defaultWert Is Nothing Then Return New Galnelio.Standort.Standort(getStandortDatenpfad(), g_SettingsApplication.DefaultStandortID) With {.Lieferant = Galnelio.Standort.Typ.Lieferant.LIEFERANT_SELVOLOR}

        ' The directory name is the location key; the settings provide the description and the
        ' location value stored for that directory.
        Return New Galnelio.Standort.Standort(Path.GetFileNameWithoutExtension(defaultWert), g_SettingsApplication.getStandortDefaultDescription(), g_SettingsApplication.getStandort(defaultWert), Constant.ToleranzZielstandort, Constant.ToleranzZielstandort)

    End Function


    ' #########################################
    ' ###   Kombination
    ' #########################################

    ''' <summary>
    ''' Callback-Funktion für die Erzeugung einer ProjektParameter-Kombination
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_kombi"></param>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub SchreibeKombinationInProjektFrmMain(sender As Object, p_kombi As Object)

        ' Hold the running strand number of an orientation's first module and the strand index it
        ' maps to.
        Dim stringNummer As Integer
        Dim strangIndex As Integer

        ' Exceptions are swallowed, so a failure midway keeps whatever project updates were
        ' already made.
        Try

            ' Ensures a selection list exists before the selection is compared with the new
            ' combination.
            If g_projekt.Kombination Is Nothing Then g_projekt.Kombination = New Galnelio.Auslegung.Kombination.DataList

            ' Without an active roof drawing, the combination is neither recorded nor selected.
            If getAktiveDachzeichnung() IsNot Nothing Then

                If g_projekt.Kombinationen Is Nothing Then g_projekt.Kombinationen = New Galnelio.Auslegung.Kombination.DataList

                ' Fügt der Kombinationsliste die Kombination hinzu
                g_projekt.Kombinationen.addItem(p_kombi, True)

                ' Speichert die Kombination als Auswahl, wenn sie nicht schon ausgewählt ist
                If Not p_kombi.Equals(g_projekt.Kombination(0)) Then

                    ' The selection is always a new one-element list, so the previous selection is
                    ' replaced, not extended.
                    g_projekt.Kombination = New Galnelio.Auslegung.Kombination.DataList
                    g_projekt.Kombination.Add(p_kombi)

                    If p_kombi IsNot Nothing Then

                        Dim sortierteStrangVerschaltung As SortedList(Of Integer, List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung.stangVerschaltungKombinationsDetailObjekt))
                        ' The same status object is either added or removed below, depending on
                        ' the imbalance check.
                        Dim statusSchieflast As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.AUSLEGUNG_PHASENSCHIEFLAST_ZU_GROSS, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

                        ' Prüfung der Phasenschieflast
                        If g_SettingsApplication.isSchieflastPruefungAktiv() AndAlso ueberschreitetSchieflast(p_kombi, CDbl(g_SettingsApplication.getMaxSchieflast() * 1000D)) _
                            OrElse g_SettingsApplication.isSchieflast4600PruefungAktiv() AndAlso ueberschreitetSchieflast(p_kombi, 4600.0) _
                            OrElse Not (g_SettingsApplication.isSchieflastPruefungAktiv() OrElse g_SettingsApplication.isSchieflast4600PruefungAktiv()) Then
                            ' AndAlso binds tighter than OrElse: the warning is shown when an
                            ' active configured-limit check is exceeded (limit in kW times 1000,
                            ' e.g. 4.6 gives 4600.0 W), when an active 4600 W check is exceeded,
                            ' or when neither check is enabled.
                            getStatusMonitor().addObjekt(statusSchieflast)
                        Else
                            getStatusMonitor().removeObjekt(statusSchieflast)
                        End If

                        ' All existing strand wiring is cleared first, so roofs and orientations
                        ' not covered by the new combination keep no wiring from the previous one.
                        For Each itm As PVscout.Dachzeichnung.DatenDachzeichnung In CType(g_projekt.Dachzeichnung, DaecherListe)
                            itm.SetzeGesamteStrangVerschaltungZurueck()
                        Next

                        ' The details are keyed by strand index, which the loop below uses to find
                        ' each orientation's wiring.
                        sortierteStrangVerschaltung = Galnelio.Dachzeichnung.Data.Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails(CType(p_kombi, Galnelio.Interface.Strangverschaltung.Kombination.IData))

                        For Each obj As PVscout.Dachzeichnung.DatenDachzeichnung In CType(g_projekt.Dachzeichnung, DaecherListe)

                            For Each idx As Integer In obj.ModulAusrichtungen

                                ' Orientations without modules are skipped; for the others, the
                                ' first module's running strand number identifies the strand of
                                ' the whole orientation.
                                If obj.PvModule(idx).Count > 0 Then

                                    stringNummer = CInt(obj.PvModule(idx)(0).StrangNummerFortlaufend)
                                    ' The strand index is resolved per roof ID and selects the
                                    ' wiring entry, written starting from the left using the
                                    ' module width and length in millimetres.
                                    strangIndex = g_projekt.Dachzeichnung.getStrangIndex(stringNummer, obj.ID)

                                    ' Schreiben der Strangverschaltung in die Dachzeichnung
                                    Galnelio.Dachzeichnung.Data.Dachzeichnung.strangVerschaltungSchreibeKombination(sortierteStrangVerschaltung(strangIndex), Galnelio.Typ.Richtung.LINKS, obj.PvModule(idx), CInt(obj.PVModul.Breite_mm), CInt(obj.PVModul.Laenge_mm))

                                End If

                            Next

                        Next

                    End If

                    ' A new selection clears the project's previous choice; re-selecting the
                    ' current combination leaves it unchanged.
                    g_projekt.ProjektAuswahl = Nothing

                End If

            End If

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Callback-Funktion für die Schreibroutine des akkuseitigen Kombinationsergebnisses
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub frmMain_schreibeAkkuKombinationAufGui(sender As Object, func As Object)

        ' Exceptions are swallowed, so a failing writer leaves the GUI as it was and skips the
        ' status refresh.
        Try

            Dim pvModul As Galnelio.Artikel.PVModul = Nothing
            If g_projekt IsNot Nothing AndAlso getAktiveDachzeichnung() IsNot Nothing AndAlso getAktiveDachzeichnung().PVModul IsNot Nothing Then
                pvModul = CType(getAktiveDachzeichnung().PVModul, Galnelio.Artikel.PVModul)
            End If

            ' Ohne Kombinationsergebnis wird die erste Akku-Kombination angewählt
            If g_projekt.AkkuKombinationen IsNot Nothing Then
                ' With no selected result, the first battery combination becomes the selection,
                ' unless the user has chosen one by hand.
                If g_projekt.Kombination Is Nothing OrElse g_projekt.Kombination.getKombinationen() Is Nothing OrElse g_projekt.Kombination.getKombinationen().Count = 0 Then
                    If Not istKombinationManuellGewaehlt() Then
                        g_projekt.Kombination = New Galnelio.Auslegung.Kombination.DataList
                        g_projekt.Kombination.Add(g_projekt.AkkuKombinationen(0))
                    End If
                End If
            End If

            ' Writing needs battery results, an active roof drawing and a non-null selection;
            ' otherwise the writer is cleared with Nothing.
            If g_projekt.AkkuKombinationen IsNot Nothing AndAlso getAktiveDachzeichnung() IsNot Nothing AndAlso g_projekt.Kombination(0) IsNot Nothing Then

                If g_projekt.Kombination IsNot Nothing Then

                    ' Outside a storage comparison, the writer gets the full battery list together
                    ' with the selection.
                    If Not istSpeicherVergleich() Then

                        CType(func, GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte).Invoke(g_projekt.AkkuKombinationen, CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data))

                    ElseIf istNachruestung() AndAlso (CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data).Wechselrichter Is Nothing OrElse CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data).Wechselrichter.Bezeichnung = "") Then

                        ' For a retrofit whose selection has no inverter or an empty inverter
                        ' name, the full list is shown as well.
                        CType(func, GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte).Invoke(g_projekt.AkkuKombinationen, CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data))

                    Else

                        ' In every other case only the selected combination is offered, wrapped in
                        ' its own one-element list.
                        Dim auswahl As New Galnelio.Auslegung.Kombination.DataList
                        auswahl.Add(g_projekt.Kombination(0))
                        CType(func, GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte).Invoke(auswahl, CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data))

                    End If

                Else

                    ' Kein Kombinationsergebnis angewählt
                    CType(func, GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte).Invoke(g_projekt.AkkuKombinationen, Nothing)

                End If

            Else

                ' Kein Kombinationsergebnis vorhanden
                CType(func, GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte).Invoke(Nothing, Nothing)

            End If

            ' After writing, the status monitor is refreshed with the delay getVerzoegerung
            ' derives from 10000.
            getStatusMonitor().aktualisieren(getVerzoegerung(10000))

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Callback-Funktion für die Schreibroutine des Generator-akkuseitigen Kombinationsergebnisses
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub frmMain_schreibeKombinationAufGui(sender As Object, func As Object)

        ' Exceptions are swallowed here too, so a failing writer skips the status refresh.
        Try

            Dim pvModul As Galnelio.Artikel.PVModul = Nothing
            If g_projekt IsNot Nothing AndAlso getAktiveDachzeichnung() IsNot Nothing AndAlso getAktiveDachzeichnung().PVModul IsNot Nothing Then
                pvModul = CType(getAktiveDachzeichnung().PVModul, Galnelio.Artikel.PVModul)
            End If

            ' Results are only written when the list exists, its first entry is not Nothing and a
            ' roof drawing is active.
            If g_projekt.Kombinationen IsNot Nothing AndAlso getAktiveDachzeichnung() IsNot Nothing AndAlso g_projekt.Kombinationen(0) IsNot Nothing Then

                ' Wenn das Projekt eine angewählte Kombination hat, wird sie mit übergeben
                If g_projekt.Kombination IsNot Nothing Then
                    ' The selection's first entry is passed so the GUI can mark it within the full
                    ' result list.
                    CType(func, GUI.Auslegung.UserAuslegung.schreibeWerte).Invoke(g_projekt.Kombinationen, CType(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data))
                Else
                    CType(func, GUI.Auslegung.UserAuslegung.schreibeWerte).Invoke(g_projekt.Kombinationen, Nothing)
                End If

            Else

                ' Kein Kombinationsergebnis erstellt
                CType(func, GUI.Auslegung.UserAuslegung.schreibeWerte).Invoke(Nothing, Nothing)

            End If

            ' Refreshes the status monitor, as the battery variant does, once the writer has run.
            getStatusMonitor().aktualisieren(getVerzoegerung(10000))

        Catch ex As Exception
        End Try


    End Sub

End Module
