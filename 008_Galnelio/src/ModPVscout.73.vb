' Detaches handlers from the events of a FrmMain form, with one Friend Sub per event. Each sub
' takes the form and the handler as plain Object values, casts them to FrmMain and to that event's
' own delegate type, then calls RemoveHandler. The subs share no state and need no particular call
' order. Each one acts only on the form passed in, so detaching from one event leaves every other
' event's subscriptions as they were. A caller must pass the FrmMain instance the handler was
' attached to and a delegate equal to the one that was added; an argument of the wrong type ends
' the call with an exception before anything is removed.
Imports Galnelio.Auslegung
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Statik.CAD
Imports Galnelio.Statik
Imports Galnelio.Forms
Imports Galnelio.Forms.Dach
Imports Galnelio.Forms.Dach.Roof
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Forms.PVcheck
Imports System.Runtime.CompilerServices

Partial Module ModPVscout

	''' <summary>
	''' NoInlining tells the JIT compiler to keep this sub as a call of its own rather than folding
	''' its body into the caller; the same attribute sits on each sub below.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAnschlussPlan(ByVal target As Object, ByVal handler As Object)
		' The handler is found by delegate equality, meaning the same method on the same object. A
		' delegate built fresh from that method and instance therefore removes the earlier
		' subscription, and the caller need not keep the original delegate object.
		RemoveHandler DirectCast(target, FrmMain).GetAnschlussPlan, DirectCast(handler, FrmMain.GetAnschlussPlanEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_Kabellaenge_AbWR_Changed(ByVal target As Object, ByVal handler As Object)
		' If target is Nothing, DirectCast yields Nothing, and calling the event's remove accessor
		' on it raises a NullReferenceException instead of silently doing nothing.
		RemoveHandler DirectCast(target, FrmMain).Kabellaenge_AbWR_Changed, DirectCast(handler, FrmMain.Kabellaenge_AbWR_ChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAnzahlPhasen(ByVal target As Object, ByVal handler As Object)
		' DirectCast does not convert between delegate types. A handler built for another event's
		' delegate type throws InvalidCastException here, even when its parameter list matches
		' GetAnzahlPhasenEventHandler.
		RemoveHandler DirectCast(target, FrmMain).GetAnzahlPhasen, DirectCast(handler, FrmMain.GetAnzahlPhasenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_Kabelquerschnitt_AbWR_Changed(ByVal target As Object, ByVal handler As Object)
		' Both casts are evaluated before the remove accessor is called, so a failed cast of
		' either argument leaves this event's handler list exactly as it was.
		RemoveHandler DirectCast(target, FrmMain).Kabelquerschnitt_AbWR_Changed, DirectCast(handler, FrmMain.Kabelquerschnitt_AbWR_ChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_schreibeProjektWerteAufDieGui(ByVal target As Object, ByVal handler As Object)
		' With the default event accessors, removing a delegate that is not in the list changes
		' nothing and raises no error, so a second call with the same handler has no effect.
		RemoveHandler DirectCast(target, FrmMain).schreibeProjektWerteAufDieGui, DirectCast(handler, FrmMain.schreibeProjektWerteAufDieGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_AufnahmebogenOeffnen(ByVal target As Object, ByVal handler As Object)
		' With the default accessors, if one handler was added twice, one RemoveHandler takes away
		' only one occurrence. The handler still runs once per raise until it is detached a second
		' time.
		RemoveHandler DirectCast(target, FrmMain).AufnahmebogenOeffnen, DirectCast(handler, FrmMain.AufnahmebogenOeffnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_ChangelogOeffnen(ByVal target As Object, ByVal handler As Object)
		' Each Oeffnen event has its own remover. Detaching a handler here leaves handlers on
		' AufnahmebogenOeffnen, EulaOeffnen and the other Oeffnen events of the same form in
		' place.
		RemoveHandler DirectCast(target, FrmMain).ChangelogOeffnen, DirectCast(handler, FrmMain.ChangelogOeffnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_AufnahmebogenErgaenzungOeffnen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).AufnahmebogenErgaenzungOeffnen, DirectCast(handler, FrmMain.AufnahmebogenErgaenzungOeffnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_EulaOeffnen(ByVal target As Object, ByVal handler As Object)
		' Taking Object parameters lets callers that hold only untyped references detach handlers;
		' the type check moves from compile time to this run-time cast.
		RemoveHandler DirectCast(target, FrmMain).EulaOeffnen, DirectCast(handler, FrmMain.EulaOeffnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_HandbuchOeffnen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).HandbuchOeffnen, DirectCast(handler, FrmMain.HandbuchOeffnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeBenutzerWechselrichterVorhanden(ByVal target As Object, ByVal handler As Object)
		' testeBenutzerWechselrichterVorhanden and testeBenutzerPVModuleVorhanden are separate
		' events with separate delegate types, so a handler wired to both needs both removers
		' called.
		RemoveHandler DirectCast(target, FrmMain).testeBenutzerWechselrichterVorhanden, DirectCast(handler, FrmMain.testeBenutzerWechselrichterVorhandenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeBenutzerPVModuleVorhanden(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testeBenutzerPVModuleVorhanden, DirectCast(handler, FrmMain.testeBenutzerPVModuleVorhandenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetStuecklisteGesamtpreis(ByVal target As Object, ByVal handler As Object)
		' Only handlers of the form passed as target are touched. The same handler attached to a
		' second FrmMain instance stays attached there.
		RemoveHandler DirectCast(target, FrmMain).GetStuecklisteGesamtpreis, DirectCast(handler, FrmMain.GetStuecklisteGesamtpreisEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SetPreiskalkulationWerte(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SetPreiskalkulationWerte, DirectCast(handler, FrmMain.SetPreiskalkulationWerteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_starteAusdruckVomMenuItemAus(ByVal target As Object, ByVal handler As Object)
		' After this call, raising starteAusdruckVomMenuItemAus on this form no longer reaches the
		' removed handler, while any other handlers on that event still run.
		RemoveHandler DirectCast(target, FrmMain).starteAusdruckVomMenuItemAus, DirectCast(handler, FrmMain.starteAusdruckVomMenuItemAusEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetPreiskalkulationWerte(ByVal target As Object, ByVal handler As Object)
		' GetPreiskalkulationWerte and GetPreiskalkulationsWerte, the latter with an extra s, are
		' two distinct events. A handler added to one is not found by removing it from the other,
		' and the delegate types differ too.
		RemoveHandler DirectCast(target, FrmMain).GetPreiskalkulationWerte, DirectCast(handler, FrmMain.GetPreiskalkulationWerteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetPreiskalkulationsWerte(ByVal target As Object, ByVal handler As Object)
		' Passing a GetPreiskalkulationWerteEventHandler here fails the cast with
		' InvalidCastException, because this sub expects the delegate type of
		' GetPreiskalkulationsWerte.
		RemoveHandler DirectCast(target, FrmMain).GetPreiskalkulationsWerte, DirectCast(handler, FrmMain.GetPreiskalkulationsWerteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetMaterialliste(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).GetMaterialliste, DirectCast(handler, FrmMain.GetMateriallisteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAnlagengroesse(ByVal target As Object, ByVal handler As Object)
		' GetAnlagengroesse and GetAnlagengroesseByStueckliste are independent events, so
		' detaching from this one leaves any handler on the Stueckliste variant attached.
		RemoveHandler DirectCast(target, FrmMain).GetAnlagengroesse, DirectCast(handler, FrmMain.GetAnlagengroesseEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAnlagengroesseByStueckliste(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).GetAnlagengroesseByStueckliste, DirectCast(handler, FrmMain.GetAnlagengroesseByStuecklisteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAnwenderdaten(ByVal target As Object, ByVal handler As Object)
		' Removing the GetAnwenderdaten handler affects only this event; GetProjektdaten and
		' GetKundendaten keep their handlers until their own removers are called.
		RemoveHandler DirectCast(target, FrmMain).GetAnwenderdaten, DirectCast(handler, FrmMain.GetAnwenderdatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetProjektdaten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).GetProjektdaten, DirectCast(handler, FrmMain.GetProjektdatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetKundendaten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).GetKundendaten, DirectCast(handler, FrmMain.GetKundendatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GetAenderungsdatum(ByVal target As Object, ByVal handler As Object)
		' As with every sub here, the handler argument may name a Shared method or an instance
		' method; equality then compares the method and, for instance methods, the target object
		' as well.
		RemoveHandler DirectCast(target, FrmMain).GetAenderungsdatum, DirectCast(handler, FrmMain.GetAenderungsdatumEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_AbstandZwischenDenPVModulenBerechnen(ByVal target As Object, ByVal handler As Object)
		' Detaching leaves the form itself unchanged apart from this one event's handler list; no
		' other member of FrmMain is touched by these subs.
		RemoveHandler DirectCast(target, FrmMain).AbstandZwischenDenPVModulenBerechnen, DirectCast(handler, FrmMain.AbstandZwischenDenPVModulenBerechnenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SelectedPVDisturbObjectChanged(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SelectedPVDisturbObjectChanged, DirectCast(handler, FrmMain.SelectedPVDisturbObjectChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventSelectedModulChanged(ByVal target As Object, ByVal handler As Object)
		' eventSelectedModulChanged and SelectedPVDisturbObjectChanged are separate selection
		' events. A handler listening to both must be removed from each one.
		RemoveHandler DirectCast(target, FrmMain).eventSelectedModulChanged, DirectCast(handler, FrmMain.eventSelectedModulChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_RoofpointPositionChanged(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).RoofpointPositionChanged, DirectCast(handler, FrmMain.RoofpointPositionChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GeneratorDachEindeckungChanged(ByVal target As Object, ByVal handler As Object)
		' A handler subscribed through several paths, such as once directly and once through a
		' wrapper delegate, matches only the delegate equal to the one passed, so each distinct
		' delegate must be removed separately.
		RemoveHandler DirectCast(target, FrmMain).GeneratorDachEindeckungChanged, DirectCast(handler, FrmMain.GeneratorDachEindeckungChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeAkkuDiagramme(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testeAkkuDiagramme, DirectCast(handler, FrmMain.testeAkkuDiagrammeEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeIpadImport(ByVal target As Object, ByVal handler As Object)
		' The teste and test events below follow the same pattern; the cast to
		' testeIpadImportEventHandler only accepts that exact delegate type.
		RemoveHandler DirectCast(target, FrmMain).testeIpadImport, DirectCast(handler, FrmMain.testeIpadImportEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeEigeneSeiten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testeEigeneSeiten, DirectCast(handler, FrmMain.testeEigeneSeitenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_GestellsystemChanged(ByVal target As Object, ByVal handler As Object)
		' GestellsystemChanged sits among the test events but is an ordinary event of FrmMain and
		' is detached in the same way.
		RemoveHandler DirectCast(target, FrmMain).GestellsystemChanged, DirectCast(handler, FrmMain.GestellsystemChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testErweiterungenVorhanden(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testErweiterungenVorhanden, DirectCast(handler, FrmMain.testErweiterungenVorhandenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeSchatten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testeSchatten, DirectCast(handler, FrmMain.testeSchattenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeACAnschlussplan(ByVal target As Object, ByVal handler As Object)
		' Removing the testeACAnschlussplan handler has no effect on GetAnschlussPlan; they are
		' distinct events with distinct delegate types.
		RemoveHandler DirectCast(target, FrmMain).testeACAnschlussplan, DirectCast(handler, FrmMain.testeACAnschlussplanEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testStueckliste(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testStueckliste, DirectCast(handler, FrmMain.testStuecklisteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testGeneratorInfo(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testGeneratorInfo, DirectCast(handler, FrmMain.testGeneratorInfoEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_testeAuslegung(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).testeAuslegung, DirectCast(handler, FrmMain.testeAuslegungEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_LeseGeneratorDatenVonDachZeichnungGUI(ByVal target As Object, ByVal handler As Object)
		' LeseGeneratorDatenVonDachZeichnungGUI and SchreibeGeneratorDatenAufDachZeichnungGui are
		' separate events. Detaching the reading handler leaves the writing one, so a caller that
		' wired both must call both removers.
		RemoveHandler DirectCast(target, FrmMain).LeseGeneratorDatenVonDachZeichnungGUI, DirectCast(handler, FrmMain.LeseGeneratorDatenVonDachZeichnungGUIEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventGeneratorDatenHolen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventGeneratorDatenHolen, DirectCast(handler, FrmMain.eventGeneratorDatenHolenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventDruckAuswahlChanged(ByVal target As Object, ByVal handler As Object)
		' eventDruckAuswahlChanged and eventDatumsTypFuerAusdruckeChanged are independent, so
		' removing one leaves the other print-related handler wired.
		RemoveHandler DirectCast(target, FrmMain).eventDruckAuswahlChanged, DirectCast(handler, FrmMain.eventDruckAuswahlChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SchreibeGeneratorDatenAufDachZeichnungGui(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SchreibeGeneratorDatenAufDachZeichnungGui, DirectCast(handler, FrmMain.SchreibeGeneratorDatenAufDachZeichnungGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventDatumsTypFuerAusdruckeChanged(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventDatumsTypFuerAusdruckeChanged, DirectCast(handler, FrmMain.eventDatumsTypFuerAusdruckeChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStarteProjektAusdruck(ByVal target As Object, ByVal handler As Object)
		' Each of the eventStarte events has its own remover; removing the project print handler
		' leaves the Schnellauslegung, Angebotstext, DachNotizen and EigeneSeiten handlers
		' attached.
		RemoveHandler DirectCast(target, FrmMain).eventStarteProjektAusdruck, DirectCast(handler, FrmMain.eventStarteProjektAusdruckEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStarteSchnellauslegungsAusdruck(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventStarteSchnellauslegungsAusdruck, DirectCast(handler, FrmMain.eventStarteSchnellauslegungsAusdruckEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventSetMulitpageAnzahl(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventSetMulitpageAnzahl, DirectCast(handler, FrmMain.eventSetMulitpageAnzahlEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStarteAngebotstext(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventStarteAngebotstext, DirectCast(handler, FrmMain.eventStarteAngebotstextEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStarteDachNotizen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventStarteDachNotizen, DirectCast(handler, FrmMain.eventStarteDachNotizenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStarteEigeneSeiten(ByVal target As Object, ByVal handler As Object)
		' eventStarteEigeneSeiten and testeEigeneSeiten are different events; removing one does
		' not detach a handler from the other.
		RemoveHandler DirectCast(target, FrmMain).eventStarteEigeneSeiten, DirectCast(handler, FrmMain.eventStarteEigeneSeitenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_RoofSelectedChanged(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).RoofSelectedChanged, DirectCast(handler, FrmMain.RoofSelectedChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_WartungsgangChanged(ByVal target As Object, ByVal handler As Object)
		' If a handler removes itself from WartungsgangChanged while that event is being raised,
		' the outcome for the raise already under way depends on how FrmMain raises the event, not
		' on this sub.
		RemoveHandler DirectCast(target, FrmMain).WartungsgangChanged, DirectCast(handler, FrmMain.WartungsgangChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_LeseGeneratorDatenVonGeneratorDatenGui(ByVal target As Object, ByVal handler As Object)
		' This is the GeneratorDatenGui event, distinct from the DachZeichnungGUI reader detached
		' above despite the similar name.
		RemoveHandler DirectCast(target, FrmMain).LeseGeneratorDatenVonGeneratorDatenGui, DirectCast(handler, FrmMain.LeseGeneratorDatenVonGeneratorDatenGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_WRFilterAuswerten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).WRFilterAuswerten, DirectCast(handler, FrmMain.WRFilterAuswertenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SchreibeGeneratorDatenAufGeneratorDatenGui(ByVal target As Object, ByVal handler As Object)
		' The writer for the GeneratorDaten GUI has its own remover. Pair it with the reader above
		' when both handlers were attached.
		RemoveHandler DirectCast(target, FrmMain).SchreibeGeneratorDatenAufGeneratorDatenGui, DirectCast(handler, FrmMain.SchreibeGeneratorDatenAufGeneratorDatenGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventCADExportStart(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventCADExportStart, DirectCast(handler, FrmMain.eventCADExportStartEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventObrotorExport(ByVal target As Object, ByVal handler As Object)
		' eventObrotorExport, eventCADExportStart, eventIxdaLioxport and eventERPExportStart are
		' separate export events, each needing its own removal.
		RemoveHandler DirectCast(target, FrmMain).eventObrotorExport, DirectCast(handler, FrmMain.eventObrotorExportEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventSchreibeWerteVonPraesentationAufGui(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventSchreibeWerteVonPraesentationAufGui, DirectCast(handler, FrmMain.eventSchreibeWerteVonPraesentationAufGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_WirtschaftlichkeitsDatenHolenFuerKreditkonditionen(ByVal target As Object, ByVal handler As Object)
		' The Wirtschaftlichkeit events are detached one at a time; removing the Kreditkonditionen
		' handler keeps WirtschaftlichkeitPVProfitProjektHolen and the user data events wired.
		RemoveHandler DirectCast(target, FrmMain).WirtschaftlichkeitsDatenHolenFuerKreditkonditionen, DirectCast(handler, FrmMain.WirtschaftlichkeitsDatenHolenFuerKreditkonditionenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_WirtschaftlichkeitPVProfitProjektHolen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).WirtschaftlichkeitPVProfitProjektHolen, DirectCast(handler, FrmMain.WirtschaftlichkeitPVProfitProjektHolenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung(ByVal target As Object, ByVal handler As Object)
		' userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung and
		' userWirtschaftlichkeitsbetrachtungDatenHolen share a name prefix but are separate events
		' with separate delegate types.
		RemoveHandler DirectCast(target, FrmMain).userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung, DirectCast(handler, FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellungEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_userWirtschaftlichkeitsbetrachtungDatenHolen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).userWirtschaftlichkeitsbetrachtungDatenHolen, DirectCast(handler, FrmMain.userWirtschaftlichkeitsbetrachtungDatenHolenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventWirtschaftlichkeitsDatenSpeichern(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventWirtschaftlichkeitsDatenSpeichern, DirectCast(handler, FrmMain.eventWirtschaftlichkeitsDatenSpeichernEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_StandortSchreibeBenutzerHNNInProjekt(ByVal target As Object, ByVal handler As Object)
		' StandortSchreibeBenutzerHNNInProjekt, StandortSetzeZurueckBenutzerHNNAusProjekt and
		' StandortHoleBenutzerHNNAusProjekt form three independent events, so fully detaching a
		' handler set wired to all three takes three calls.
		RemoveHandler DirectCast(target, FrmMain).StandortSchreibeBenutzerHNNInProjekt, DirectCast(handler, FrmMain.StandortSchreibeBenutzerHNNInProjektEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_StandortSetzeZurueckBenutzerHNNAusProjekt(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).StandortSetzeZurueckBenutzerHNNAusProjekt, DirectCast(handler, FrmMain.StandortSetzeZurueckBenutzerHNNAusProjektEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_StandortHoleBenutzerHNNAusProjekt(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).StandortHoleBenutzerHNNAusProjekt, DirectCast(handler, FrmMain.StandortHoleBenutzerHNNAusProjektEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventStuecklisteStuecklistenExportStart(ByVal target As Object, ByVal handler As Object)
		' eventStuecklisteStuecklistenExportStart and StartStuecklistenExport further down are
		' distinct events, so a handler on one is not removed through the other's sub.
		RemoveHandler DirectCast(target, FrmMain).eventStuecklisteStuecklistenExportStart, DirectCast(handler, FrmMain.eventStuecklisteStuecklistenExportStartEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_LesePVModulDatenVonGui(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).LesePVModulDatenVonGui, DirectCast(handler, FrmMain.LesePVModulDatenVonGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventIxdaLioxport(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventIxdaLioxport, DirectCast(handler, FrmMain.eventIxdaLioxportEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_eventERPExportStart(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).eventERPExportStart, DirectCast(handler, FrmMain.eventERPExportStartEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_ProjektDatenZuKundenDaten(ByVal target As Object, ByVal handler As Object)
		' ProjektDatenZuKundenDaten and KundenDatenZuProjektDaten run in opposite directions and
		' are separate events. Detaching one direction leaves the other in place.
		RemoveHandler DirectCast(target, FrmMain).ProjektDatenZuKundenDaten, DirectCast(handler, FrmMain.ProjektDatenZuKundenDatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SchreibeProjektDatenAufGui(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SchreibeProjektDatenAufGui, DirectCast(handler, FrmMain.SchreibeProjektDatenAufGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_LeseProjektDatenVonGui(ByVal target As Object, ByVal handler As Object)
		' LeseProjektDatenVonGui pairs with SchreibeProjektDatenAufGui above, and each is removed
		' by its own sub.
		RemoveHandler DirectCast(target, FrmMain).LeseProjektDatenVonGui, DirectCast(handler, FrmMain.LeseProjektDatenVonGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank(ByVal target As Object, ByVal handler As Object)
		' The frmMain_ prefix is part of the event's name on FrmMain; the event is cast and
		' detached the same way as the others.
		RemoveHandler DirectCast(target, FrmMain).frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank, DirectCast(handler, FrmMain.frmMain_userVerkabelung_holeGueltigeKabelAusDatenbankEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_speicherKundendatenInDB(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).speicherKundendatenInDB, DirectCast(handler, FrmMain.speicherKundendatenInDBEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_holeAlleKundendaten(ByVal target As Object, ByVal handler As Object)
		' holeAlleKundendaten and GetKundendaten are distinct events, so removing a handler here
		' leaves one attached to GetKundendaten untouched.
		RemoveHandler DirectCast(target, FrmMain).holeAlleKundendaten, DirectCast(handler, FrmMain.holeAlleKundendatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_KundenDatenZuProjektDaten(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).KundenDatenZuProjektDaten, DirectCast(handler, FrmMain.KundenDatenZuProjektDatenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SchreibeKundenDatenAufGui(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SchreibeKundenDatenAufGui, DirectCast(handler, FrmMain.SchreibeKundenDatenAufGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_LeseKundenDatenVonGui(ByVal target As Object, ByVal handler As Object)
		' LeseKundenDatenVonGui and SchreibeKundenDatenAufGui are separate events, so both
		' removers are needed to undo both subscriptions.
		RemoveHandler DirectCast(target, FrmMain).LeseKundenDatenVonGui, DirectCast(handler, FrmMain.LeseKundenDatenVonGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_neuesProjektAnlegen(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).neuesProjektAnlegen, DirectCast(handler, FrmMain.neuesProjektAnlegenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_frmMain_SetzeDefaultVerkabelung(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).frmMain_SetzeDefaultVerkabelung, DirectCast(handler, FrmMain.frmMain_SetzeDefaultVerkabelungEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_pruefeProjektAufAktualitaet(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).pruefeProjektAufAktualitaet, DirectCast(handler, FrmMain.pruefeProjektAufAktualitaetEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_initFirmenEinstellung(ByVal target As Object, ByVal handler As Object)
		' initFirmenEinstellung is detached like any other event. A raise after this call reaches
		' only the handlers still subscribed.
		RemoveHandler DirectCast(target, FrmMain).initFirmenEinstellung, DirectCast(handler, FrmMain.initFirmenEinstellungEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SelectedIDChanged(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).SelectedIDChanged, DirectCast(handler, FrmMain.SelectedIDChangedEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_AnsprechpartnerHolen(ByVal target As Object, ByVal handler As Object)
		' Passing Nothing as the handler casts to Nothing; with the default accessors, removing
		' Nothing leaves the AnsprechpartnerHolen handler list unchanged.
		RemoveHandler DirectCast(target, FrmMain).AnsprechpartnerHolen, DirectCast(handler, FrmMain.AnsprechpartnerHolenEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte(ByVal target As Object, ByVal handler As Object)
		RemoveHandler DirectCast(target, FrmMain).frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte, DirectCast(handler, FrmMain.frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerteEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_frmMain_VerkabelungVonProjektAufDieGui(ByVal target As Object, ByVal handler As Object)
		' frmMain_VerkabelungVonProjektAufDieGui and frmMain_SetzeDefaultVerkabelung are
		' independent cabling events, each with its own remover.
		RemoveHandler DirectCast(target, FrmMain).frmMain_VerkabelungVonProjektAufDieGui, DirectCast(handler, FrmMain.frmMain_VerkabelungVonProjektAufDieGuiEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_SetzeStuecklisteZurueck(ByVal target As Object, ByVal handler As Object)
		' SetzeStuecklisteZurueck and StartStuecklistenExport below are separate events. Detaching
		' the reset handler does not stop the export handler.
		RemoveHandler DirectCast(target, FrmMain).SetzeStuecklisteZurueck, DirectCast(handler, FrmMain.SetzeStuecklisteZurueckEventHandler)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Sub Remove_StartStuecklistenExport(ByVal target As Object, ByVal handler As Object)
		' StartStuecklistenExport has the same rules as every sub here: the target must be a
		' FrmMain and the handler must be a StartStuecklistenExportEventHandler, or the cast
		' throws before anything is removed.
		RemoveHandler DirectCast(target, FrmMain).StartStuecklistenExport, DirectCast(handler, FrmMain.StartStuecklistenExportEventHandler)
	End Sub

End Module
