' Builds the list of active articles for one article group and hands it to a caller-supplied
' delegate that writes the selection list. The group is tested against each group constant in turn
' with Equals, and a matching block builds a fresh list and invokes the delegate cast from p_func.
' The first nine groups each read one database, which is converted to Artikel and skipped entirely
' when the getter returns Nothing. PV modules get an extra filter when the project uses user
' article numbers. The hook, clamp, rail, substructure, support and screw groups merge one
' database for each maker that GestellsystemManager.getMoeglicheHersteller reports.
Imports Galnelio.Berechnung
Imports Galnelio.Typ
Imports System.Resources
Imports System.Reflection
Imports Galnelio.Auslegung
Imports System.Windows.Forms
Imports Galnelio.Forms
Imports Galnelio.Lizenz
Imports Galnelio.Statik
Imports Galnelio.Forms.AuftragsExport
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Web
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Artikelverwaltung
Imports Galnelio.Serialisation
Imports Galnelio.Interface
Imports My.Resources
Imports Galnelio.Forms.GUI
Imports Galnelio.Helper
Imports Calnovia.Montagesysteme
Imports Galnelio.Dachzeichnung
Imports Galnelio.Forms.Main.Save
Imports PVscout.Konfiguration
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Lastberechnung
Imports Galnelio.Druck
Imports Galnelio.Dachzeichnung.Dachblatt
Imports Galnelio.Forms.lagerueberwachung.lager
Imports Galnelio.CAD
Imports Galnelio.Practices.Practice
Imports Galnelio.Practices.Practice.Zeichenelement
Imports PVscout.Lizenz
Imports Galnelio.Forms.lagerueberwachung
Imports Galnelio.Verschattung
Imports Galnelio.Practices
Imports Galnelio.Wirtschaftlichkeit.CS
Imports Galnelio.Auslegung.Monteursbaustellenbericht
Imports Galnelio.Druck.Projektdokumentation_Enumerations
Imports Galnelio.Interface.Lagerbestand
Imports PVscout.Konfiguration.PVscout

Partial Public Module ModPVscout
  ''' <summary>
  ''' p_func must hold a delegateSchreibeLVAuswahlartikel, which receives a List(Of Artikel). Every
  ''' block is a separate If rather than ElseIf, so the later tests still run after a match. The
  ''' delegate is called at most once per call, provided the group constants differ. A group that
  ''' matches none of the tests returns without calling the delegate.
  ''' </summary>
  Private Sub g_dlgMain_HoleArtiekelmitArtikelgruppeundschreibesieaufdieGui(ByVal sender As Object,
                                                                      ByVal p_ArtikelGruppe As Object, ByVal p_func As Object)
    ' Every block up to DCOPTIMIZER calls its getter twice: once for the Nothing test and once for
    ' the loop. A Nothing database skips the block, so the delegate is not called at all. A
    ' database with no active entries still produces a call, with an empty list.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.FREISCHALTER) Then
      If getFreischalterDatabase() IsNot Nothing Then
        ' A new list is built for each call and the method keeps no reference to it after Invoke,
        ' so the delegate's list is not shared with other calls.
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        ' ConvertAll maps every stored entry through the converter into a new list, inactive ones
        ' included. The Aktiv test then drops those, so the result keeps the database's order
        ' minus the inactive entries.
        For Each item As Galnelio.Artikel.Artikel In getFreischalterDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertFreischalterToArtikel)
          ' Aktiv is the only filter for this group; no maker permission or project setting is
          ' consulted.
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        ' p_func arrives as Object and is cast to the delegate type here. An argument of another
        ' type raises InvalidCastException. A Nothing argument makes CType yield Nothing, so
        ' Invoke throws NullReferenceException.
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Same pattern as the switch block; only the getter and converter change, so any change to the
    ' filtering rule has to be made in each of these blocks separately.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.KABEL) Then
      If getKabelStreckenDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getKabelStreckenDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertKabelStreckeToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.MODULVERTEILER) Then
      If getModulverteilerDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getModulverteilerDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertModulverteilerToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' PV modules are the only single-database group with a second filter after Aktiv, and that
    ' filter depends on the current project.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.PVMODUL) Then
      If getPVModulDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getPVModulDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertPVModulToArtikel)
          ' The Aktiv test runs first, so inactive modules never reach the user-number lookup.
          If item.Aktiv Then
            ' g_projekt is read once per active module, so it must refer to a project whenever
            ' this group is requested. Without the option every active module is listed.
            If g_projekt.BenutzerArtikelnummernVerwenden Then
              ' Looks up the user article number for the item's own article number and receives it
              ' as Object; it is compared with the original number two lines below.
              Dim benutzerArtikelnummer As Object = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(item.Artikelnummer, "")
              ' CStr of Nothing gives Nothing, so a missing mapping and an empty one both drop the
              ' module.
              If Not String.IsNullOrEmpty(CStr(benutzerArtikelnummer)) Then
                ' The comparison on an Object operand is resolved at run time. Example: module
                ' A100 whose lookup returns A100 is kept, while one whose lookup returns U7 is
                ' dropped. With the option on, only modules whose user number equals their own
                ' number appear.
                If benutzerArtikelnummer = item.Artikelnummer Then
                  Liste.Add(item)
                End If
              End If
            Else
              Liste.Add(item)
            End If
          End If
        Next
        ' Invoked even when the user-number filter removes every module, in which case the list is
        ' empty.
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Inverter packages come from getWechselrichterpakete, whose name lacks the Database suffix of
    ' the other getters, but the Nothing test and filtering are the same.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.WRPAKET) Then
      If getWechselrichterpakete() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getWechselrichterpakete().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertWechselrichterpaketToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Monitoring entries come only from the PVscout monitoring database and its own converter.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.MONITORING_PVSCOUT) Then
      If getMonitoringDatabasePVscout() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getMonitoringDatabasePVscout().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertMonitoringPVscoutToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' The VERBINDUNG group is filled from getYSteckerDatabase, a getter not named for the group,
    ' through ConvertVerbindungToArtikel.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.VERBINDUNG) Then
      If getYSteckerDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getYSteckerDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertVerbindungToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Inverters use the same single-database pattern, separate from the inverter packages block.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.WECHSELRICHTER) Then
      If getWechselrichterDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getWechselrichterDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertWechselrichterToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Last of the nine single-database blocks guarded by a Nothing test; the maker-merged groups
    ' below have no such guard.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.DCOPTIMIZER) Then
      If getDCOptimizerDatabase() IsNot Nothing Then
        Dim Liste As New List(Of Galnelio.Artikel.Artikel)
        For Each item As Galnelio.Artikel.Artikel In getDCOptimizerDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertDCOptimizerToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
        CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
      End If
    End If

    ' Hook block, the first maker-merged group. The list is created before any maker test and no
    ' getter is checked for Nothing. The delegate is invoked even when no maker is permitted, and
    ' then it receives an empty list. Entries are appended maker by maker, so the block order
    ' fixes the display order: rallatix, Renvotro, IXRATEC, Calnovia, Velterex, LANNELIA,
    ' Lanvotra, MiveTro, welvinex, Zenlalio.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.HACKEN) Then
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      ' getMoeglicheHersteller is called anew for each maker test, and Contains decides
      ' membership. Example: with only rallatix and Calnovia permitted, having 2 and 3 active
      ' hooks, the list holds 5 entries, the rallatix ones first.
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        ' A maker getter returning Nothing raises NullReferenceException at ConvertAll, because
        ' the maker-merged groups do not test for it as the single-database groups do.
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXHackenToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Renvotro) Then
        ' Renvotro's getters and converters are reached through Renvotro.Datenbank.ModDatenbank
        ' and use GetDatabase names, unlike the ModDatenbank modules of the other makers.
        For Each item As Galnelio.Artikel.Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertHackenToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' IXRATEC hooks come third here, whereas in the rail, substructure and screw groups IXRATEC
      ' appears near the end of the order.
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.IXRATEC) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankIXRATEC.getDatabaseHakenIXRATEC().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECHackenToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Calnovia) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseHakenCalnovia().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaHackenToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Velterex) Then
        ' Velterex's hook database is iterated as it stands, without a conversion step; only its
        ' Aktiv flag filters it. Its elements are read as Haken and added to the Artikel list.
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankVelterex.getDatabaseHakenVelterex(True)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.LANNELIA) Then
        ' The loop variable is typed Haken while ConvertAll yields Artikel, so every converted
        ' element is cast to Haken as the loop reads it. The LANNELIA, Lanvotra, MiveTro, welvinex and Zenlalio
        ' hook converters must therefore return Haken instances, or this loop and the four after
        ' it raise InvalidCastException.
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankLANNELIA.getDatabaseHakenLANNELIA().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAHackenToMelvaToArtikel)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Lanvotra) Then
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankLanvotra.getDatabaseHakenLanvotra().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraHackenToMelvaToArtikel)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.MiveTro) Then
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankMiveTro.getDatabaseHakenMiveTro().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroHackenToMelvaToArtikel)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.welvinex) Then
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankWelvinex.getDatabaseHakenWelvinex().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexHackenToMelvaToArtikel)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Zenlalio) Then
        For Each haken As Galnelio.Artikel.Haken In ModDatenbankZenlalio.getDatabaseHakenZenlalio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioHackenToMelvaToArtikel)
          If haken.Aktiv Then
            Liste.Add(haken)
          End If
        Next
      End If
      ' One call per group, made after every permitted maker has been merged, so the delegate
      ' receives the complete hook list at once.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' Clamps follow the same pattern as hooks. The maker order starts with Renvotro here and differs
    ' from the hook block. A permitted IXRATEC adds no clamps because this group has no IXRATEC
    ' block.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.KLEMMEN) Then
      ' Every loop in this group types its elements as plain Artikel, so unlike the hook block no
      ' converter here has to return a subtype.
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Renvotro) Then
        For Each item As Galnelio.Artikel.Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' rallatix clamps follow Renvotro's, while rallatix leads the hook block.
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Calnovia) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Velterex) Then
        ' Velterex's clamp database already yields Artikel, so it is read without ConvertAll.
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankVelterex.getDatabaseModulklemmenVelterex()
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.LANNELIA) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Lanvotra) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLanvotra.getDatabaseKlemmenLanvotra().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.MiveTro) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankMiveTro.getDatabaseKlemmenMiveTro().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.welvinex) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankWelvinex.getDatabaseKlemmenWelvinex().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Zenlalio) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankZenlalio.getDatabaseKlemmenZenlalio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioKlemmeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' Receives the merged clamp list, which is empty when none of the nine makers with a block
      ' is permitted.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' Rail order: Renvotro, rallatix, Calnovia, Velterex, LANNELIA, Lanvotra, MiveTro, welvinex,
    ' IXRATEC, Zenlalio. IXRATEC sits later here than in the hook block, which moves its rails
    ' towards the end of the list.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.SCHIENE) Then
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Renvotro) Then
        For Each item As Galnelio.Artikel.Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Calnovia) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseSchieneCalnovia().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Velterex) Then
        ' Velterex's rail database is read directly, and each element is cast to Schiene by the
        ' loop variable, so its entries must be Schiene instances.
        For Each schiene As PVscout.Artikel.Schiene In ModDatenbankVelterex.getDatabaseSchienenVelterex()
          If schiene.Aktiv Then
            Liste.Add(schiene)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.LANNELIA) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIASchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Lanvotra) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLanvotra.getDatabaseSchieneLanvotra().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.MiveTro) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankMiveTro.getDatabaseSchieneMiveTro().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.welvinex) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankWelvinex.getDatabaseSchieneWelvinex().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.IXRATEC) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankIXRATEC.getDatabaseSchieneIXRATEC().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Zenlalio) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankZenlalio.getDatabaseSchieneZenlalio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioSchieneToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' Called whether or not any maker contributed, so the list may be empty.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' SelraRio contributes articles only in this group; no other group here checks for it.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.UNTERKONSTRUKTRION) Then
      ' Substructure merges up to eleven sources, more than any other group, in this order:
      ' Renvotro, rallatix, SelraRio, Calnovia, Velterex, LANNELIA, Lanvotra, MiveTro, welvinex,
      ' IXRATEC, Zenlalio.
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Renvotro) Then
        For Each item As Galnelio.Artikel.Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.SelraRio) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankSelraRio.getDatabaseUnterkonstruktionSelraRio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankSelraRio.ConvertSelraRioUnterkonstuktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Calnovia) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Velterex) Then
        ' Velterex's entries for this group come from its Sonstiges database, not from a database
        ' named for this group.
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankVelterex.getDatabaseSonstigesVelterex()
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.LANNELIA) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Lanvotra) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.MiveTro) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.welvinex) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.IXRATEC) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankIXRATEC.getDatabaseUnterkonstruktionIXRATEC().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Zenlalio) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioUnterkonstruktionToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' Receives the substructure list, including SelraRio entries when SelraRio is permitted.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' Supports combine rallatix's entries, taken only when rallatix is permitted, with the general
    ' support database.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.STUETZEN) Then
      ' Two sources at most: rallatix supports first when that maker is permitted, then the
      ' general support database.
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXStuetzenToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' This source is read whatever makers are permitted, and its entries always follow any rallatix
      ' ones in the list.
      For Each item As Galnelio.Artikel.Artikel In getStuetzenDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertStuetzeToArtikel)
        If item.Aktiv Then
          Liste.Add(item)
        End If
      Next
      ' Receives the combined support list. It is empty only when neither source has an active
      ' entry, since the general database needs no maker permission.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' Only the makers with a block below add screws; a permitted Velterex, welvinex or SelraRio
    ' adds none to this group.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.SCHRAUBE) Then
      ' Screw order: Renvotro, rallatix, Calnovia, then Lanvotra before LANNELIA, which reverses
      ' their order in the hook, clamp, rail and substructure groups, then MiveTro, IXRATEC,
      ' Zenlalio.
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Renvotro) Then
        For Each item As Galnelio.Artikel.Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.rallatix) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Calnovia) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseSchraubenCalnovia().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Lanvotra) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLanvotra.getDatabaseSchraubenLanvotra().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.LANNELIA) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIASchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.MiveTro) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankMiveTro.getDatabaseSchraubenMiveTro().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' IXRATEC screws come after MiveTro's and before Zenlalio's.
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.IXRATEC) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankIXRATEC.getDatabaseSchraubenIXRATEC().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      If PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller.Contains(PVscout.Gestellsystem.Hersteller.Zenlalio) Then
        For Each item As Galnelio.Artikel.Artikel In ModDatenbankZenlalio.getDatabaseSchraubenZenlalio().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioSchraubeToMelvaToArtikel)
          If item.Aktiv Then
            Liste.Add(item)
          End If
        Next
      End If
      ' Receives the merged screw list from the eight makers with a block; it is empty when none
      ' of them is permitted.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If

    ' Batteries come from one database with neither a maker test nor a Nothing test. The delegate
    ' is therefore called whenever this group is requested, and a Nothing database raises
    ' NullReferenceException at ConvertAll.
    If p_ArtikelGruppe.Equals(Galnelio.Typ.ArtikelGruppe.AKKU) Then
      Dim Liste As New List(Of Galnelio.Artikel.Artikel)
      ' Filtering is by Aktiv alone, as in the single-database groups.
      For Each item As Galnelio.Artikel.Artikel In getAkkuDatabase().ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertAkkuToArtikel)
        If item.Aktiv Then
          Liste.Add(item)
        End If
      Next
      ' Last block of the method; a group matching none of the earlier tests leaves the delegate
      ' uncalled.
      CType(p_func, GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel).Invoke(Liste)
    End If
  End Sub
End Module
