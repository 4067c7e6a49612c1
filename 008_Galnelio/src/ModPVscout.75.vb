' Binds the main window's events to the program's handler routines. Each Add_ helper takes a
' window and a handler as Object, casts them with DirectCast to FrmMain and to that event's own
' delegate type, and adds the handler to exactly one event. HauptfensterEventsAnbinden receives
' the window and builds a typed delegate for each routine with New ... AddressOf. It hands each
' pair to a helper or attaches it directly with AddHandler or a lambda. The subscriptions live on
' the FrmMain instance, so every run of that method adds another copy of each handler.
' g_dlgMain_initFirmenEinstellung answers one of these events by writing c_FirmenEinstellungen
' into a ByRef parameter that the window reads back.
Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices

''' <summary>
''' Members of a VB Module are shared and can be called without qualification, so the Friend helpers
''' and the binding routine are reachable by bare name anywhere in the same assembly.
''' </summary>
Module ModPVscout

    ''' <summary>
    ''' NoInlining stops the runtime from folding this small helper into its caller, so it stays its
    ''' own frame in a stack trace; every Add_ helper in the module carries the same attribute.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_EulaOeffnen(ByVal target As Object, ByVal handler As Object)
        ' DirectCast needs the runtime types to match, or the target to inherit from FrmMain. A
        ' target that is not a FrmMain, or a handler of another delegate type with the same
        ' signature, throws InvalidCastException before anything is attached. A Nothing target
        ' passes the cast but then fails at AddHandler with NullReferenceException.
        AddHandler DirectCast(target, FrmMain).EulaOeffnen, DirectCast(handler, FrmMain.EulaOeffnenEventHandler)
    End Sub

    ''' <summary>
    ''' Pairs with Add_EulaOeffnen above; the binding routine attaches the two in direct sequence,
    ''' each with the g_dlgMain_ routine of the same suffix.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_HandbuchOeffnen(ByVal target As Object, ByVal handler As Object)
        ' The handler must have been created as FrmMain.HandbuchOeffnenEventHandler; a delegate
        ' built for the Eula event fails the cast even if the signatures agree.
        AddHandler DirectCast(target, FrmMain).HandbuchOeffnen, DirectCast(handler, FrmMain.HandbuchOeffnenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeBenutzerWechselrichterVorhanden(ByVal target As Object, ByVal handler As Object)
        ' One of two availability checks for user data, this one for inverters; each check has its
        ' own event and delegate type, so the two cannot be swapped.
        AddHandler DirectCast(target, FrmMain).testeBenutzerWechselrichterVorhanden, DirectCast(handler, FrmMain.testeBenutzerWechselrichterVorhandenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeBenutzerPVModuleVorhanden(ByVal target As Object, ByVal handler As Object)
        ' The matching check for PV modules; the binding routine attaches it right after the
        ' inverter check.
        AddHandler DirectCast(target, FrmMain).testeBenutzerPVModuleVorhanden, DirectCast(handler, FrmMain.testeBenutzerPVModuleVorhandenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetStuecklisteGesamtpreis(ByVal target As Object, ByVal handler As Object)
        ' Lets the window obtain the parts list's total price through its handler, so the window
        ' itself needs no reference to the parts list.
        AddHandler DirectCast(target, FrmMain).GetStuecklisteGesamtpreis, DirectCast(handler, FrmMain.GetStuecklisteGesamtpreisEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SetPreiskalkulationWerte(ByVal target As Object, ByVal handler As Object)
        ' Write direction of the price calculation values; the read direction follows in
        ' Add_GetPreiskalkulationWerte.
        AddHandler DirectCast(target, FrmMain).SetPreiskalkulationWerte, DirectCast(handler, FrmMain.SetPreiskalkulationWerteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_starteAusdruckVomMenuItemAus(ByVal target As Object, ByVal handler As Object)
        ' Carries a print request started from a menu item to
        ' g_dlgMain_starteAusdruckVomMenuItemAus.
        AddHandler DirectCast(target, FrmMain).starteAusdruckVomMenuItemAus, DirectCast(handler, FrmMain.starteAusdruckVomMenuItemAusEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetPreiskalkulationWerte(ByVal target As Object, ByVal handler As Object)
        ' Read direction of the price calculation values. Its handler,
        ' g_dlgMain_GetPreiskalkulationWerte, is also bound to GetPreiskalkulationsWerte by the
        ' helper that follows.
        AddHandler DirectCast(target, FrmMain).GetPreiskalkulationWerte, DirectCast(handler, FrmMain.GetPreiskalkulationWerteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetPreiskalkulationsWerte(ByVal target As Object, ByVal handler As Object)
        ' The event name has an extra s and its own delegate type. The binding routine still
        ' points it at g_dlgMain_GetPreiskalkulationWerte, so one routine answers both events. A
        ' change to that routine's signature has to suit both delegate types.
        AddHandler DirectCast(target, FrmMain).GetPreiskalkulationsWerte, DirectCast(handler, FrmMain.GetPreiskalkulationsWerteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetMaterialliste(ByVal target As Object, ByVal handler As Object)
        ' Routes the window's request for the material list to g_dlgMain_GetMaterialliste.
        AddHandler DirectCast(target, FrmMain).GetMaterialliste, DirectCast(handler, FrmMain.GetMateriallisteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetAnlagengroesse(ByVal target As Object, ByVal handler As Object)
        ' First of two plant size queries; this one is answered by g_dlgMain_GetAnlagengroesse.
        AddHandler DirectCast(target, FrmMain).GetAnlagengroesse, DirectCast(handler, FrmMain.GetAnlagengroesseEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetAnlagengroesseByStueckliste(ByVal target As Object, ByVal handler As Object)
        ' Second plant size query, answered by a separate routine named ...ByStueckliste, so the
        ' two sizes can come from different sources.
        AddHandler DirectCast(target, FrmMain).GetAnlagengroesseByStueckliste, DirectCast(handler, FrmMain.GetAnlagengroesseByStuecklisteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetAnwenderdaten(ByVal target As Object, ByVal handler As Object)
        ' The first of four data queries (user, project, customer, change date), attached in this
        ' order by the binding routine.
        AddHandler DirectCast(target, FrmMain).GetAnwenderdaten, DirectCast(handler, FrmMain.GetAnwenderdatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetProjektdaten(ByVal target As Object, ByVal handler As Object)
        ' Project data query, answered by g_dlgMain_GetProjektdaten.
        AddHandler DirectCast(target, FrmMain).GetProjektdaten, DirectCast(handler, FrmMain.GetProjektdatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetKundendaten(ByVal target As Object, ByVal handler As Object)
        ' Customer data query; the customer page's own read and write events are separate helpers
        ' further down.
        AddHandler DirectCast(target, FrmMain).GetKundendaten, DirectCast(handler, FrmMain.GetKundendatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GetAenderungsdatum(ByVal target As Object, ByVal handler As Object)
        ' Change date query, answered by g_dlgMain_GetAenderungsdatum.
        AddHandler DirectCast(target, FrmMain).GetAenderungsdatum, DirectCast(handler, FrmMain.GetAenderungsdatumEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_AbstandZwischenDenPVModulenBerechnen(ByVal target As Object, ByVal handler As Object)
        ' Routes the module spacing calculation request to
        ' g_dlgMain_AbstandZwischenDenPVModulenBerechnen.
        AddHandler DirectCast(target, FrmMain).AbstandZwischenDenPVModulenBerechnen, DirectCast(handler, FrmMain.AbstandZwischenDenPVModulenBerechnenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SelectedPVDisturbObjectChanged(ByVal target As Object, ByVal handler As Object)
        ' Notifies of a change to the selected disturbing object; the handler is
        ' g_dlgMain_SelectedPVDisturbObjectChanged.
        AddHandler DirectCast(target, FrmMain).SelectedPVDisturbObjectChanged, DirectCast(handler, FrmMain.SelectedPVDisturbObjectChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventSelectedModulChanged(ByVal target As Object, ByVal handler As Object)
        ' Casts to FrmMain.eventSelectedModulChangedEventHandler; any delegate passed in must have
        ' been built for that type.
        AddHandler DirectCast(target, FrmMain).eventSelectedModulChanged, DirectCast(handler, FrmMain.eventSelectedModulChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_RoofpointPositionChanged(ByVal target As Object, ByVal handler As Object)
        ' Reports that a roof point has moved; its handler is g_dlgMain_RoofpointPositionChanged.
        AddHandler DirectCast(target, FrmMain).RoofpointPositionChanged, DirectCast(handler, FrmMain.RoofpointPositionChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GeneratorDachEindeckungChanged(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.GeneratorDachEindeckungChangedEventHandler before adding it
        ' to that event.
        AddHandler DirectCast(target, FrmMain).GeneratorDachEindeckungChanged, DirectCast(handler, FrmMain.GeneratorDachEindeckungChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeAkkuDiagramme(ByVal target As Object, ByVal handler As Object)
        ' First of three test events (storage diagrams, iPad import, own pages), attached in a row
        ' by the binding routine.
        AddHandler DirectCast(target, FrmMain).testeAkkuDiagramme, DirectCast(handler, FrmMain.testeAkkuDiagrammeEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeIpadImport(ByVal target As Object, ByVal handler As Object)
        ' The import check's handler is g_dlgMain_testeIpadImport.
        AddHandler DirectCast(target, FrmMain).testeIpadImport, DirectCast(handler, FrmMain.testeIpadImportEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeEigeneSeiten(ByVal target As Object, ByVal handler As Object)
        ' Own-pages check, answered by g_dlgMain_testeEigeneSeiten; the dialog for those pages is
        ' started by a separate event, eventStarteEigeneSeiten.
        AddHandler DirectCast(target, FrmMain).testeEigeneSeiten, DirectCast(handler, FrmMain.testeEigeneSeitenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_GestellsystemChanged(ByVal target As Object, ByVal handler As Object)
        ' Reports a change of the mounting system to g_dlgMain_GestellsystemChanged.
        AddHandler DirectCast(target, FrmMain).GestellsystemChanged, DirectCast(handler, FrmMain.GestellsystemChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testErweiterungenVorhanden(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.testErweiterungenVorhandenEventHandler.
        AddHandler DirectCast(target, FrmMain).testErweiterungenVorhanden, DirectCast(handler, FrmMain.testErweiterungenVorhandenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeSchatten(ByVal target As Object, ByVal handler As Object)
        ' The binding routine attaches g_dlgMain_SchattenVorhanden here; the handler name differs
        ' from the event name, so searching for a g_dlgMain_testeSchatten routine finds nothing.
        AddHandler DirectCast(target, FrmMain).testeSchatten, DirectCast(handler, FrmMain.testeSchattenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeACAnschlussplan(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.testeACAnschlussplanEventHandler.
        AddHandler DirectCast(target, FrmMain).testeACAnschlussplan, DirectCast(handler, FrmMain.testeACAnschlussplanEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testStueckliste(ByVal target As Object, ByVal handler As Object)
        ' Parts list check, answered by g_dlgMain_testStueckliste.
        AddHandler DirectCast(target, FrmMain).testStueckliste, DirectCast(handler, FrmMain.testStuecklisteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testGeneratorInfo(ByVal target As Object, ByVal handler As Object)
        ' Generator information check, answered by g_dlgMain_testGeneratorInfo.
        AddHandler DirectCast(target, FrmMain).testGeneratorInfo, DirectCast(handler, FrmMain.testGeneratorInfoEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_testeAuslegung(ByVal target As Object, ByVal handler As Object)
        ' Design check, answered by g_dlgMain_testeAuslegung; the binding routine attaches it just
        ' before the print choice event.
        AddHandler DirectCast(target, FrmMain).testeAuslegung, DirectCast(handler, FrmMain.testeAuslegungEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_LeseGeneratorDatenVonDachZeichnungGUI(ByVal target As Object, ByVal handler As Object)
        ' Read direction for generator data from the roof drawing view; casts to the event's own
        ' delegate type like every helper here.
        AddHandler DirectCast(target, FrmMain).LeseGeneratorDatenVonDachZeichnungGUI, DirectCast(handler, FrmMain.LeseGeneratorDatenVonDachZeichnungGUIEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventGeneratorDatenHolen(ByVal target As Object, ByVal handler As Object)
        ' Routes generator data requests to g_dlgMain_eventGeneratorDatenHolen.
        AddHandler DirectCast(target, FrmMain).eventGeneratorDatenHolen, DirectCast(handler, FrmMain.eventGeneratorDatenHolenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventDruckAuswahlChanged(ByVal target As Object, ByVal handler As Object)
        ' The print choice page's selection change, handled by g_dlgMain_eventDruckAuswahlChanged.
        AddHandler DirectCast(target, FrmMain).eventDruckAuswahlChanged, DirectCast(handler, FrmMain.eventDruckAuswahlChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeGeneratorDatenAufDachZeichnungGui(ByVal target As Object, ByVal handler As Object)
        ' Write direction for generator data onto the roof drawing view;
        ' g_dlgMain_SchreibeGeneratorDatenAufDachZeichnungGui answers it.
        AddHandler DirectCast(target, FrmMain).SchreibeGeneratorDatenAufDachZeichnungGui, DirectCast(handler, FrmMain.SchreibeGeneratorDatenAufDachZeichnungGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventDatumsTypFuerAusdruckeChanged(ByVal target As Object, ByVal handler As Object)
        ' The binding routine attaches g_dlgMain_DatumsTypFuerAusdruckeChanged, without the event
        ' prefix of the event's name.
        AddHandler DirectCast(target, FrmMain).eventDatumsTypFuerAusdruckeChanged, DirectCast(handler, FrmMain.eventDatumsTypFuerAusdruckeChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStarteProjektAusdruck(ByVal target As Object, ByVal handler As Object)
        ' The bound routine is g_dlgMain_eventStartProjektAusdruck, spelled Start rather than
        ' Starte as in the event.
        AddHandler DirectCast(target, FrmMain).eventStarteProjektAusdruck, DirectCast(handler, FrmMain.eventStarteProjektAusdruckEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStarteSchnellauslegungsAusdruck(ByVal target As Object, ByVal handler As Object)
        ' Quick design print start, answered by g_dlgMain_eventStarteSchnellauslegungsAusdruck.
        AddHandler DirectCast(target, FrmMain).eventStarteSchnellauslegungsAusdruck, DirectCast(handler, FrmMain.eventStarteSchnellauslegungsAusdruckEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventSetMulitpageAnzahl(ByVal target As Object, ByVal handler As Object)
        ' The event name is spelled Mulitpage. The handler has to be wrapped in
        ' FrmMain.eventSetMulitpageAnzahlEventHandler with that spelling.
        AddHandler DirectCast(target, FrmMain).eventSetMulitpageAnzahl, DirectCast(handler, FrmMain.eventSetMulitpageAnzahlEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStarteAngebotstext(ByVal target As Object, ByVal handler As Object)
        ' Routes the offer text start to g_dlgMain_eventStarteAngebotstext.
        AddHandler DirectCast(target, FrmMain).eventStarteAngebotstext, DirectCast(handler, FrmMain.eventStarteAngebotstextEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStarteDachNotizen(ByVal target As Object, ByVal handler As Object)
        ' Answered by g_dlgMain_StarteDachNotizen, which drops the event prefix.
        AddHandler DirectCast(target, FrmMain).eventStarteDachNotizen, DirectCast(handler, FrmMain.eventStarteDachNotizenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStarteEigeneSeiten(ByVal target As Object, ByVal handler As Object)
        ' Answered by g_dlgMain_StarteEigeneSeiten; this event opens the pages, while
        ' testeEigeneSeiten only checks for them.
        AddHandler DirectCast(target, FrmMain).eventStarteEigeneSeiten, DirectCast(handler, FrmMain.eventStarteEigeneSeitenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_RoofSelectedChanged(ByVal target As Object, ByVal handler As Object)
        ' Roof selection change from the window, handled by g_dlgMain_RoofSelectedChanged; the
        ' roof menu's own choice uses a separate event, eventDachauswahlGeandert.
        AddHandler DirectCast(target, FrmMain).RoofSelectedChanged, DirectCast(handler, FrmMain.RoofSelectedChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_WartungsgangChanged(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.WartungsgangChangedEventHandler.
        AddHandler DirectCast(target, FrmMain).WartungsgangChanged, DirectCast(handler, FrmMain.WartungsgangChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_LeseGeneratorDatenVonGeneratorDatenGui(ByVal target As Object, ByVal handler As Object)
        ' Read direction for the generator data view, paired with the write direction in
        ' Add_SchreibeGeneratorDatenAufGeneratorDatenGui.
        AddHandler DirectCast(target, FrmMain).LeseGeneratorDatenVonGeneratorDatenGui, DirectCast(handler, FrmMain.LeseGeneratorDatenVonGeneratorDatenGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_WRFilterAuswerten(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.WRFilterAuswertenEventHandler.
        AddHandler DirectCast(target, FrmMain).WRFilterAuswerten, DirectCast(handler, FrmMain.WRFilterAuswertenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeGeneratorDatenAufGeneratorDatenGui(ByVal target As Object, ByVal handler As Object)
        ' Write direction for the generator data view; the binding routine attaches it immediately
        ' before the read direction.
        AddHandler DirectCast(target, FrmMain).SchreibeGeneratorDatenAufGeneratorDatenGui, DirectCast(handler, FrmMain.SchreibeGeneratorDatenAufGeneratorDatenGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventCADExportStart(ByVal target As Object, ByVal handler As Object)
        ' The CAD export start is bound to CADExportStart, a routine without the g_dlgMain_
        ' prefix.
        AddHandler DirectCast(target, FrmMain).eventCADExportStart, DirectCast(handler, FrmMain.eventCADExportStartEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventObrotorExport(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.eventObrotorExportEventHandler.
        AddHandler DirectCast(target, FrmMain).eventObrotorExport, DirectCast(handler, FrmMain.eventObrotorExportEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventSchreibeWerteVonPraesentationAufGui(ByVal target As Object, ByVal handler As Object)
        ' Writes presentation values onto the window; the handler is
        ' g_dlgMain_eventSchreibeWerteVonPraesentationAufGui.
        AddHandler DirectCast(target, FrmMain).eventSchreibeWerteVonPraesentationAufGui, DirectCast(handler, FrmMain.eventSchreibeWerteVonPraesentationAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_WirtschaftlichkeitsDatenHolenFuerKreditkonditionen(ByVal target As Object, ByVal handler As Object)
        ' First of four economics data events, attached together by the binding routine; this one
        ' supplies data for the loan terms.
        AddHandler DirectCast(target, FrmMain).WirtschaftlichkeitsDatenHolenFuerKreditkonditionen, DirectCast(handler, FrmMain.WirtschaftlichkeitsDatenHolenFuerKreditkonditionenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_WirtschaftlichkeitPVProfitProjektHolen(ByVal target As Object, ByVal handler As Object)
        ' Supplies the profit project for the economics view.
        AddHandler DirectCast(target, FrmMain).WirtschaftlichkeitPVProfitProjektHolen, DirectCast(handler, FrmMain.WirtschaftlichkeitPVProfitProjektHolenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung(ByVal target As Object, ByVal handler As Object)
        ' Supplies economics data for the settings. The helper below has the same name without
        ' FuerEinstellung and its own delegate type.
        AddHandler DirectCast(target, FrmMain).userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung, DirectCast(handler, FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellungEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_userWirtschaftlichkeitsbetrachtungDatenHolen(ByVal target As Object, ByVal handler As Object)
        ' Plain economics data fetch; its handler is distinct from the settings variant above.
        AddHandler DirectCast(target, FrmMain).userWirtschaftlichkeitsbetrachtungDatenHolen, DirectCast(handler, FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventWirtschaftlichkeitsDatenSpeichern(ByVal target As Object, ByVal handler As Object)
        ' Saving economics data is bound to g_dlgMain_userWirtschaftlichkeitsDatenSpeichernn,
        ' whose name ends in a doubled n.
        AddHandler DirectCast(target, FrmMain).eventWirtschaftlichkeitsDatenSpeichern, DirectCast(handler, FrmMain.eventWirtschaftlichkeitsDatenSpeichernEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StandortSchreibeBenutzerHNNInProjekt(ByVal target As Object, ByVal handler As Object)
        ' The binding routine attaches g_dlgMain_StandortSetzeBenutzerHNN here, named Setze where
        ' the event says Schreibe.
        AddHandler DirectCast(target, FrmMain).StandortSchreibeBenutzerHNNInProjekt, DirectCast(handler, FrmMain.StandortSchreibeBenutzerHNNInProjektEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StandortSetzeZurueckBenutzerHNNAusProjekt(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.StandortSetzeZurueckBenutzerHNNAusProjektEventHandler.
        AddHandler DirectCast(target, FrmMain).StandortSetzeZurueckBenutzerHNNAusProjekt, DirectCast(handler, FrmMain.StandortSetzeZurueckBenutzerHNNAusProjektEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StandortHoleBenutzerHNNAusProjekt(ByVal target As Object, ByVal handler As Object)
        ' The read side of the user height, answered by g_dlgMain_StandortHoleBenutzerHNN.
        AddHandler DirectCast(target, FrmMain).StandortHoleBenutzerHNNAusProjekt, DirectCast(handler, FrmMain.StandortHoleBenutzerHNNAusProjektEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventStuecklisteStuecklistenExportStart(ByVal target As Object, ByVal handler As Object)
        ' Bound to stuecklisteStuecklistenExportStart. A second parts list export event,
        ' StartStuecklistenExport, has its own helper and handler further down.
        AddHandler DirectCast(target, FrmMain).eventStuecklisteStuecklistenExportStart, DirectCast(handler, FrmMain.eventStuecklisteStuecklistenExportStartEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_LesePVModulDatenVonGui(ByVal target As Object, ByVal handler As Object)
        ' Reading module data from the window is answered by
        ' g_dlgMain_UserAuswahlModultyp_holeWerteVonGui.
        AddHandler DirectCast(target, FrmMain).LesePVModulDatenVonGui, DirectCast(handler, FrmMain.LesePVModulDatenVonGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventIxdaLioxport(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.eventIxdaLioxportEventHandler.
        AddHandler DirectCast(target, FrmMain).eventIxdaLioxport, DirectCast(handler, FrmMain.eventIxdaLioxportEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_eventERPExportStart(ByVal target As Object, ByVal handler As Object)
        ' The ERP export start is bound to starteERPExport, which has no g_dlgMain_ prefix.
        AddHandler DirectCast(target, FrmMain).eventERPExportStart, DirectCast(handler, FrmMain.eventERPExportStartEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_ProjektDatenZuKundenDaten(ByVal target As Object, ByVal handler As Object)
        ' Copies project data into customer data; the reverse direction is
        ' Add_KundenDatenZuProjektDaten.
        AddHandler DirectCast(target, FrmMain).ProjektDatenZuKundenDaten, DirectCast(handler, FrmMain.ProjektDatenZuKundenDatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeProjektDatenAufGui(ByVal target As Object, ByVal handler As Object)
        ' Project page write direction, answered by g_dlgMain_UserProjekt_SchreibeWerteAufGui.
        AddHandler DirectCast(target, FrmMain).SchreibeProjektDatenAufGui, DirectCast(handler, FrmMain.SchreibeProjektDatenAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_LeseProjektDatenVonGui(ByVal target As Object, ByVal handler As Object)
        ' Project page read direction, answered by g_dlgMain_UserProjekt_holeWerteVonGui.
        AddHandler DirectCast(target, FrmMain).LeseProjektDatenVonGui, DirectCast(handler, FrmMain.LeseProjektDatenVonGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank(ByVal target As Object, ByVal handler As Object)
        ' The event name carries a frmMain_userVerkabelung_ prefix. The bound routine adds _click
        ' to that name.
        AddHandler DirectCast(target, FrmMain).frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank, DirectCast(handler, FrmMain.frmMain_userVerkabelung_holeGueltigeKabelAusDatenbankEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_speicherKundendatenInDB(ByVal target As Object, ByVal handler As Object)
        ' Customer save request, answered by g_dlgMain_speicherKundendatenInDB.
        AddHandler DirectCast(target, FrmMain).speicherKundendatenInDB, DirectCast(handler, FrmMain.speicherKundendatenInDBEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_holeAlleKundendaten(ByVal target As Object, ByVal handler As Object)
        ' The bound routine is written g_dlgmain_HoleAlleKundendaten. VB names are
        ' case-insensitive, so it resolves regardless of the lower-case m.
        AddHandler DirectCast(target, FrmMain).holeAlleKundendaten, DirectCast(handler, FrmMain.holeAlleKundendatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_KundenDatenZuProjektDaten(ByVal target As Object, ByVal handler As Object)
        ' Copies customer data into project data, the reverse of ProjektDatenZuKundenDaten.
        AddHandler DirectCast(target, FrmMain).KundenDatenZuProjektDaten, DirectCast(handler, FrmMain.KundenDatenZuProjektDatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeKundenDatenAufGui(ByVal target As Object, ByVal handler As Object)
        ' Customer page write direction, answered by
        ' g_dlgMain_UserKundenDaten_SchreibeWerteAufGui.
        AddHandler DirectCast(target, FrmMain).SchreibeKundenDatenAufGui, DirectCast(handler, FrmMain.SchreibeKundenDatenAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_LeseKundenDatenVonGui(ByVal target As Object, ByVal handler As Object)
        ' Customer page read direction, answered by g_dlgMain_UserKundenDaten_holeWerteVonGui.
        AddHandler DirectCast(target, FrmMain).LeseKundenDatenVonGui, DirectCast(handler, FrmMain.LeseKundenDatenVonGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_neuesProjektAnlegen(ByVal target As Object, ByVal handler As Object)
        ' Casts the handler to FrmMain.neuesProjektAnlegenEventHandler.
        AddHandler DirectCast(target, FrmMain).neuesProjektAnlegen, DirectCast(handler, FrmMain.neuesProjektAnlegenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_frmMain_SetzeDefaultVerkabelung(ByVal target As Object, ByVal handler As Object)
        ' Bound to frmMain_userVerkabelung_setzteDefaultVerkabelung, which sets the default
        ' cabling.
        AddHandler DirectCast(target, FrmMain).frmMain_SetzeDefaultVerkabelung, DirectCast(handler, FrmMain.frmMain_SetzeDefaultVerkabelungEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_pruefeProjektAufAktualitaet(ByVal target As Object, ByVal handler As Object)
        ' Bound to SaveProjektAktuelitaet, a routine whose name does not follow the event's name.
        AddHandler DirectCast(target, FrmMain).pruefeProjektAufAktualitaet, DirectCast(handler, FrmMain.pruefeProjektAufAktualitaetEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_initFirmenEinstellung(ByVal target As Object, ByVal handler As Object)
        ' The window's request for company settings. Its handler is the ByRef routine at the end
        ' of this module.
        AddHandler DirectCast(target, FrmMain).initFirmenEinstellung, DirectCast(handler, FrmMain.initFirmenEinstellungEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SelectedIDChanged(ByVal target As Object, ByVal handler As Object)
        ' Bound to navRegisterkarten_SelectedIDChanged, so a change of the selected ID in the
        ' window reaches the tab navigation's routine.
        AddHandler DirectCast(target, FrmMain).SelectedIDChanged, DirectCast(handler, FrmMain.SelectedIDChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_AnsprechpartnerHolen(ByVal target As Object, ByVal handler As Object)
        ' Contact person fetch, answered by g_dlgMain_AnsprechpartnerHolen.
        AddHandler DirectCast(target, FrmMain).AnsprechpartnerHolen, DirectCast(handler, FrmMain.AnsprechpartnerHolenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte(ByVal target As Object, ByVal handler As Object)
        ' Setting a cable route and recalculating is bound to the routine ending in _change.
        AddHandler DirectCast(target, FrmMain).frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte, DirectCast(handler, FrmMain.frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_frmMain_VerkabelungVonProjektAufDieGui(ByVal target As Object, ByVal handler As Object)
        ' Writes the project's cabling onto the window through
        ' frmMain_schreibeKombinationAufVerkabelungsGui.
        AddHandler DirectCast(target, FrmMain).frmMain_VerkabelungVonProjektAufDieGui, DirectCast(handler, FrmMain.frmMain_VerkabelungVonProjektAufDieGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SetzeStuecklisteZurueck(ByVal target As Object, ByVal handler As Object)
        ' Resets the parts list through g_dlgMain_SetzeStuecklisteZurueck.
        AddHandler DirectCast(target, FrmMain).SetzeStuecklisteZurueck, DirectCast(handler, FrmMain.SetzeStuecklisteZurueckEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StartStuecklistenExport(ByVal target As Object, ByVal handler As Object)
        ' Parts list export start, answered by g_dlgMain_StartStuecklistenExport.
        AddHandler DirectCast(target, FrmMain).StartStuecklistenExport, DirectCast(handler, FrmMain.StartStuecklistenExportEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_FuegeArtiekelzuDifferenzStueckliste(ByVal target As Object, ByVal handler As Object)
        ' The event name is spelled Artiekel. The bound routine also writes the difference list
        ' onto the window, as its longer name says.
        AddHandler DirectCast(target, FrmMain).FuegeArtiekelzuDifferenzStueckliste, DirectCast(handler, FrmMain.FuegeArtiekelzuDifferenzStuecklisteEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_holeArtiekelmitArtikelgruppe(ByVal target As Object, ByVal handler As Object)
        ' Article fetch by group; its handler also writes the result onto the window.
        AddHandler DirectCast(target, FrmMain).holeArtiekelmitArtikelgruppe, DirectCast(handler, FrmMain.holeArtiekelmitArtikelgruppeEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeManuelleBillOfMatierialsAufGui(ByVal target As Object, ByVal handler As Object)
        ' Manual bill of materials written onto the window; the automatic variant follows below.
        AddHandler DirectCast(target, FrmMain).SchreibeManuelleBillOfMatierialsAufGui, DirectCast(handler, FrmMain.SchreibeManuelleBillOfMatierialsAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StartStuecklistenAusdruckVorschau(ByVal target As Object, ByVal handler As Object)
        ' Print preview of the parts list, bound to ...Ausdruckvorschau with a lower-case v; name
        ' lookup ignores case.
        AddHandler DirectCast(target, FrmMain).StartStuecklistenAusdruckVorschau, DirectCast(handler, FrmMain.StartStuecklistenAusdruckVorschauEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_StartStuecklistenAusdruck(ByVal target As Object, ByVal handler As Object)
        ' Parts list print, answered by g_dlgMain_StartStuecklistenAusdruck.
        AddHandler DirectCast(target, FrmMain).StartStuecklistenAusdruck, DirectCast(handler, FrmMain.StartStuecklistenAusdruckEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_SchreibeBillOfMatierialsAufGui(ByVal target As Object, ByVal handler As Object)
        ' Automatic bill of materials written onto the window, the counterpart to the manual
        ' variant.
        AddHandler DirectCast(target, FrmMain).SchreibeBillOfMatierialsAufGui, DirectCast(handler, FrmMain.SchreibeBillOfMatierialsAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_AuslegungsErgenisseVonProjektAufDieGuiFrmMain(ByVal target As Object, ByVal handler As Object)
        ' Design results onto the window, bound to frmMain_schreibeKombinationAufGui.
        AddHandler DirectCast(target, FrmMain).AuslegungsErgenisseVonProjektAufDieGuiFrmMain, DirectCast(handler, FrmMain.AuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub Add_AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(ByVal target As Object, ByVal handler As Object)
        ' Storage design results onto the window, bound to frmMain_schreibeAkkuKombinationAufGui.
        AddHandler DirectCast(target, FrmMain).AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain, DirectCast(handler, FrmMain.AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler)
    End Sub

    ''' <summary>
    ''' Haengt die Behandlungsroutinen g_dlgMain_* dieses Moduls einmal an die Events des Hauptfensters
    ''' (die Routinen ohne Handles-Klausel; die mit Handles g_dlgMain bindet WithEvents selbst).
    ''' </summary>
    Friend Sub HauptfensterEventsAnbinden(ByVal p_frmMain As FrmMain)
        ' The calls without an underscore after Add take the same two arguments, the window and a
        ' delegate of the event's own type, built with New ... AddressOf so the type is fixed
        ' where the handler is named.
        AddSetzeEinstellungenStuecklistenExport(p_frmMain, New FrmMain.SetzeEinstellungenStuecklistenExportEventHandler(AddressOf g_dlgMain_SetzeEinstellungenStuecklistenExport))
        ' Internet update start, passed on to g_dlgMain_StartInternetUpdate.
        AddStartInternetUpdate(p_frmMain, New FrmMain.StartInternetUpdateEventHandler(AddressOf g_dlgMain_StartInternetUpdate))
        ' User data setting, passed on to g_dlgMain_SetzeAnwenderdaten.
        AddSetzeAnwenderdaten(p_frmMain, New FrmMain.SetzeAnwenderdatenEventHandler(AddressOf g_dlgMain_SetzeAnwenderdaten))
        ' Benutzer- und Projekteinstellungen: die Programmeinstellungen auf ihrer allgemeinen bzw. Auslegungs-Registerkarte.
        AddHandler p_frmMain.SetzeEinstellungenBenutzer, Sub(p_Sender) zeigeProgrammEinstellungenAn(p_Sender, EventArgs.Empty, "pAllgemein")
        ' Same call as the lambda above with another page key. Both lambdas replace the event's
        ' arguments with EventArgs.Empty. No reference to them is kept, so RemoveHandler cannot
        ' detach them later.
        AddHandler p_frmMain.SetzeEinstellungenProjekt, Sub(p_Sender) zeigeProgrammEinstellungenAn(p_Sender, EventArgs.Empty, "pAuslegung")
        ' Starts the database settings events; contact persons and customer data come first, then
        ' inverters, module distributors, storage and PV modules.
        AddSetzeDatenbankenAnsprechpartner(p_frmMain, New FrmMain.SetzeDatenbankenAnsprechpartnerEventHandler(AddressOf g_dlgMain_SetzeDatenbankenAnsprechpartner))
        AddSetzeDatenbankenKundendaten(p_frmMain, New FrmMain.SetzeDatenbankenKundendatenEventHandler(AddressOf g_dlgMain_SetzeDatenbankenKundendaten))
        ' the customer page's save button hands the customer to the user database (attached by nobody)
        Add_speicherKundendatenInDB(p_frmMain, New FrmMain.speicherKundendatenInDBEventHandler(AddressOf g_dlgMain_speicherKundendatenInDB))
        ' Inverter databases, handled by g_dlgMain_SetzeDatenbankenWechselrichter.
        AddSetzeDatenbankenWechselrichter(p_frmMain, New FrmMain.SetzeDatenbankenWechselrichterEventHandler(AddressOf g_dlgMain_SetzeDatenbankenWechselrichter))
        AddSetzeDatenbankenModulverteiler(p_frmMain, New FrmMain.SetzeDatenbankenModulverteilerEventHandler(AddressOf g_dlgMain_SetzeDatenbankenModulverteiler))
        AddSetzeDatenbankenPVSpeicher(p_frmMain, New FrmMain.SetzeDatenbankenPVSpeicherEventHandler(AddressOf g_dlgMain_SetzeDatenbankenPVSpeicher))
        ' Request for the next colour, answered by g_dlgMain_eventGetNaechsteFarbe.
        AddEventGetNaechsteFarbe(p_frmMain, New FrmMain.eventGetNaechsteFarbeEventHandler(AddressOf g_dlgMain_eventGetNaechsteFarbe))
        ' From here on, fuse, cable material, laying method, cable length and cross-section events
        ' are attached, each with the g_dlgMain_ routine of the same suffix.
        AddNASchutz_Changed(p_frmMain, New FrmMain.NASchutz_ChangedEventHandler(AddressOf g_dlgMain_NASchutz_Changed))
        ' Fuse level and fuse type come in pairs for NZ, Zaehler, HV and WR; each pair has two
        ' events and two handlers.
        AddSicherungStufe_NZ_Changed(p_frmMain, New FrmMain.SicherungStufe_NZ_ChangedEventHandler(AddressOf g_dlgMain_SicherungStufe_NZ_Changed))
        AddSetzeDatenbankenPVModule(p_frmMain, New FrmMain.SetzeDatenbankenPVModuleEventHandler(AddressOf g_dlgMain_SetzeDatenbankenPVModule))
        AddSicherungArt_NZ_Changed(p_frmMain, New FrmMain.SicherungArt_NZ_ChangedEventHandler(AddressOf g_dlgMain_SicherungArt_NZ_Changed))
        AddSicherungStufe_Zaehler_Changed(p_frmMain, New FrmMain.SicherungStufe_Zaehler_ChangedEventHandler(AddressOf g_dlgMain_SicherungStufe_Zaehler_Changed))
        AddSicherungArt_Zaehler_Changed(p_frmMain, New FrmMain.SicherungArt_Zaehler_ChangedEventHandler(AddressOf g_dlgMain_SicherungArt_Zaehler_Changed))
        AddSicherungStufe_HV_Changed(p_frmMain, New FrmMain.SicherungStufe_HV_ChangedEventHandler(AddressOf g_dlgMain_SicherungStufe_HV_Changed))
        AddSicherungArt_HV_Changed(p_frmMain, New FrmMain.SicherungArt_HV_ChangedEventHandler(AddressOf g_dlgMain_SicherungArt_HV_Changed))
        AddSicherungStufe_WR_Changed(p_frmMain, New FrmMain.SicherungStufe_WR_ChangedEventHandler(AddressOf g_dlgMain_SicherungStufe_WR_Changed))
        AddSicherungArt_WR_Changed(p_frmMain, New FrmMain.SicherungArt_WR_ChangedEventHandler(AddressOf g_dlgMain_SicherungArt_WR_Changed))
        AddKabelmaterialZaehler_Changed(p_frmMain, New FrmMain.KabelmaterialZaehler_ChangedEventHandler(AddressOf g_dlgMain_KabelmaterialZaehler_Changed))
        ' Offer data databases, attached between the meter cable events; the event name is spelled
        ' Datenbankenen.
        AddSetzeDatenbankenenAngebotdaten(p_frmMain, New FrmMain.SetzeDatenbankenenAngebotdatenEventHandler(AddressOf g_dlgMain_SetzeDatenbankenenAngebotdaten))
        AddVerlegeartZaehler_Changed(p_frmMain, New FrmMain.VerlegeartZaehler_ChangedEventHandler(AddressOf g_dlgMain_VerlegeartZaehler_Changed))
        AddKabellaenge_AbZaehler_Changed(p_frmMain, New FrmMain.Kabellaenge_AbZaehler_ChangedEventHandler(AddressOf g_dlgMain_Kabellaenge_AbZaehler_Changed))
        ' Snow load zone change. The wind load zone follows two lines below, and the terrain
        ' category after that.
        AddSchneelastzoneChanged(p_frmMain, New FrmMain.SchneelastzoneChangedEventHandler(AddressOf g_dlgMain_SchneelastzoneChanged))
        AddKabelquerschnitt_AbZaehler_Changed(p_frmMain, New FrmMain.Kabelquerschnitt_AbZaehler_ChangedEventHandler(AddressOf g_dlgMain_Kabelquerschnitt_AbZaehler_Changed))
        AddWindlastzoneChanged(p_frmMain, New FrmMain.WindlastzoneChangedEventHandler(AddressOf g_dlgMain_WindlastzoneChanged))
        ' the terrain category reaches the project as the zones do (its handler in ModPVScout.20 is g_dlgMain_LastChanged)
        AddGelaendeKategorieChanged(p_frmMain, New FrmMain.GelaendeKategorieChangedEventHandler(AddressOf g_dlgMain_LastChanged))
        ' the location page's height field reaches the project as the user's height (attached by nobody)
        Add_StandortSchreibeBenutzerHNNInProjekt(p_frmMain, New FrmMain.StandortSchreibeBenutzerHNNInProjektEventHandler(AddressOf g_dlgMain_StandortSetzeBenutzerHNN))
        ' and the page shows the project's height when it is shown (attached by nobody)
        Add_StandortHoleBenutzerHNNAusProjekt(p_frmMain, New FrmMain.StandortHoleBenutzerHNNAusProjektEventHandler(AddressOf g_dlgMain_StandortHoleBenutzerHNN))
        ' the location page's manual snow and wind load reach the project as its zones do (AddLasteingabeWechseln was called by nobody)
        AddLasteingabeWechseln(p_frmMain, New FrmMain.LasteingabeWechselnEventHandler(AddressOf g_dlgMain_LasteingabeChanged))
        ' The HV cable group: material, laying method, length and cross-section.
        AddKabelmaterialHV_Changed(p_frmMain, New FrmMain.KabelmaterialHV_ChangedEventHandler(AddressOf g_dlgMain_KabelmaterialHV_Changed))
        AddVerlegeartHV_Changed(p_frmMain, New FrmMain.VerlegeartHV_ChangedEventHandler(AddressOf g_dlgMain_VerlegeartHV_Changed))
        AddKabellaenge_AbHV_Changed(p_frmMain, New FrmMain.Kabellaenge_AbHV_ChangedEventHandler(AddressOf g_dlgMain_Kabellaenge_AbHV_Changed))
        AddKabelquerschnitt_AbHV_Changed(p_frmMain, New FrmMain.Kabelquerschnitt_AbHV_ChangedEventHandler(AddressOf g_dlgMain_Kabelquerschnitt_AbHV_Changed))
        ' Placing inverters on a sub-distribution, handled by g_dlgMain_SetWRaufUV.
        AddSetWRaufUV(p_frmMain, New FrmMain.SetWRaufUVEventHandler(AddressOf g_dlgMain_SetWRaufUV))
        ' The UV cable group is interleaved with isOnLoading and the maximum UV count; the order
        ' of attachment does not matter, since each line binds a different event.
        AddKabelquerschnitt_AbUV_Changed(p_frmMain, New FrmMain.Kabelquerschnitt_AbUV_ChangedEventHandler(AddressOf g_dlgMain_Kabelquerschnitt_AbUV_Changed))
        ' Loading state query, answered by g_dlgMain_isOnLoading.
        AddIsOnLoading(p_frmMain, New FrmMain.isOnLoadingEventHandler(AddressOf g_dlgMain_isOnLoading))
        AddKabellaenge_AbUV_Changed(p_frmMain, New FrmMain.Kabellaenge_AbUV_ChangedEventHandler(AddressOf g_dlgMain_Kabellaenge_AbUV_Changed))
        ' Maximum number of sub-distributions, set through g_dlgMain_SetMaxAnzahlUV.
        AddSetMaxAnzahlUV(p_frmMain, New FrmMain.SetMaxAnzahlUVEventHandler(AddressOf g_dlgMain_SetMaxAnzahlUV))
        AddVerlegeartUV_Changed(p_frmMain, New FrmMain.VerlegeartUV_ChangedEventHandler(AddressOf g_dlgMain_VerlegeartUV_Changed))
        AddKabelmaterialUV_Changed(p_frmMain, New FrmMain.KabelmaterialUV_ChangedEventHandler(AddressOf g_dlgMain_KabelmaterialUV_Changed))
        ' The WR cable group, with the phase wiring, supplier, connection plan and phase count
        ' events attached between its members.
        AddVerlegeartWR_Changed(p_frmMain, New FrmMain.VerlegeartWR_ChangedEventHandler(AddressOf g_dlgMain_VerlegeartWR_Changed))
        AddKabelmaterialWR_Changed(p_frmMain, New FrmMain.KabelmaterialWR_ChangedEventHandler(AddressOf g_dlgMain_KabelmaterialWR_Changed))
        AddBeschaltungPhasen_AbWR_Changed(p_frmMain, New FrmMain.BeschaltungPhasen_AbWR_ChangedEventHandler(AddressOf g_dlgMain_BeschaltungPhasen_AbWR_Changed))
        ' Supplier lookup by location, answered by g_dlgMain_HoleLieferantVonStandort.
        AddHoleLieferantVonStandort(p_frmMain, New FrmMain.HoleLieferantVonStandortEventHandler(AddressOf g_dlgMain_HoleLieferantVonStandort))
        ' Connection plan request, answered by g_dlgMain_GetAnschlussPlan.
        AddGetAnschlussPlan(p_frmMain, New FrmMain.GetAnschlussPlanEventHandler(AddressOf g_dlgMain_GetAnschlussPlan))
        AddKabellaenge_AbWR_Changed(p_frmMain, New FrmMain.Kabellaenge_AbWR_ChangedEventHandler(AddressOf g_dlgMain_Kabellaenge_AbWR_Changed))
        ' Phase count query, answered by g_dlgMain_GetAnzahlPhasen.
        AddGetAnzahlPhasen(p_frmMain, New FrmMain.GetAnzahlPhasenEventHandler(AddressOf g_dlgMain_GetAnzahlPhasen))
        AddKabelquerschnitt_AbWR_Changed(p_frmMain, New FrmMain.Kabelquerschnitt_AbWR_ChangedEventHandler(AddressOf g_dlgMain_Kabelquerschnitt_AbWR_Changed))
        ' Writes project values onto the window. Its delegate type is spelled with a lower-case s,
        ' schreibeProjektWerteAufDieGuiEventHandler.
        AddSchreibeProjektWerteAufDieGui(p_frmMain, New FrmMain.schreibeProjektWerteAufDieGuiEventHandler(AddressOf g_dlgMain_schreibeProjektWerteAufDieGui))
        ' The survey sheet and its supplement each open through their own event and routine.
        AddAufnahmebogenOeffnen(p_frmMain, New FrmMain.AufnahmebogenOeffnenEventHandler(AddressOf g_dlgMain_AufnahmebogenOeffnen))
        AddAufnahmebogenErgaenzungOeffnen(p_frmMain, New FrmMain.AufnahmebogenErgaenzungOeffnenEventHandler(AddressOf g_dlgMain_AufnahmebogenErgaenzungOeffnen))
        ' Here begin the Add_ helpers of this module, used in the same order as they are declared
        ' above, with a few exceptions.
        Add_EulaOeffnen(p_frmMain, New FrmMain.EulaOeffnenEventHandler(AddressOf g_dlgMain_EulaOeffnen))
        Add_HandbuchOeffnen(p_frmMain, New FrmMain.HandbuchOeffnenEventHandler(AddressOf g_dlgMain_HandbuchOeffnen))
        Add_testeBenutzerWechselrichterVorhanden(p_frmMain, New FrmMain.testeBenutzerWechselrichterVorhandenEventHandler(AddressOf g_dlgMain_testeBenutzerWechselrichterVorhanden))
        Add_testeBenutzerPVModuleVorhanden(p_frmMain, New FrmMain.testeBenutzerPVModuleVorhandenEventHandler(AddressOf g_dlgMain_testeBenutzerPVModuleVorhanden))
        Add_GetStuecklisteGesamtpreis(p_frmMain, New FrmMain.GetStuecklisteGesamtpreisEventHandler(AddressOf g_dlgMain_GetStuecklisteGesamtpreis))
        Add_SetPreiskalkulationWerte(p_frmMain, New FrmMain.SetPreiskalkulationWerteEventHandler(AddressOf g_dlgMain_SetPreiskalkulationWerte))
        Add_starteAusdruckVomMenuItemAus(p_frmMain, New FrmMain.starteAusdruckVomMenuItemAusEventHandler(AddressOf g_dlgMain_starteAusdruckVomMenuItemAus))
        ' Same routine as Add_GetPreiskalkulationsWerte further down, so both price events return
        ' the same values.
        Add_GetPreiskalkulationWerte(p_frmMain, New FrmMain.GetPreiskalkulationWerteEventHandler(AddressOf g_dlgMain_GetPreiskalkulationWerte))
        Add_GetMaterialliste(p_frmMain, New FrmMain.GetMateriallisteEventHandler(AddressOf g_dlgMain_GetMaterialliste))
        Add_GetAnlagengroesse(p_frmMain, New FrmMain.GetAnlagengroesseEventHandler(AddressOf g_dlgMain_GetAnlagengroesse))
        Add_GetAnlagengroesseByStueckliste(p_frmMain, New FrmMain.GetAnlagengroesseByStuecklisteEventHandler(AddressOf g_dlgMain_GetAnlagengroesseByStueckliste))
        Add_GetAnwenderdaten(p_frmMain, New FrmMain.GetAnwenderdatenEventHandler(AddressOf g_dlgMain_GetAnwenderdaten))
        Add_GetProjektdaten(p_frmMain, New FrmMain.GetProjektdatenEventHandler(AddressOf g_dlgMain_GetProjektdaten))
        Add_GetKundendaten(p_frmMain, New FrmMain.GetKundendatenEventHandler(AddressOf g_dlgMain_GetKundendaten))
        Add_GetAenderungsdatum(p_frmMain, New FrmMain.GetAenderungsdatumEventHandler(AddressOf g_dlgMain_GetAenderungsdatum))
        ' Module spacing, disturbing object and roof point events go to the drawing-related
        ' routines.
        Add_AbstandZwischenDenPVModulenBerechnen(p_frmMain, New FrmMain.AbstandZwischenDenPVModulenBerechnenEventHandler(AddressOf g_dlgMain_AbstandZwischenDenPVModulenBerechnen))
        Add_SelectedPVDisturbObjectChanged(p_frmMain, New FrmMain.SelectedPVDisturbObjectChangedEventHandler(AddressOf g_dlgMain_SelectedPVDisturbObjectChanged))
        Add_RoofpointPositionChanged(p_frmMain, New FrmMain.RoofpointPositionChangedEventHandler(AddressOf g_dlgMain_RoofpointPositionChanged))
        ' The three test events follow in the declaration order of their helpers.
        Add_testeAkkuDiagramme(p_frmMain, New FrmMain.testeAkkuDiagrammeEventHandler(AddressOf g_dlgMain_testeAkkuDiagramme))
        Add_testeIpadImport(p_frmMain, New FrmMain.testeIpadImportEventHandler(AddressOf g_dlgMain_testeIpadImport))
        Add_testeEigeneSeiten(p_frmMain, New FrmMain.testeEigeneSeitenEventHandler(AddressOf g_dlgMain_testeEigeneSeiten))
        Add_GestellsystemChanged(p_frmMain, New FrmMain.GestellsystemChangedEventHandler(AddressOf g_dlgMain_GestellsystemChanged))
        ' Datei > Öffnen and the recent-projects list ask whether to save the open project first (attached by nobody)
        Add_pruefeProjektAufAktualitaet(p_frmMain, New FrmMain.pruefeProjektAufAktualitaetEventHandler(AddressOf SaveProjektAktuelitaet))
        ' Parts list, generator information and design checks.
        Add_testStueckliste(p_frmMain, New FrmMain.testStuecklisteEventHandler(AddressOf g_dlgMain_testStueckliste))
        Add_testGeneratorInfo(p_frmMain, New FrmMain.testGeneratorInfoEventHandler(AddressOf g_dlgMain_testGeneratorInfo))
        Add_testeAuslegung(p_frmMain, New FrmMain.testeAuslegungEventHandler(AddressOf g_dlgMain_testeAuslegung))
        ' Print choice change. The print start, date type and the existing-comment group follow
        ' directly.
        Add_eventDruckAuswahlChanged(p_frmMain, New FrmMain.eventDruckAuswahlChangedEventHandler(AddressOf g_dlgMain_eventDruckAuswahlChanged))
        ' the print choice page's preview and print buttons and its date type reach the project print (ModPVscout.58) as its
        ' page choice does; the two were attached by nobody, so Vorschau and Drucken did nothing
        Add_eventStarteProjektAusdruck(p_frmMain, New FrmMain.eventStarteProjektAusdruckEventHandler(AddressOf g_dlgMain_eventStartProjektAusdruck))
        ' The date type routine needs the delegate type
        ' eventDatumsTypFuerAusdruckeChangedEventHandler, although its name drops the event
        ' prefix.
        Add_eventDatumsTypFuerAusdruckeChanged(p_frmMain, New FrmMain.eventDatumsTypFuerAusdruckeChangedEventHandler(AddressOf g_dlgMain_DatumsTypFuerAusdruckeChanged))
        ' the print choice page's buttons for the roof notes and the own pages open their dialogs (ModPVscout.58), and its
        ' shading check answers the shading print's switch; the three were attached by nobody
        Add_eventStarteDachNotizen(p_frmMain, New FrmMain.eventStarteDachNotizenEventHandler(AddressOf g_dlgMain_StarteDachNotizen))
        Add_eventStarteEigeneSeiten(p_frmMain, New FrmMain.eventStarteEigeneSeitenEventHandler(AddressOf g_dlgMain_StarteEigeneSeiten))
        ' g_dlgMain_SchattenVorhanden answers the testeSchatten event, so the shading check
        ' returns through this routine.
        Add_testeSchatten(p_frmMain, New FrmMain.testeSchattenEventHandler(AddressOf g_dlgMain_SchattenVorhanden))
        ' Quick design print, page count and offer text complete the print group.
        Add_eventStarteSchnellauslegungsAusdruck(p_frmMain, New FrmMain.eventStarteSchnellauslegungsAusdruckEventHandler(AddressOf g_dlgMain_eventStarteSchnellauslegungsAusdruck))
        Add_eventSetMulitpageAnzahl(p_frmMain, New FrmMain.eventSetMulitpageAnzahlEventHandler(AddressOf g_dlgMain_eventSetMulitpageAnzahl))
        Add_eventStarteAngebotstext(p_frmMain, New FrmMain.eventStarteAngebotstextEventHandler(AddressOf g_dlgMain_eventStarteAngebotstext))
        ' Roof selection and the generator data events: fetch, then write to roof drawing, write
        ' to generator page, read from generator page.
        Add_RoofSelectedChanged(p_frmMain, New FrmMain.RoofSelectedChangedEventHandler(AddressOf g_dlgMain_RoofSelectedChanged))
        Add_eventGeneratorDatenHolen(p_frmMain, New FrmMain.eventGeneratorDatenHolenEventHandler(AddressOf g_dlgMain_eventGeneratorDatenHolen))
        Add_SchreibeGeneratorDatenAufDachZeichnungGui(p_frmMain, New FrmMain.SchreibeGeneratorDatenAufDachZeichnungGuiEventHandler(AddressOf g_dlgMain_SchreibeGeneratorDatenAufDachZeichnungGui))
        Add_SchreibeGeneratorDatenAufGeneratorDatenGui(p_frmMain, New FrmMain.SchreibeGeneratorDatenAufGeneratorDatenGuiEventHandler(AddressOf g_dlgMain_SchreibeGeneratorDatenAufGeneratorDatenGui))
        Add_LeseGeneratorDatenVonGeneratorDatenGui(p_frmMain, New FrmMain.LeseGeneratorDatenVonGeneratorDatenGuiEventHandler(AddressOf g_dlgMain_LeseGeneratorDatenVonGeneratorDatenGui))
        ' Presentation values onto the window, then the four economics data events in the order of
        ' their helpers.
        Add_eventSchreibeWerteVonPraesentationAufGui(p_frmMain, New FrmMain.eventSchreibeWerteVonPraesentationAufGuiEventHandler(AddressOf g_dlgMain_eventSchreibeWerteVonPraesentationAufGui))
        Add_WirtschaftlichkeitsDatenHolenFuerKreditkonditionen(p_frmMain, New FrmMain.WirtschaftlichkeitsDatenHolenFuerKreditkonditionenEventHandler(AddressOf g_dlgMain_WirtschaftlichkeitsDatenHolenFuerKreditkonditionen))
        Add_WirtschaftlichkeitPVProfitProjektHolen(p_frmMain, New FrmMain.WirtschaftlichkeitPVProfitProjektHolenEventHandler(AddressOf g_dlgMain_WirtschaftlichkeitPVProfitProjektHolen))
        Add_userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung(p_frmMain, New FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellungEventHandler(AddressOf g_dlgMain_userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung))
        Add_userWirtschaftlichkeitsbetrachtungDatenHolen(p_frmMain, New FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenEventHandler(AddressOf g_dlgMain_userWirtschaftlichkeitsbetrachtungDatenHolen))
        ' Customer list fetch; the routine's lower-case m in g_dlgmain does not affect binding.
        Add_holeAlleKundendaten(p_frmMain, New FrmMain.holeAlleKundendatenEventHandler(AddressOf g_dlgmain_HoleAlleKundendaten))
        Add_AnsprechpartnerHolen(p_frmMain, New FrmMain.AnsprechpartnerHolenEventHandler(AddressOf g_dlgMain_AnsprechpartnerHolen))
        Add_SetzeStuecklisteZurueck(p_frmMain, New FrmMain.SetzeStuecklisteZurueckEventHandler(AddressOf g_dlgMain_SetzeStuecklisteZurueck))
        Add_StartStuecklistenExport(p_frmMain, New FrmMain.StartStuecklistenExportEventHandler(AddressOf g_dlgMain_StartStuecklistenExport))
        ' Second binding of g_dlgMain_GetPreiskalkulationWerte, here through the
        ' GetPreiskalkulationsWerte delegate type.
        Add_GetPreiskalkulationsWerte(p_frmMain, New FrmMain.GetPreiskalkulationsWerteEventHandler(AddressOf g_dlgMain_GetPreiskalkulationWerte))
        ' Bill of materials output: automatic and manual written to the window, then print and
        ' print preview.
        Add_SchreibeBillOfMatierialsAufGui(p_frmMain, New FrmMain.SchreibeBillOfMatierialsAufGuiEventHandler(AddressOf g_dlgMain_SchreibeBillOfMatierialsAufGui))
        Add_SchreibeManuelleBillOfMatierialsAufGui(p_frmMain, New FrmMain.SchreibeManuelleBillOfMatierialsAufGuiEventHandler(AddressOf g_dlgMain_SchreibeManuelleBillOfMatierialsAufGui))
        Add_StartStuecklistenAusdruck(p_frmMain, New FrmMain.StartStuecklistenAusdruckEventHandler(AddressOf g_dlgMain_StartStuecklistenAusdruck))
        Add_StartStuecklistenAusdruckVorschau(p_frmMain, New FrmMain.StartStuecklistenAusdruckVorschauEventHandler(AddressOf g_dlgMain_StartStuecklistenAusdruckvorschau))
        ' Article editing for the difference list and article fetch by group; both routines also
        ' update the window.
        Add_FuegeArtiekelzuDifferenzStueckliste(p_frmMain, New FrmMain.FuegeArtiekelzuDifferenzStuecklisteEventHandler(AddressOf g_dlgMain_FuegeArtiekelzuDifferenzStuecklisteundschreibesieaufdieGui))
        Add_holeArtiekelmitArtikelgruppe(p_frmMain, New FrmMain.holeArtiekelmitArtikelgruppeEventHandler(AddressOf g_dlgMain_HoleArtiekelmitArtikelgruppeundschreibesieaufdieGui))
        ' Saving economics data goes to the routine with the doubled n.
        Add_eventWirtschaftlichkeitsDatenSpeichern(p_frmMain, New FrmMain.eventWirtschaftlichkeitsDatenSpeichernEventHandler(AddressOf g_dlgMain_userWirtschaftlichkeitsDatenSpeichernn))
        ' The three export starts are bound to routines without the g_dlgMain_ prefix: parts list,
        ' ERP and CAD.
        Add_eventStuecklisteStuecklistenExportStart(p_frmMain, New FrmMain.eventStuecklisteStuecklistenExportStartEventHandler(AddressOf stuecklisteStuecklistenExportStart))
        Add_eventERPExportStart(p_frmMain, New FrmMain.eventERPExportStartEventHandler(AddressOf starteERPExport))
        Add_eventCADExportStart(p_frmMain, New FrmMain.eventCADExportStartEventHandler(AddressOf CADExportStart))
        ' Changelog and proxy server settings go to g_dlgMain_mIHilfeChangelogOeffnen and
        ' g_dlgMain_StartSetzeProxyServer.
        AddChangelogOeffnen(p_frmMain, New FrmMain.ChangelogOeffnenEventHandler(AddressOf g_dlgMain_mIHilfeChangelogOeffnen))
        AddSetzeProxyServer(p_frmMain, New FrmMain.SetzeProxyServerEventHandler(AddressOf g_dlgMain_StartSetzeProxyServer))
        ' Unlike the two settings lambdas above, this one passes sender and event arguments
        ' through unchanged and names no page.
        AddHandler p_frmMain.zeigeProgrammEinstellungenAn, Sub(p_Sender, p_E) zeigeProgrammEinstellungenAn(p_Sender, p_E)
        ' Company settings, answered by the ByRef routine below; the window gets them whenever it
        ' raises initFirmenEinstellung.
        Add_initFirmenEinstellung(p_frmMain, New FrmMain.initFirmenEinstellungEventHandler(AddressOf g_dlgMain_initFirmenEinstellung))
        ' Tab navigation by ID.
        Add_SelectedIDChanged(p_frmMain, New FrmMain.SelectedIDChangedEventHandler(AddressOf navRegisterkarten_SelectedIDChanged))
        ' the roof chosen in the main window's roof menu becomes the current roof (AddEventDachauswahlGeandert was called by nobody)
        AddEventDachauswahlGeandert(p_frmMain, New FrmMain.eventDachauswahlGeandertEventHandler(AddressOf DachauswahlGeandert))
        ' The location change and the explicit write request use the same routine, so a location
        ' change redraws the location values as the write event does.
        AddStandortChanged(p_frmMain, New FrmMain.StandortChangedEventHandler(AddressOf g_dlgMain_UserStandort_schreibeWerteAufGui))
        AddSchreibeStandortAufGui(p_frmMain, New FrmMain.SchreibeStandortAufGuiEventHandler(AddressOf g_dlgMain_UserStandort_schreibeWerteAufGui))
        ' Supplier change on the location page.
        AddLieferantChanged(p_frmMain, New FrmMain.LieferantChangedEventHandler(AddressOf g_dlgMain_UserStandort_LieferantChanged))
        ' Customer and project pages: read, write and the copy in each direction, each with its
        ' own routine.
        Add_LeseKundenDatenVonGui(p_frmMain, New FrmMain.LeseKundenDatenVonGuiEventHandler(AddressOf g_dlgMain_UserKundenDaten_holeWerteVonGui))
        ' PV module read from the window, placed between the customer read and write.
        Add_LesePVModulDatenVonGui(p_frmMain, New FrmMain.LesePVModulDatenVonGuiEventHandler(AddressOf g_dlgMain_UserAuswahlModultyp_holeWerteVonGui))
        Add_SchreibeKundenDatenAufGui(p_frmMain, New FrmMain.SchreibeKundenDatenAufGuiEventHandler(AddressOf g_dlgMain_UserKundenDaten_SchreibeWerteAufGui))
        Add_KundenDatenZuProjektDaten(p_frmMain, New FrmMain.KundenDatenZuProjektDatenEventHandler(AddressOf g_dlgMain_UserKundenDaten_KundenDatenZuProjektDaten))
        Add_LeseProjektDatenVonGui(p_frmMain, New FrmMain.LeseProjektDatenVonGuiEventHandler(AddressOf g_dlgMain_UserProjekt_holeWerteVonGui))
        Add_SchreibeProjektDatenAufGui(p_frmMain, New FrmMain.SchreibeProjektDatenAufGuiEventHandler(AddressOf g_dlgMain_UserProjekt_SchreibeWerteAufGui))
        Add_ProjektDatenZuKundenDaten(p_frmMain, New FrmMain.ProjektDatenZuKundenDatenEventHandler(AddressOf g_dlgMain_UserProjektdaten_ProjektDatenZuKundenDaten))
        ' AddHandler with a bare AddressOf: the delegate type comes from the event. The named
        ' routine shares the event's name, DoHistoryNextFrmMain.
        AddHandler p_frmMain.DoHistoryNextFrmMain, AddressOf DoHistoryNextFrmMain
        ' Writes the combination into the project via SchreibeKombinationInProjektFrmMain, again
        ' with the delegate type taken from the event.
        AddHandler p_frmMain.SchreibeKombinationInProjektFrmMain, AddressOf SchreibeKombinationInProjektFrmMain
        ' The design result page asks for the project's combination, written by
        ' frmMain_schreibeKombinationAufGui.
        Add_AuslegungsErgenisseVonProjektAufDieGuiFrmMain(p_frmMain, New FrmMain.AuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler(AddressOf frmMain_schreibeKombinationAufGui))
        ' the storage result page asks for the project's storage results as the design result page asks for its own (its
        ' writer frmMain_schreibeAkkuKombinationAufGui and Add_AkkuAuslegungsErgenisse... were called by nobody: the page stayed empty)
        Add_AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(p_frmMain, New FrmMain.AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler(AddressOf frmMain_schreibeAkkuKombinationAufGui))
        ' Cabling onto the window, default cabling, valid cables from the database, and cable
        ' route recalculation.
        Add_frmMain_VerkabelungVonProjektAufDieGui(p_frmMain, New FrmMain.frmMain_VerkabelungVonProjektAufDieGuiEventHandler(AddressOf frmMain_schreibeKombinationAufVerkabelungsGui))
        Add_frmMain_SetzeDefaultVerkabelung(p_frmMain, New FrmMain.frmMain_SetzeDefaultVerkabelungEventHandler(AddressOf frmMain_userVerkabelung_setzteDefaultVerkabelung))
        Add_frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank(p_frmMain, New FrmMain.frmMain_userVerkabelung_holeGueltigeKabelAusDatenbankEventHandler(AddressOf frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank_click))
        Add_frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte(p_frmMain, New FrmMain.frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerteEventHandler(AddressOf frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte_change))
        ' Counterpart of DoHistoryNextFrmMain, bound the same way without a typed helper.
        AddHandler p_frmMain.DoHistoryPreFrmMain, AddressOf DoHistoryPreFrmMain
    End Sub

    ''' <summary>
    ''' Gibt dem Hauptfenster die Firmeneinstellungen mit den Navigationsschritten, aus denen es seine
    ''' Navigation baut (initPanelMain hat sie beim Start angelegt, bevor das Fenster entsteht, dessen
    ''' Steuerelemente ihre Farben daraus lesen).
    ''' </summary>
    Private Sub g_dlgMain_initFirmenEinstellung(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_FirmenEinstellungen As FirmenEinstellungen)
        ' The assignment writes through the ByRef parameter, so the raiser sees the value once
        ' RaiseEvent returns. If several handlers are attached, the last one to run sets the
        ' value. The caller receives whatever c_FirmenEinstellungen holds at that moment,
        ' including Nothing if it has not been set.
        r_FirmenEinstellungen = c_FirmenEinstellungen
    End Sub

End Module
