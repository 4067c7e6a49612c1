' Keeps the article catalogues in module-level lists that are filled on first use. Each getter
' checks its list and, only when the list is Nothing or empty, deserializes it from the database
' folder. When prices and availability are enabled, it then applies availability and prices, and
' finally scales prices by the user's discount group. Reload routines clear a list and call its
' getter, which forces a fresh load. Lookup functions scan these lists, and getArtikelDatabase
' merges many of them into one array for searches by article number.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Styles

Imports ReportPrintingFramework

Imports Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
Imports Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Datasets
Imports Galnelio.Artikel.PvSpeicher
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Berechnung.Elektrik.Umrechnungstabellen
Imports Galnelio.Typ
Imports Galnelio.Typ.Schatten
Partial Public Module ModPVscout

#Region "Datenbanken"
    ''' <summary>
    ''' Every list below is a cache: Nothing or an empty list makes its getter read the file again,
    ''' so assigning Nothing is how a reload is forced.
    ''' </summary>
    Private Database_Lastgaenge As List(Of Lastprofil_Datasets)
    Private Database_DCOptimizer As List(Of Galnelio.Artikel.DCOptimizer)
    Private Database_Schienen As List(Of PVscout.Artikel.Schiene)
    Private Database_Monitoring_PVscout As List(Of PVscout.Artikel.Monitoring)
    Private Database_Stuetzen As List(Of PVscout.Artikel.Stuetzen)
    Private Database_Sicherung As List(Of Galnelio.Artikel.Sicherung)
    Private Database_Haken As List(Of PVscout.Artikel.Haken)
    Private Database_Unterkonstruktion As List(Of PVscout.Artikel.Unterkonstruktion)
    Private Database_Klemme As List(Of PVscout.Artikel.Klemme)
    Private Database_YStecker As List(Of Galnelio.Artikel.Verbindung)
    Private Database_Wechselrichterpakete As List(Of PVscout.Artikel.Wechselrichterpaket)
    Private Database_Freischalter As List(Of PVscout.Artikel.Freischalter)
    Private Database_KabelStrecken As List(Of PVscout.Artikel.KabelStrecke)

#End Region

    Public Function getArtikelAusDB(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' The merged array is rebuilt on every call. Each lookup therefore costs one pass over all
        ' merged catalogues, though the getters themselves reuse their cached lists.
        Dim ArtikelDB As Galnelio.Artikel.Artikel() = getArtikelDatabase()
        If ArtikelDB Is Nothing Then Return Nothing
        For Each Artikel As Galnelio.Artikel.Artikel In ArtikelDB
            If Artikel IsNot Nothing Then
                ' A matching article that is not available is skipped and the search continues, so
                ' a later entry with the same number can still be returned. If no entry matches,
                ' or none that matches is available, the result is Nothing.
                If Artikel.Artikelnummer() = p_Artikelnummer Then
                    If Artikel.ArtikelIstVerfuegbar Then Return Artikel
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Function getArtikelDatabase() As Galnelio.Artikel.Artikel()

        ' zusammenführung von unterschiedlichen Herstellern eigentlich der Sinn der Interfaces.
        ' die Frage ist was wird für welchen Zweck benötigt.
        Dim lst_Artikel As New List(Of Galnelio.Artikel.Artikel)
        ' The order of these AddRange calls fixes the order of the array, so getArtikelAusDB
        ' returns the first available match in this sequence. Stuetzen, KabelStrecken, Sicherung,
        ' DCOptimizer and Akku lists are not merged here, so article-number lookups through this
        ' array do not reach them.
        lst_Artikel.AddRange(getFreischalterDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getHakenDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getMonitoringDatabasePVscout().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(ModDatenbankCalnovia.getDatabaseHakenCalnovia().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getKlemmeDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        ' The Modulverteiler list is cast to Modulverteiler first and then to Artikel before being
        ' added.
        lst_Artikel.AddRange(getModulverteilerDatabase().Cast(Of Galnelio.Artikel.Modulverteiler)().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getPVModulDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        ' Only the inverter packages are checked for Nothing before merging. Cast on a Nothing
        ' list would raise an exception, so the other getters must return a list.
        If getWechselrichterpakete() IsNot Nothing Then
            lst_Artikel.AddRange(getWechselrichterpakete().Cast(Of Galnelio.Artikel.Artikel)())
        End If
        lst_Artikel.AddRange(getSchieneDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(ModDatenbankCalnovia.getDatabaseSchieneCalnovia().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(ModDatenbankCalnovia.getDatabaseArtikelCalnovia().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getUnterkonstruktionDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getWechselrichterDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        lst_Artikel.AddRange(getYSteckerDatabase().Cast(Of Galnelio.Artikel.Artikel)())
        Return lst_Artikel.ToArray()
    End Function

    ''' <summary>
    ''' Setzt dem übergebenen Artikel die Rabattgruppe aus den Anwenderdaten
    ''' </summary>
    ''' <remarks>Muss aufgerufen werden, nachdem eine Artikeldatenbank neu geladen wurde</remarks>
    Public Function setzeArtikelRabattgruppe(Of TypeWithArtikelRabattgruppe As Galnelio.Artikel.Artikel)(ByVal p_lst As List(Of TypeWithArtikelRabattgruppe)) As List(Of TypeWithArtikelRabattgruppe)
        ' Empty or missing lists are returned unchanged, as they are when offer data is inactive
        ' or there are no user data.
        If p_lst Is Nothing Then Return p_lst
        If p_lst.Count <= 0 Then Return p_lst
        '# Abfrage, ob Angebotsdaten aktiv
        If Not ModStyleVerwaltung.AngebotsdatenAktiv Then Return p_lst
        '# Anwenderdaten prüfen
        If getAnwenderdaten() Is Nothing Then Return p_lst
        '# Sonderpreise neu setzen
        For Each art As TypeWithArtikelRabattgruppe In p_lst
            '# Prüfen: Preis > 0
            If art.Preis <= 0 Then Continue For
            '# Abfragen: Preiszuweisung für Artikel

            If TypeOf (art) Is PVscout.Artikel.Wechselrichter Then
                ' Prices are multiplied in place by (discount + 100) / 100: a discount of -10
                ' turns 200 into 200 × 0.9 = 180, and +5 turns it into 210. Running this twice on
                ' the same list compounds the factor, which is why the getters call it only right
                ' after a fresh deserialization.
                art.Preis *= (getAnwenderdaten().RabattWechselrichter + 100) / 100
            ElseIf TypeOf (art) Is Galnelio.Artikel.PVModul Then
                art.Preis *= (getAnwenderdaten().RabattPVModule + 100) / 100
            ElseIf TypeOf (art) Is Galnelio.Artikel.PvSpeicher Then
                art.Preis *= (getAnwenderdaten().RabattSpeicher + 100) / 100
            ElseIf TypeOf (art) Is Zenlalio.Artikel.Haken Then
                ' Hooks, clamps, rails, screws and substructures of this manufacturer's types all
                ' share the rack discount. Any type not matched in this chain falls through to
                ' RabattSonstiges.
                art.Preis *= (getAnwenderdaten().RabattGestell + 100) / 100
            ElseIf TypeOf (art) Is Zenlalio.Artikel.Klemme Then
                art.Preis *= (getAnwenderdaten().RabattGestell + 100) / 100
            ElseIf TypeOf (art) Is Zenlalio.Artikel.Schiene Then
                art.Preis *= (getAnwenderdaten().RabattGestell + 100) / 100
            ElseIf TypeOf (art) Is Zenlalio.Artikel.Schraube Then
                art.Preis *= (getAnwenderdaten().RabattGestell + 100) / 100
            ElseIf TypeOf (art) Is Zenlalio.Artikel.Unterkonstruktion Then
                art.Preis *= (getAnwenderdaten().RabattGestell + 100) / 100
            Else
                art.Preis *= (getAnwenderdaten().RabattSonstiges + 100) / 100
            End If
        Next
        '# Liste zurückgeben
        Return p_lst
    End Function

    Public Sub reloadWRDatenbank()
        ' Clearing the field makes the following getter call load the inverter list again.
        Database_Wechselrichter = Nothing
        getWechselrichterDatabase()
    End Sub
    Public Sub reloadPVSpeicher()
        Database_Akku = Nothing
        getAkkuDatabase()
    End Sub

    Public Sub reloadPVModulDatenbank()
        Database_PVModul_PVscout = Nothing
        getPVModulDatabase()
    End Sub

    ''' <summary>
    ''' Die Artikeldatenbanken der Gestellsystemhersteller gibt es, wo das Programm Gestellsysteme berechnet.
    ''' </summary>
    Private Function HerstellerDatenbankenAktiv() As Boolean
        Return ModStyleVerwaltung.GestellsystemberechnungAktiv()
    End Function

    ''' <summary>
    ''' Liest die Artikeldatenbanken der Gestellsystemhersteller neu ein.
    ''' </summary>
    Private Sub reloadHerstellerDatenbanken()
        ' Each manufacturer module is reloaded in turn. reloadDatenbanken runs this only while
        ' rack calculation is active.
        ModDatenbankCalnovia.reloadDatenbanken()
        ModDatenbankGarleRen.reloadDatenbanken()
        ModDatenbankElmenia.reloadelmeniaDatenbanken()
        ModDatenbankIXRATEC.reloadIXRATECDatenbanken()
        ModDatenbankLANNELIA.reloadLANNELIADatenbanken()
        ModDatenbankLanvotra.reloadLanvotraDatenbanken()
        ModDatenbankMiveTro.reloadMiveTroDatenbanken()
        ModDatenbankRALLATIX.reloadRALLATIXDatenbanken()
        ModDatenbankSelraRio.reloadSelraRioDatenbanken()
        ModDatenbankWelvinex.reloadWelvinexDatenbanken()
        ModDatenbankZenlalio.reloadZenlalioDatenbanken()
    End Sub

    ''' <summary>
    ''' Manufacturer catalogues are refreshed first. Then each own list is cleared and its getter
    ''' called, so every list is read again with current availability, prices and discounts.
    ''' </summary>
    Public Sub reloadDatenbanken()
        If HerstellerDatenbankenAktiv() Then
            reloadHerstellerDatenbanken()
        End If
        Database_Freischalter = Nothing
        getFreischalterDatabase()
        Database_Haken = Nothing
        getHakenDatabase()
        Database_KabelStrecken = Nothing
        getKabelStreckenDatabase()
        Database_Klemme = Nothing
        getKlemmeDatabase()
        Database_Modulverteiler = Nothing
        getModulverteilerDatabase()
        Database_Wechselrichterpakete = Nothing
        getWechselrichterpakete()
        Database_PVModul_PVscout = Nothing
        getPVModulDatabase()
        Database_Schienen = Nothing
        getSchieneDatabase()
        Database_Stuetzen = Nothing
        getStuetzenDatabase()
        Database_Unterkonstruktion = Nothing
        getUnterkonstruktionDatabase()
        Database_Wechselrichter = Nothing
        getWechselrichterDatabase()
        Database_YStecker = Nothing
        getYSteckerDatabase()
        Database_Sicherung = Nothing
        getSicherungDB()
        Database_DCOptimizer = Nothing
        getDCOptimizerDatabase()
        Database_Wechselrichterpakete = Nothing
        getWechselrichterpakete()
        Database_Monitoring_PVscout = Nothing
        getMonitoringDatabasePVscout()
        ' The storage list is reloaded only while the battery feature is active.
        If ModStyleVerwaltung.AkkuAktiv Then
            Database_Akku = Nothing
            getAkkuDatabase()
        End If

    End Sub


    ''' <summary>
    ''' Eine Datenbank mit den verfügbaren Verbrauchslastgangen
    ''' </summary>
    Public Function getLastgaengeDatabase() As List(Of Lastprofil_Datasets)
        ' With the consumption feature off, this returns Nothing even when the list was already
        ' loaded.
        If Not ModStyleVerwaltung.VerbrauchAktiv Then Return Nothing
        ' The deserialize call is relied on to fill Database_Lastgaenge, which is returned right
        ' after. An empty list counts as not loaded and triggers another read.
        If Database_Lastgaenge Is Nothing OrElse _
           Database_Lastgaenge.Count = 0 Then _
                Galnelio.Helper.XML.Serialisation(Of List(Of Lastprofil_Datasets)). _
                            startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_Lastgaenge, Galnelio.Helper.XML.enumSerialisationType.binaer, False)
        Return Database_Lastgaenge
    End Function

    Public Function getLastgaengeByJahr(ByVal p_Jahr As String) As Lastprofil_Datasets
        Dim p_res As Lastprofil_Datasets = Nothing
        If Not getLastgaengeDatabase() Is Nothing Then
            For Each dat As Lastprofil_Datasets In getLastgaengeDatabase()
                ' The first dataset whose year equals the requested string is returned.
                If dat.Jahr = p_Jahr Then
                    p_res = dat
                    Return p_res
                End If
            Next
            ' With no year match, the last dataset is used as a fallback: for datasets "2019" and
            ' "2020", asking for "2025" gives "2020". Only an empty list yields Nothing. This
            ' reads the field directly and relies on the getter having filled it.
            If Database_Lastgaenge.Count > 0 Then
                Return Database_Lastgaenge(Database_Lastgaenge.Count - 1)
            Else
                Return p_res
            End If
        End If
        Return Nothing
    End Function
    Public Function getLastgangAusDB(ByVal p_Profil As Galnelio.Berechnung.Elektrik.Lastprofil.Profil, ByVal p_Jahr As String) As Lastprofil_Data
        Dim Lastgaenge As List(Of Lastprofil_Datasets)
        Dim p_res As Lastprofil_Data = Nothing
        Lastgaenge = getLastgaengeDatabase()
        If Not Lastgaenge Is Nothing Then
            For Each dat As Lastprofil_Datasets In Lastgaenge
                ' There is no year fallback here: an unknown year gives Nothing.
                If dat.Jahr = p_Jahr Then
                    For Each LP As Lastprofil_Data In dat.ArrayLastprofil
                        ' Profiles without basics or without a profile entry are skipped rather
                        ' than compared.
                        If LP.LastprofilBasics IsNot Nothing Then
                            If LP.LastprofilBasics.Profil IsNot Nothing Then
                                ' Exit For ends only the inner profile loop, so the outer loop
                                ' keeps scanning. If several datasets carry the same year, the
                                ' match from the last of them that contains the profile is
                                ' returned.
                                If LP.LastprofilBasics.Profil.key.Equals(p_Profil) Then
                                    p_res = LP
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
        Return p_res
    End Function


    Public Function getDCOptimizerDatabase() As List(Of Galnelio.Artikel.DCOptimizer)
        ' Same load pattern as the other catalogues: read only when the list is Nothing or empty.
        If Database_DCOptimizer Is Nothing OrElse _
                Database_DCOptimizer.Count <= 0 Then
            Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.DCOptimizer)). _
                  startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_DCOptimizer, Galnelio.Helper.XML.enumSerialisationType.binaer, False)
            ' Availability is set before the new prices are applied. The discount below runs in
            ' every case, since setzeArtikelRabattgruppe checks its own conditions.
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_DCOptimizer, True)
                SetNeuePreiseAusDb(Database_DCOptimizer, True)
            End If
            setzeArtikelRabattgruppe(Database_DCOptimizer)
        End If
        Return Database_DCOptimizer
    End Function

    Public Function getDCOptimizerAusDB(ByVal p_Artnum As String) As Galnelio.Artikel.DCOptimizer
        Dim db As List(Of Galnelio.Artikel.DCOptimizer) = getDCOptimizerDatabase()
        If db Is Nothing Then
            Return Nothing
        Else
            For Each artikel As Galnelio.Artikel.DCOptimizer In db
                ' The article number is compared exactly, case-sensitive. Unlike getArtikelAusDB,
                ' availability is not checked, so unavailable optimizers are returned as well.
                If String.Equals(artikel.Artikelnummer(), p_Artnum) Then Return artikel
            Next
        End If
        Return Nothing
    End Function

    Public Function getSchieneDatabase() As List(Of PVscout.Artikel.Schiene)
        ' Rails follow the same steps: deserialize when empty, apply availability and prices when
        ' enabled, then apply the discount once per load.
        If Database_Schienen Is Nothing OrElse _
                Database_Schienen.Count <= 0 Then
            Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Schiene)). _
                  startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_Schienen, Galnelio.Helper.XML.enumSerialisationType.binaer, False)
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_Schienen, True)
                SetNeuePreiseAusDb(Database_Schienen, True)
            End If
            setzeArtikelRabattgruppe(Database_Schienen)
        End If
        Return Database_Schienen
    End Function


End Module
