' Estimates how many PV modules fit the project's roofs for an indication, optionally simulating
' PV storage systems. Candidate storage systems are read from getElektrikIPvSpeicher and reduced
' to a set with clearly different nominal powers. That set, the roof list, the load profile, the
' prices and the weather values for all roofs are passed to AbschaetzungDachFlaeche, whose
' berechne fills the result. Missing inputs, and a calculation that fails inside berechne, lead to
' an empty result object rather than an exception.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization

Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.MehrereOrientierungRechteckeMm
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Autonomie
Imports Galnelio.Druck
Imports Galnelio.Datenbanken
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Typ
Imports Galnelio.Autonomie

Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Sonstiges
Imports Galnelio.Verschattung



Imports Obrotor.Ballastberechnung
Imports Galnelio.Berechnung.Elektrik.Lastprofil


Imports Calnovia.Montagesysteme
Imports Galnelio.Constants
Imports Galnelio.Berechnung.Finanzierung
Imports Galnelio.Sonstiges.PRG
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung.Netzsimulation
Imports Galnelio.Serialisation
Imports Galnelio.Lastberechnung
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Schnee
Imports Galnelio.Web
Imports Galnelio.Practices.Inspector
Imports Galnelio.CAD


Partial Module ModPVscout


    ''' <summary>
    ''' Returns the estimate's result, or a new empty AbschaetzungDachFlaecheErgebnis when the
    ''' storage list, load profile or roof list is empty or no result was produced; p_MitPVSpeicher
    ''' chooses between the selected storage systems and a single lossless empty storage.
    ''' </summary>
    Private Function getAbgeschaetzteAnzahlModule(ByVal p_MitPVSpeicher As Boolean) As Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis

        Dim l_simulationssystemListe As List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        Dim l_abschaetzung As Galnelio.Auslegung.Kombination.AbschaetzungDachFlaeche
        Dim l_dachinfolist As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        Dim lp_lastprofil_Data As Lastprofil_Data
        Dim l_strompreis, l_verguetung As Double
        Dim l_listeLeistungen_kW As List(Of Integer)
        Dim l_pvSpeicherMax, l_pvSpeicherMin As Galnelio.Interface.Elektrik.IPvSpeicher
        Dim l_sysMitPvSpeicher As Boolean
        Dim l_listsysVirt As List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        Dim l_faktor As Double
        Dim l_klimatabelleTC As Tuple(Of Dictionary(Of String, List(Of Double)), Dictionary(Of String, List(Of Double)))
        Dim l_iteratorPVSpeicher, l_pv_Speicher As Galnelio.Interface.Elektrik.IPvSpeicher
        Dim l_leistung_kW As Object
        Dim l_pvSpeicherOhne As Galnelio.Interface.Elektrik.IPvSpeicher

        ' A Nothing list is replaced by an empty one so that both loops below can run without a
        ' null check.
        l_listsysVirt = getElektrikIPvSpeicher()
        If l_listsysVirt Is Nothing Then
            l_listsysVirt = New List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        End If
        l_simulationssystemListe = New List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        l_listeLeistungen_kW = New List(Of Integer)
        l_pvSpeicherMax = Nothing
        l_pvSpeicherMin = Nothing

        ' Max and min start at the first element because the loop compares against them; with an
        ' empty list both stay Nothing and the loop body never runs. If every system is
        ' deactivated, min stays the first element even though it is deactivated.
        If l_listsysVirt IsNot Nothing AndAlso l_listsysVirt.Count > 0 Then
            l_pvSpeicherMax = l_listsysVirt(0)
            l_pvSpeicherMin = l_listsysVirt(0)
        End If

        'PV-Speicher mit der höchsten und der niedrigsten Nennleistung suchen
        For Each l_iteratorPVSpeicher In l_listsysVirt

            ' The strongest system is chosen from all systems, deactivated ones included. A system
            ' that is not deactivated replaces the current weakest when it is weaker or when the
            ' current weakest is deactivated.
            If l_iteratorPVSpeicher.getNennleistung_w > l_pvSpeicherMax.getNennleistung_w Then
                l_pvSpeicherMax = l_iteratorPVSpeicher
            End If

            If Not l_iteratorPVSpeicher.getIstDeaktiviert AndAlso (l_pvSpeicherMin.getIstDeaktiviert OrElse l_iteratorPVSpeicher.getNennleistung_w < l_pvSpeicherMin.getNennleistung_w) Then
                l_pvSpeicherMin = l_iteratorPVSpeicher
            End If

        Next

        If l_pvSpeicherMax IsNot Nothing Then
            l_simulationssystemListe.Add(l_pvSpeicherMax)
            ' CInt rounds to the nearest whole kW, with halves going to the even number: 10,400 W
            ' gives 10 and 12,500 W gives 12.
            l_listeLeistungen_kW.Add(CInt(l_pvSpeicherMax.getNennleistung_w / 1000))

            ' When Equals reports max and min as the same, as with a single system, it is added
            ' only once.
            If Not l_pvSpeicherMax.Equals(l_pvSpeicherMin) Then
                l_simulationssystemListe.Add(l_pvSpeicherMin)
                l_listeLeistungen_kW.Add(CInt(l_pvSpeicherMin.getNennleistung_w / 1000))
            End If
        End If

        'Weitere PV-Speicher nur aufnehmen, wenn ihre Leistung noch nicht belegt ist;
        'um jede aufgenommene Leistung werden +/- 5 kW belegt
        For Each l_pv_Speicher In l_listsysVirt

            ' The rounded kW value of this system, used both to check for duplicates and as the
            ' centre of the band it occupies.
            l_leistung_kW = CInt(l_pv_Speicher.getNennleistung_w / 1000)

            ' The kW values of max and min are already in the list, so both are skipped here,
            ' along with any other system of the same kW. Their neighbouring values are not
            ' blocked. Example: with max 30 kW and min 5 kW, a 7 kW system is added and blocks 2
            ' to 12 kW. A later 10 kW system is then skipped, while a 13 kW system is still added.
            If Not l_pv_Speicher.getIstDeaktiviert AndAlso Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW)) Then

                l_simulationssystemListe.Add(l_pv_Speicher)
                l_listeLeistungen_kW.Add(CInt(l_leistung_kW))

                ' The following checks occupy kW ± 1 to ± 5; each Contains check keeps values from
                ' being stored twice. Negative values can appear for systems below 5 kW.
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW + 1)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW + 1))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW - 1)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW - 1))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW + 2)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW + 2))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW - 2)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW - 2))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW + 3)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW + 3))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW - 3)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW - 3))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW + 4)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW + 4))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW - 4)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW - 4))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW + 5)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW + 5))
                End If
                If Not l_listeLeistungen_kW.Contains(CInt(l_leistung_kW - 5)) Then
                    l_listeLeistungen_kW.Add(CInt(l_leistung_kW - 5))
                End If

            End If

        Next

        ' Roof data used for the estimate; an empty result is returned further down if this list
        ' is Nothing or empty.
        l_dachinfolist = g_projekt.getDaecher().getDachInfoListeMaxAnzahlModule()
        lp_lastprofil_Data = g_projekt.getLastprofilData()

        If Not p_MitPVSpeicher Then

            'Ohne PV-Speicher wird nur ein Speicher ohne Ladung gerechnet
            l_pvSpeicherOhne = New Galnelio.Artikel.PvSpeicher
            ' 0 % state of charge and efficiencies of 1 make this storage neutral: it holds no
            ' energy and loses none. Its maximum power is set to its own nominal power.
            l_pvSpeicherOhne.setLadezustand_Prozent(0)
            l_pvSpeicherOhne.setMaxLeistung_w(l_pvSpeicherOhne.getNennleistung_w)
            l_pvSpeicherOhne.setLadewirkungsgrad(1)
            l_pvSpeicherOhne.setEntladewirkungsgrad(1)
            l_pvSpeicherOhne.setBezeichnung("")

            ' Any storage systems chosen above are discarded, so only this one is simulated.
            l_simulationssystemListe.Clear()
            l_simulationssystemListe.Add(l_pvSpeicherOhne)

        End If

        ' The load profile used for the estimate comes from getLastprofilDataAbschaetzung(True).
        lp_lastprofil_Data = getLastprofilDataAbschaetzung(True)

        ' Both project values are divided by 100, so for example 30 becomes 0.30.
        l_strompreis = g_projekt.getStrompreis / 100
        l_verguetung = g_projekt.getEinspeiseverguetung / 100

        ' Only one of the two values stays active. With full feed-in the purchase price is zeroed,
        ' so only the feed-in tariff is valued. Otherwise the tariff is zeroed, so only the
        ' electricity bought in is valued.
        If g_projekt.getIstVolleinspeisung Then
            l_strompreis = 0
        Else
            l_verguetung = 0
        End If

        ' The list can only be empty here if storage was requested and getElektrikIPvSpeicher
        ' returned no systems.
        If l_simulationssystemListe Is Nothing OrElse l_simulationssystemListe.Count = 0 Then
            Return New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis()
        End If

        If lp_lastprofil_Data Is Nothing Then
            Return New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis()
        End If

        If l_dachinfolist Is Nothing OrElse l_dachinfolist.Count = 0 Then
            Return New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis()
        End If

        'Klimatabelle holen
        l_klimatabelleTC = Nothing
        ' The tuple's two dictionaries of per-key value lists are passed to the estimate as two
        ' separate arguments, Item1 and Item2.
        l_klimatabelleTC = getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(l_dachinfolist)

        ' A factor of 0 and the storage flag False are passed unchanged to the estimate's
        ' constructor.
        l_faktor = 0
        l_sysMitPvSpeicher = False

        'Erzeugen der abgeschätzten Anzahl der Module für die Indikation
        l_abschaetzung = New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaeche(CType(l_simulationssystemListe, List(Of Galnelio.Interface.Elektrik.IPvSpeicher)), l_dachinfolist, lp_lastprofil_Data, l_klimatabelleTC.Item1, l_klimatabelleTC.Item2, 60, l_verguetung, l_strompreis, True, l_faktor, l_sysMitPvSpeicher)

        ' Exceptions from berechne are swallowed; the getErgebnis check below then decides between
        ' a real result and an empty one.
        Try
            l_abschaetzung.berechne()
        Catch ex As Exception
        End Try

        If l_abschaetzung Is Nothing Then
            Return New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis()
        End If

        If l_abschaetzung.getErgebnis() Is Nothing Then
            Return New Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis()
        End If

        ' The result of the estimate is cast to AbschaetzungDachFlaecheErgebnis and returned.
        Return CType(l_abschaetzung.getErgebnis(), Galnelio.Auslegung.Kombination.AbschaetzungDachFlaecheErgebnis)

    End Function

End Module
