' Replaces the article references held by the current project with the entries the article catalog
' returns for them, whenever the catalog returns an article whose ID differs from the one held. It
' first walks the system-technology and freight bills of materials, swapping item articles and
' recording in one flag whether any item changed. Only when at least one item was swapped does it
' go on. It then refreshes each roof's PV module and every component of the wirings in the
' project's wiring list and combination list, and calls speichereUmgebung. All of this works on
' the shared g_projekt state and the Artikelkatalog lookup, and any exception ends the run and
' goes to the central exception handler.
Imports Infragistics.Win.UltraWinToolbars
Imports Galnelio.Interface.Artikel
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Stueckliste
Imports Galnelio.Dachzeichnung.Data
Imports WelroNo.Artikel
Imports Galnelio
Imports Galnelio.Navigation
Imports Galnelio.Forms
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Auslegung.Kombination
Imports Datentypen
Imports Projekt

Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_WelroNo
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

#Region "Methods"

    ''' <summary>
    ''' Aktualsiert die Preise und Mengen der Stückliste basierend auf dem Artikelkatalog
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub aktualisierePreiseDerStueckliste()
        ' The whole refresh runs inside one Try, so an exception at any step stops everything
        ' after it, including the later wiring passes and speichereUmgebung. Replacements made
        ' before the failure stay in place in the project objects.
        Try

            ' Update der Preise in den StücklistenArtikeln
            Dim bItemsUpdated As Boolean = False
            ' Only the two bill-of-materials passes below can set bItemsUpdated. Without a project
            ' the flag stays False, and the roof refresh, the wiring passes and the save are all
            ' skipped.
            If g_projekt IsNot Nothing Then

                ' BoM
                If g_projekt.getSystemtechnik IsNot Nothing AndAlso _
                   DirectCast(g_projekt.getSystemtechnik(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste IsNot Nothing AndAlso _
                   DirectCast(g_projekt.getSystemtechnik(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste.Count > 0 Then

                    ' The guard above checks that getSystemtechnik is present and that its
                    ' Stucklistenliste, after the cast to BillOfMaterialsListe, exists and holds
                    ' at least one bill, so this loop never runs over a missing list.
                    For Each stueckliste As Galnelio.Stueckliste.BillOfMaterials In DirectCast(g_projekt.getSystemtechnik(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste
                        If stueckliste IsNot Nothing AndAlso _
                            stueckliste.Items IsNot Nothing AndAlso _
                            stueckliste.Items.Count > 0 Then

                            ' Bills that are Nothing or have no items are filtered out by the
                            ' check above, so each item visited here belongs to a bill with a
                            ' non-empty Items collection.
                            For Each itm As BillOfMaterialsItem In stueckliste.Items
                                ' getArtikelByID is given the item's current article and returns
                                ' the catalog's entry for it, or Nothing when the catalog has no
                                ' matching entry.
                                Dim oArtikel As Artikel.Artikel = Artikelkatalog.getArtikelByID(itm.getArtikel())

                                ' Whether an item is replaced depends only on the ID. For example,
                                ' if the item holds article 17 and the catalog returns article 23,
                                ' the item is switched to 23 and the flag is set. If the catalog
                                ' returns article 17, nothing happens, even if other data of that
                                ' entry differ. If it returns Nothing, the item keeps its article.
                                If oArtikel IsNot Nothing AndAlso _
                                    oArtikel.GetID() <> itm.getArtikel().GetID() Then

                                    ' Artikel update
                                    itm.setArtikel(oArtikel)
                                    ' Once set, the flag is never reset, so a single swapped item
                                    ' anywhere in either list is enough to trigger the roof
                                    ' refresh, both wiring passes and the save.
                                    bItemsUpdated = True

                                End If
                            Next
                        End If
                    Next
                End If

                ' Frachtliste
                If g_projekt.getFrachtliste() IsNot Nothing AndAlso _
                   DirectCast(g_projekt.getFrachtliste(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste IsNot Nothing AndAlso _
                   DirectCast(g_projekt.getFrachtliste(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste.Count > 0 Then

                    ' This is the same pass as for the system-technology bills, run over
                    ' getFrachtliste after the same cast and non-empty check, and it writes into
                    ' the same flag.
                    For Each stueckliste As Galnelio.Stueckliste.BillOfMaterials In DirectCast(g_projekt.getFrachtliste(), Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste
                        If stueckliste IsNot Nothing AndAlso _
                            stueckliste.Items IsNot Nothing AndAlso _
                            stueckliste.Items.Count > 0 Then

                            For Each itm As BillOfMaterialsItem In stueckliste.Items
                                ' The lookup and the ID rule are the same as in the first pass. A
                                ' freight item is swapped only when the catalog returns an article
                                ' with a different ID.
                                Dim oArtikel As Artikel.Artikel = Artikelkatalog.getArtikelByID(itm.getArtikel())

                                If oArtikel IsNot Nothing AndAlso _
                                    oArtikel.GetID() <> itm.getArtikel().GetID() Then

                                    ' Artikel update
                                    itm.setArtikel(oArtikel)
                                    ' A change in the freight list alone is enough to start
                                    ' everything below, even if no system-technology item changed.
                                    bItemsUpdated = True

                                End If
                            Next
                        End If
                    Next
                End If

            End If
            ' Setzen und WelroNo speichern, sollten sich Artikel geändert haben
            If bItemsUpdated Then

                ' bItemsUpdated can only be True when g_projekt was not Nothing, so the code below
                ' dereferences g_projekt without checking it again. modul is declared once and
                ' overwritten for each roof that has a PV module.
                Dim modul As Galnelio.Artikel.PVModul = Nothing
                For Each dach In getDaecher()
                    If dach.getPVModul() IsNot Nothing Then
                        ' The generic overload typed to PVModul is used, so the result is already
                        ' a PVModul or Nothing. Roofs without a module are skipped by the check
                        ' above.
                        modul = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.PVModul)(dach.getPVModul())

                        ' The roof's current module is cast with DirectCast to PVModul to read its
                        ' ID. The same ID rule applies as for bill-of-materials items, so a
                        ' catalog entry with the same ID leaves the roof unchanged.
                        If modul IsNot Nothing AndAlso _
                            modul.GetID() <> DirectCast(dach.getPVModul(), Galnelio.Artikel.PVModul).GetID() Then
                            ' The roof receives the catalog module through SetModulpreis, not
                            ' through a general article setter.
                            dach.SetModulpreis(modul)
                        End If
                    End If
                Next

                ' This is the first of two passes with the same component logic. This one reads
                ' getVerschaltungen and the one further down reads getKombinationen. Both cast
                ' their list to DataList and index the result of getKombinationen by the roof's
                ' ID, so each roof only visits the combinations stored under its own ID.
                If Not g_projekt.getVerschaltungen Is Nothing Then
                    For Each dach In getDaecher()
                        ' The combinations are selected by dach.getID(), and entries that are
                        ' Nothing are skipped just below.
                        For Each kom As Galnelio.Kombination In DirectCast(g_projekt.getVerschaltungen(), Galnelio.Auslegung.Kombination.DataList).getKombinationen()(dach.getID())
                            If kom IsNot Nothing Then
                                ' Each wiring's components are refreshed in a fixed order:
                                ' distributor, junction box, inverter, disconnector, module-side
                                ' cable lists, inverter-side disconnector, inverter-side cable
                                ' lists, and then, only with a string list, cable segments and
                                ' plug connectors. Each step checks its own holder and article for
                                ' Nothing first.
                                For Each vs In kom.Verschaltungen
                                    ' Every entry is treated as a WelroNo.Artikel.Verschaltung.
                                    ' If the TryCast yields Nothing, the next member call throws.
                                    ' The Catch below then handles it, and neither the remaining
                                    ' wiring nor the save is processed.
                                    If Not vs Is Nothing Then

                                        ' Modulverteiler
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler() Is Nothing AndAlso _
                                           Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel() Is Nothing Then

                                            ' The distributor's article is cast to Artikel.Artikel
                                            ' for the typed lookup. The result is passed through
                                            ' TryCast to Modulverteiler, so a catalog result of
                                            ' another type becomes Nothing and leaves the
                                            ' distributor as it is.
                                            Dim oModulverteiler = TryCast(Artikelkatalog.getArtikelByID(Of Modulverteiler)(DirectCast(TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel(), Artikel.Artikel)), Modulverteiler)

                                            ' Artikel update
                                            If oModulverteiler IsNot Nothing AndAlso _
                                                oModulverteiler.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel().GetID() Then

                                                ' setArtikel is called on the distributor object the
                                                ' wiring already holds. The wiring keeps that
                                                ' holder, and only the article inside it changes.
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().setArtikel(oModulverteiler)
                                            End If
                                        End If

                                        ' Abzweigdose
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose() Is Nothing AndAlso _
                                              Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel() Is Nothing Then

                                            ' The junction box goes through the same lookup typed
                                            ' as Modulverteiler and the same TryCast, so only a
                                            ' catalog result of that type can replace its article.
                                            Dim oAbzweigdose = TryCast(Artikelkatalog.getArtikelByID(Of Modulverteiler)(DirectCast(TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel(), Artikel.Artikel)), Modulverteiler)

                                            ' Artikel update
                                            If oAbzweigdose IsNot Nothing AndAlso _
                                                oAbzweigdose.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel().GetID() Then

                                                ' As with the distributor, the article is set on the
                                                ' existing junction-box holder returned by
                                                ' GetAbzweigdose.
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().setArtikel(oAbzweigdose)
                                            End If
                                        End If

                                        ' Wechselrichter
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).getWR() Is Nothing Then

                                            ' The inverter's article is passed to the lookup
                                            ' without a DirectCast. Through the TryCast, any
                                            ' result that is not a Wechselrichter is treated as
                                            ' Nothing and causes no change.
                                            Dim oWechselrichter As Galnelio.Artikel.Wechselrichter = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Wechselrichter)(TryCast(vs, WelroNo.Artikel.Verschaltung).getWR().getArtikel()), Galnelio.Artikel.Wechselrichter)

                                            ' Artikel update
                                            If oWechselrichter IsNot Nothing AndAlso _
                                                oWechselrichter.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).getWR().getArtikel().GetID() Then

                                                ' GetWR here and getWR in the conditions name the
                                                ' same member, because Visual Basic identifiers
                                                ' ignore case.
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetWR().setArtikel(oWechselrichter)
                                            End If
                                        End If

                                        ' Freischalter
                                        If vs.getFreischalter IsNot Nothing AndAlso vs.getFreischalter.Artikel IsNot Nothing Then

                                            ' The disconnector is reached through vs directly
                                            ' rather than through the TryCast to the WelroNo
                                            ' wiring. Its article is read from the Artikel
                                            ' property, not from getArtikel.
                                            Dim oFreischalter = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Freischalter)(DirectCast(vs.GetFreischalter.Artikel, Artikel.Artikel))

                                            ' Artikel update
                                            If oFreischalter IsNot Nothing AndAlso _
                                                oFreischalter.GetID() <> vs.GetFreischalter.Artikel.GetID() Then

                                                ' Unlike most other components, the wiring itself
                                                ' receives the catalog disconnector through
                                                ' SetFreischalter, instead of the article being set
                                                ' inside an existing holder.
                                                vs.SetFreischalter(oFreischalter)
                                            End If
                                        End If

                                        ' Vk1Modulseite
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite() Is Nothing Then
                                            ' Only a first module-side cable list that holds a
                                            ' connection is refreshed. If the list exists but has
                                            ' no connection, this step is skipped, but the second
                                            ' module-side list is still checked.
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung() Is Nothing Then
                                                ' The connection's article is looked up typed as
                                                ' Verbindung, and the result is TryCast to
                                                ' Verbindung before the ID comparison.
                                                Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                ' Artikel update
                                                If oVerbindung IsNot Nothing AndAlso _
                                                    oVerbindung.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung().getArtikel().GetID() Then

                                                    ' SetVerbindung places the catalog connection into
                                                    ' the cable list in place of the old one.
                                                    TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().SetVerbindung(oVerbindung)
                                                End If
                                            End If

                                            ' Vk2Modulseite
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite() Is Nothing Then
                                                ' This check is nested inside the branch for the
                                                ' first module-side list, so the second module-side
                                                ' list is only examined when the first module-side
                                                ' list exists.
                                                If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung() Is Nothing Then
                                                    Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                    ' Artikel update
                                                    If oVerbindung IsNot Nothing AndAlso _
                                                        oVerbindung.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung().getArtikel().GetID() Then

                                                        ' The second module-side list gets the same
                                                        ' connection replacement as the first.
                                                        TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().SetVerbindung(oVerbindung)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Freischalter WR-Seite
                                        If vs.getFreischalterWR() IsNot Nothing AndAlso vs.getFreischalterWR().getArtikel() IsNot Nothing Then

                                            ' The inverter-side disconnector is refreshed
                                            ' separately from the module-side one, using
                                            ' getFreischalterWR and the Freischalter-typed lookup.
                                            Dim oFreischalterWR = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Freischalter)(DirectCast(vs.getFreischalterWR().getArtikel(), Artikel.Artikel))

                                            ' Artikel update
                                            If oFreischalterWR IsNot Nothing AndAlso _
                                                oFreischalterWR.GetID() <> vs.getFreischalterWR().getArtikel().GetID() Then

                                                ' Here the article is set on the inverter-side
                                                ' disconnector object through setArtikel, while the
                                                ' module-side disconnector was replaced on the
                                                ' wiring through SetFreischalter.
                                                vs.getFreischalterWR().setArtikel(oFreischalterWR)
                                            End If
                                        End If

                                        ' Vk1WRSeite
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite() Is Nothing Then
                                            ' The inverter-side cable lists follow the same
                                            ' pattern as the module-side ones: the connection of
                                            ' the first list is refreshed when present.
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung() Is Nothing Then
                                                Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                ' Artikel update
                                                If oVerbindung IsNot Nothing AndAlso _
                                                    oVerbindung.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung().getArtikel().GetID() Then

                                                    ' SetVerbindung swaps the connection held by the
                                                    ' first inverter-side cable list.
                                                    TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().SetVerbindung(oVerbindung)
                                                End If
                                            End If

                                            ' Vk2WRSeite
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite() Is Nothing Then
                                                ' As on the module side, the second inverter-side
                                                ' list is only checked inside the branch where the
                                                ' first inverter-side list exists.
                                                If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung() Is Nothing Then
                                                    Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                    ' Artikel update
                                                    If oVerbindung IsNot Nothing AndAlso _
                                                        oVerbindung.GetID() <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung().getArtikel().GetID() Then

                                                        ' This is the last connection replacement of the
                                                        ' wiring before the string-list-dependent steps.
                                                        TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().SetVerbindung(oVerbindung)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' StringListe
                                        ' Dann sollte aber die kabelstreckendaten löschen, sobald sich kabel geändert hätten
                                        ' und kein Preisupdate nachher.
                                        If vs.getStringliste IsNot Nothing Then
                                            ' Cable segments and plug connectors are only
                                            ' processed when the wiring has a string list. Of the
                                            ' getKabelStrecken result, only element 0 is used, and
                                            ' it must be present. Further elements are not
                                            ' visited.
                                            If TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken() IsNot Nothing AndAlso _
                                               TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken().Length > 0 AndAlso _
                                               TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken()(0) IsNot Nothing Then
                                                ' arrKabelStreckeListen is element 0, an array of
                                                ' cable-segment lists whose entries are addressed by
                                                ' position below.
                                                Dim arrKabelStreckeListen = TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken()(0)
                                                ' nIndex1 mirrors the position of the For Each so
                                                ' that entries can be accessed by index. It is
                                                ' advanced at the end of every pass, including for
                                                ' entries that are Nothing, so it stays aligned with
                                                ' ksl1.
                                                Dim nIndex1 As Integer = 0
                                                ' ksl1 itself is not read. The body works through
                                                ' arrKabelStreckeListen(nIndex1), which is the same
                                                ' entry.
                                                For Each ksl1 As KabelStreckeListe In arrKabelStreckeListen
                                                    If arrKabelStreckeListen(nIndex1) IsNot Nothing AndAlso _
                                                       arrKabelStreckeListen(nIndex1).getKabelStrecken() IsNot Nothing AndAlso _
                                                       arrKabelStreckeListen(nIndex1).getKabelStrecken().Length > 0 Then
                                                        ' nIndex2 restarts at 0 for each list and tracks the
                                                        ' position within that list's segment array.
                                                        Dim nIndex2 As Integer = 0
                                                        ' strecke is a For Each variable and cannot be
                                                        ' assigned back into the array, so the replacement
                                                        ' below writes through nIndex2. Assigning to an
                                                        ' element of a .NET array while a For Each runs over
                                                        ' it is allowed.
                                                        For Each strecke As WelroNo.Artikel.KabelStrecke In arrKabelStreckeListen(nIndex1).getKabelStrecken()
                                                            If arrKabelStreckeListen(nIndex1).getKabelStrecken()(nIndex2) IsNot Nothing Then
                                                                ' The segment is looked up typed as KabelStrecke,
                                                                ' and the result is TryCast to KabelStrecke, so any
                                                                ' other type counts as Nothing.
                                                                Dim oKabelStrecke = TryCast(Artikelkatalog.getArtikelByID(Of WelroNo.Artikel.KabelStrecke)(DirectCast(strecke, Artikel.Artikel)), WelroNo.Artikel.KabelStrecke)

                                                                ' The same ID rule applies as for all other
                                                                ' components. A Nothing result or an equal ID leaves
                                                                ' the segment as it is.
                                                                If Not (oKabelStrecke Is Nothing) AndAlso oKabelStrecke.GetID() <> strecke.GetID() Then
                                                                    ' The length belongs to the segment in the project,
                                                                    ' so it is copied from the old segment onto the
                                                                    ' returned object before the swap. Without this
                                                                    ' step, the new segment would carry whatever length
                                                                    ' the returned object held.
                                                                    oKabelStrecke.setLängeDerKabelStrecke(strecke.getLängeDerKabelStrecke())
                                                                    ' The replacement is written into the array returned
                                                                    ' by getKabelStrecken at position nIndex2 of list
                                                                    ' nIndex1.
                                                                    arrKabelStreckeListen(nIndex1).getKabelStrecken()(nIndex2) = oKabelStrecke
                                                                End If
                                                            End If
                                                            ' The counter is advanced for every element,
                                                            ' including Nothing ones, so it always matches the
                                                            ' position of strecke.
                                                            nIndex2 += 1
                                                        Next
                                                    End If
                                                    ' This keeps nIndex1 in step with the outer loop, so
                                                    ' that each list is addressed at its own index.
                                                    nIndex1 += 1
                                                Next
                                            End If

                                            ' Steckverbinder Adapterkabel
                                            If vs.getSteckverbinder() IsNot Nothing AndAlso _
                                               vs.getSteckverbinder.m_arrSteckerBuchseListe IsNot Nothing AndAlso _
                                               vs.getSteckverbinder.m_arrSteckerBuchseListe.Length > 0 Then
                                                ' CType throws if vs is not a WelroNo Verschaltung.
                                                ' That exception is handled by the Catch below.
                                                For Each anschluss As Datentypen.SteckerBuchse In CType(vs, WelroNo.Artikel.Verschaltung).getSteckverbinder().m_arrSteckerBuchseListe
                                                    ' Entries of the connector array that are Nothing
                                                    ' are skipped. Because this block sits inside the
                                                    ' string-list check, connectors of a wiring without
                                                    ' a string list are never refreshed.
                                                    If anschluss IsNot Nothing Then
                                                        If (anschluss.getModuleSeite() IsNot Nothing) Then

                                                            ' The module side of a connector is looked up typed
                                                            ' as Verbindung, after a DirectCast of its current
                                                            ' article to Artikel.Artikel.
                                                            Dim oModuleSeite = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(DirectCast(anschluss.getModuleSeite(), Artikel.Artikel))
                                                            If Not (oModuleSeite Is Nothing) AndAlso _
                                                                oModuleSeite.GetID() <> anschluss.getModuleSeite.GetID() Then
                                                                ' setModuleSeite replaces the module-side connection
                                                                ' only when the catalog returns a different ID.
                                                                anschluss.setModuleSeite(oModuleSeite)
                                                            End If
                                                        End If

                                                        If (anschluss.getWRSeite() IsNot Nothing) Then
                                                            ' The inverter side of the same connector is handled
                                                            ' independently of the module side, so either side,
                                                            ' both or neither may change.
                                                            Dim oWRSeite = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(DirectCast(anschluss.getWRSeite(), Artikel.Artikel))
                                                            If Not (oWRSeite Is Nothing) AndAlso _
                                                                oWRSeite.GetID() <> anschluss.getWRSeite.GetID() Then
                                                                ' After this, the wiring is finished, and the loop
                                                                ' moves on to the next wiring of the combination.
                                                                anschluss.setWRSeite(oWRSeite)
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If


                ' This is the second wiring pass, with the same steps and rules as the first, run
                ' over getKombinationen instead of getVerschaltungen. The two sources are read
                ' separately, so a wiring reachable from both is processed twice, and the second
                ' pass finds nothing left to swap when the IDs already match.
                If g_projekt.getKombinationen() IsNot Nothing Then
                    For Each dach In getDaecher()
                        ' As in the first pass, the list is cast to DataList and indexed by the
                        ' roof's ID.
                        For Each kom As Galnelio.Kombination In DirectCast(g_projekt.getKombinationen(), Galnelio.Auslegung.Kombination.DataList).getKombinationen()(dach.getID())
                            If kom IsNot Nothing Then
                                ' Entries that are Nothing are skipped. The remaining steps repeat
                                ' the first pass component by component.
                                For Each vs In kom.Verschaltungen
                                    If Not vs Is Nothing Then

                                        ' Modulverteiler
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler() Is Nothing AndAlso _
                                           Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel() Is Nothing Then

                                            ' The distributor lookup and TryCast are the same as
                                            ' in the first pass.
                                            Dim oModulverteiler = TryCast(Artikelkatalog.getArtikelByID(Of Modulverteiler)(DirectCast(TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel(), Artikel.Artikel)), Modulverteiler)

                                            ' Artikel update
                                            If oModulverteiler IsNot Nothing AndAlso oModulverteiler.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().getArtikel().GetID() Then
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetModulverteiler().setArtikel(oModulverteiler)
                                            End If
                                        End If

                                        ' Abzweigkästen
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose() Is Nothing AndAlso _
                                              Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel() Is Nothing Then

                                            ' The junction box again uses the lookup typed as
                                            ' Modulverteiler, as in the first pass.
                                            Dim oAbzweigdose = TryCast(Artikelkatalog.getArtikelByID(Of Modulverteiler)(DirectCast(TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel(), Artikel.Artikel)), Modulverteiler)

                                            ' Artikel update
                                            If oAbzweigdose IsNot Nothing AndAlso oAbzweigdose.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().getArtikel().GetID() Then
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetAbzweigdose().setArtikel(oAbzweigdose)
                                            End If
                                        End If

                                        ' Wechselrichter
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).getWR() Is Nothing Then

                                            ' The inverter is handled as in the first pass. Only a
                                            ' Wechselrichter with a different ID replaces the
                                            ' current article.
                                            Dim oWechselrichter As Galnelio.Artikel.Wechselrichter = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Wechselrichter)(TryCast(vs, WelroNo.Artikel.Verschaltung).getWR().getArtikel()), Galnelio.Artikel.Wechselrichter)

                                            ' Artikel update
                                            If oWechselrichter IsNot Nothing AndAlso oWechselrichter.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).getWR().getArtikel().GetID() Then
                                                TryCast(vs, WelroNo.Artikel.Verschaltung).GetWR().setArtikel(oWechselrichter)
                                            End If
                                        End If

                                        ' Freischalter
                                        If Not vs.getFreischalter Is Nothing AndAlso Not vs.getFreischalter.Artikel Is Nothing Then

                                            ' In this pass, the disconnector's Artikel is passed
                                            ' to the lookup without a DirectCast, and the result
                                            ' is typed as Freischalter directly.
                                            Dim oFreischalter As Galnelio.Artikel.Freischalter = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Freischalter)(vs.getFreischalter.Artikel)

                                            ' Artikel update
                                            If oFreischalter IsNot Nothing AndAlso oFreischalter.GetID <> vs.GetFreischalter.Artikel.GetID Then
                                                ' As in the first pass, the wiring itself receives
                                                ' the new disconnector.
                                                vs.SetFreischalter(oFreischalter)
                                            End If
                                        End If

                                        ' Vk1Modulseite
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite() Is Nothing Then
                                            ' The module-side cable lists follow the same nesting
                                            ' as in the first pass: the second list is only
                                            ' checked inside the branch for the first.
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung() Is Nothing Then
                                                Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                ' Artikel update
                                                If oVerbindung IsNot Nothing AndAlso oVerbindung.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().getVerbindung().getArtikel().GetID() Then
                                                    TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1ModulSeite().SetVerbindung(oVerbindung)
                                                End If
                                            End If

                                            ' Vk2Modulseite
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite() Is Nothing Then
                                                If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung() Is Nothing Then
                                                    Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                    ' Artikel update
                                                    If oVerbindung IsNot Nothing AndAlso oVerbindung.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().getVerbindung().getArtikel().GetID() Then
                                                        TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2ModulSeite().SetVerbindung(oVerbindung)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Freischalter WR-Seite
                                        If Not vs.getFreischalterWR() Is Nothing AndAlso Not vs.getFreischalterWR().getArtikel() Is Nothing Then

                                            ' The inverter-side disconnector's article is passed
                                            ' without a DirectCast, and the result is typed as
                                            ' Freischalter.
                                            Dim oFreischalterWR As Galnelio.Artikel.Freischalter = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Freischalter)(vs.getFreischalterWR().getArtikel())

                                            ' Artikel update
                                            If oFreischalterWR IsNot Nothing AndAlso oFreischalterWR.GetID <> vs.getFreischalterWR().getArtikel().GetID Then
                                                vs.getFreischalterWR().setArtikel(oFreischalterWR)
                                            End If
                                        End If

                                        ' Vk1WRSeite
                                        If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite() Is Nothing Then
                                            ' The inverter-side cable lists are handled with the
                                            ' same nesting and replacement as on the module side.
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung() Is Nothing Then
                                                Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                ' Artikel update
                                                If oVerbindung IsNot Nothing AndAlso oVerbindung.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().getVerbindung().getArtikel().GetID() Then
                                                    TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe1WRSeite().SetVerbindung(oVerbindung)
                                                End If
                                            End If

                                            ' Vk2WRSeite
                                            If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite() Is Nothing Then
                                                If Not TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung() Is Nothing Then
                                                    Dim oVerbindung As Galnelio.Artikel.Verbindung = TryCast(Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung().getArtikel()), Galnelio.Artikel.Verbindung)

                                                    ' Artikel update
                                                    If oVerbindung IsNot Nothing AndAlso oVerbindung.GetID <> TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().getVerbindung().getArtikel().GetID() Then
                                                        TryCast(vs, WelroNo.Artikel.Verschaltung).GetKabelListe2WRSeite().SetVerbindung(oVerbindung)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' StringListe
                                        ' Dann sollte aber die kabelstreckendaten löschen, sobald sich kabel geändert hätten
                                        ' und kein Preisupdate nachher.
                                        If vs.getStringliste IsNot Nothing Then
                                            ' As in the first pass, only element 0 of
                                            ' getKabelStrecken is processed, and only when the
                                            ' wiring has a string list.
                                            If TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken() IsNot Nothing AndAlso _
                                               TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken().Length > 0 AndAlso _
                                               TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken()(0) IsNot Nothing Then
                                                Dim arrKabelStreckeListen = TryCast(vs, WelroNo.Artikel.Verschaltung).getKabelStrecken()(0)
                                                ' The index counters play the same role as in the
                                                ' first pass and must stay in step with both For
                                                ' Each loops.
                                                Dim nIndex1 As Integer = 0
                                                For Each ksl1 As KabelStreckeListe In arrKabelStreckeListen
                                                    If arrKabelStreckeListen(nIndex1) IsNot Nothing AndAlso _
                                                       arrKabelStreckeListen(nIndex1).getKabelStrecken() IsNot Nothing AndAlso _
                                                       arrKabelStreckeListen(nIndex1).getKabelStrecken().Length > 0 Then
                                                        Dim nIndex2 As Integer = 0
                                                        For Each strecke As WelroNo.Artikel.KabelStrecke In arrKabelStreckeListen(nIndex1).getKabelStrecken()
                                                            If arrKabelStreckeListen(nIndex1).getKabelStrecken()(nIndex2) IsNot Nothing Then
                                                                Dim oKabelStrecke = TryCast(Artikelkatalog.getArtikelByID(Of WelroNo.Artikel.KabelStrecke)(DirectCast(strecke, Artikel.Artikel)), WelroNo.Artikel.KabelStrecke)

                                                                If oKabelStrecke IsNot Nothing AndAlso oKabelStrecke.GetID() <> strecke.GetID() Then
                                                                    ' The old segment's length is carried over to the
                                                                    ' replacement before it is stored, as in the first
                                                                    ' pass.
                                                                    oKabelStrecke.setLängeDerKabelStrecke(strecke.getLängeDerKabelStrecke())
                                                                    arrKabelStreckeListen(nIndex1).getKabelStrecken()(nIndex2) = oKabelStrecke
                                                                End If
                                                            End If
                                                            nIndex2 += 1
                                                        Next
                                                    End If
                                                    nIndex1 += 1
                                                Next
                                            End If

                                            ' Steckverbinder Adapterkabel
                                            If vs.getSteckverbinder() IsNot Nothing AndAlso _
                                               vs.getSteckverbinder.m_arrSteckerBuchseListe IsNot Nothing AndAlso _
                                               vs.getSteckverbinder.m_arrSteckerBuchseListe.Length > 0 Then
                                                ' The connector array is reached through CType to
                                                ' the WelroNo wiring, as in the first pass.
                                                For Each anschluss As Datentypen.SteckerBuchse In CType(vs, WelroNo.Artikel.Verschaltung).getSteckverbinder().m_arrSteckerBuchseListe
                                                    If anschluss IsNot Nothing Then
                                                        If (anschluss.getModuleSeite() IsNot Nothing) Then

                                                            Dim oModuleSeite = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(DirectCast(anschluss.getModuleSeite(), Artikel.Artikel))
                                                            If oModuleSeite IsNot Nothing AndAlso oModuleSeite.GetID <> anschluss.getModuleSeite.GetID Then
                                                                ' setModuleSeite is called only for a catalog
                                                                ' connection with a different ID.
                                                                anschluss.setModuleSeite(oModuleSeite)
                                                            End If
                                                        End If

                                                        If (anschluss.getWRSeite() IsNot Nothing) Then
                                                            Dim oWRSeite = Artikelkatalog.getArtikelByID(Of Galnelio.Artikel.Verbindung)(DirectCast(anschluss.getWRSeite(), Artikel.Artikel))
                                                            If oWRSeite IsNot Nothing AndAlso oWRSeite.GetID <> anschluss.getWRSeite.GetID Then
                                                                ' setWRSeite is called only for a catalog connection
                                                                ' with a different ID.
                                                                anschluss.setWRSeite(oWRSeite)
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If

                ' speichereUmgebung is only reached when at least one bill-of-materials item
                ' changed and both wiring passes finished without an exception. Roof and wiring
                ' replacements are therefore only followed by this call when a bill-of-materials
                ' item changed as well.
                speichereUmgebung()

            End If
        Catch myException As Exception
            ' The exception is passed to the central handler together with a translated GUI text,
            ' with no follow-up action offered. Nothing after the failing step runs, so
            ' speichereUmgebung is not called.
            ExceptionHandling.ExceptionHandling.UnhandledException(ExceptionHandling.ExceptionHandling.ExceptionUserInfo(myException, _
                                                                                                                         Sprache.TextLibrary.Translate(4830, Sprache.enmTranslateType.GUI), _
                                                                                                            ExceptionHandling.ExceptionHandling.enmUnhandledExceptionActions.NoneOption))
        End Try

    End Sub

#End Region

End Class
End Namespace
