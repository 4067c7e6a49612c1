' Attaches and detaches handlers on FrmMain events through small wrappers whose two parameters are
' typed as Object, so the caller needs neither a typed form reference nor a typed delegate. Each
' wrapper casts target to FrmMain and handler to the delegate type nested in FrmMain for that
' event, then runs a single AddHandler or RemoveHandler. The wrappers share no state and need no
' calling order among themselves. The only state they change is the invocation list of one event
' on the form instance passed in. The first group only removes handlers and the second only adds
' them, and no event here is reached by both an Add and a Remove wrapper.
Imports System.Runtime.CompilerServices

Partial Module ModPVscout

    ''' <summary>
    ''' NoInlining stops the JIT compiler from folding this wrapper's body into its caller, and the
    ''' same holds for every wrapper below that carries the attribute. Each call therefore keeps its
    ''' own stack frame, so an exception from the cast shows this wrapper by name in the stack
    ''' trace.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveFuegeArtiekelzuDifferenzStueckliste(ByVal target As Object, ByVal handler As Object)
        ' CType does not convert between delegate types that merely share a signature. The handler
        ' must already be a FrmMain.FuegeArtiekelzuDifferenzStuecklisteEventHandler, or Nothing,
        ' or the cast throws an InvalidCastException before RemoveHandler runs, leaving the event
        ' untouched.
        RemoveHandler CType(target, FrmMain).FuegeArtiekelzuDifferenzStueckliste, CType(handler, FrmMain.FuegeArtiekelzuDifferenzStuecklisteEventHandler)
    End Sub

    ''' <summary>
    ''' The event is spelled with a lower-case hole while the wrapper uses Hole. Visual Basic
    ''' matches identifiers without regard to case, so both spellings name the same member, and the
    ''' delegate type is the event name followed by EventHandler.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveHoleArtiekelmitArtikelgruppe(ByVal target As Object, ByVal handler As Object)
        ' If target is Nothing, CType yields Nothing and reaching the event through it throws a
        ' NullReferenceException. Nothing guards against this, so callers must pass a live
        ' FrmMain.
        RemoveHandler CType(target, FrmMain).holeArtiekelmitArtikelgruppe, CType(handler, FrmMain.holeArtiekelmitArtikelgruppeEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSchreibeManuelleBillOfMatierialsAufGui(ByVal target As Object, ByVal handler As Object)
        ' For a plain Event declaration, RemoveHandler drops the last list entry equal to handler,
        ' where equal means same target object and same method; it need not be the very delegate
        ' instance that was added. Example: a method added twice is still called once per raise
        ' after one removal.
        RemoveHandler CType(target, FrmMain).SchreibeManuelleBillOfMatierialsAufGui, CType(handler, FrmMain.SchreibeManuelleBillOfMatierialsAufGuiEventHandler)
    End Sub

    ''' <summary>
    ''' Removing a handler that is not subscribed leaves a plain event's invocation list as it was
    ''' and raises no error, so calling this wrapper twice with the same handler does no harm.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveStartStuecklistenAusdruckVorschau(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).StartStuecklistenAusdruckVorschau, CType(handler, FrmMain.StartStuecklistenAusdruckVorschauEventHandler)
    End Sub

    ''' <summary>
    ''' StartStuecklistenAusdruck and StartStuecklistenAusdruckVorschau are separate events with
    ''' separate delegate types. A handler detached here stays attached to the Vorschau event until
    ''' it is removed through that wrapper too.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveStartStuecklistenAusdruck(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).StartStuecklistenAusdruck, CType(handler, FrmMain.StartStuecklistenAusdruckEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSchreibeBillOfMatierialsAufGui(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).SchreibeBillOfMatierialsAufGui, CType(handler, FrmMain.SchreibeBillOfMatierialsAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveAuslegungsErgenisseVonProjektAufDieGuiFrmMain(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).AuslegungsErgenisseVonProjektAufDieGuiFrmMain, CType(handler, FrmMain.AuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler)
    End Sub

    ''' <summary>
    ''' FrmMain.AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler is the delegate type
    ''' an Event with a parameter list declares implicitly, so its signature always follows the
    ''' event's parameters. Changing those parameters changes which handlers this cast accepts.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveAkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain, CType(handler, FrmMain.AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveDachdatenSpeichern(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).DachdatenSpeichern, CType(handler, FrmMain.DachdatenSpeichernEventHandler)
    End Sub

    ''' <summary>
    ''' If a plain event is being raised on another thread while this runs, the raise already under
    ''' way keeps invoking the list it read before the removal. The handler may therefore run once
    ''' more after this call returns.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveLesePVModuleFilterVonProjekt(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).LesePVModuleFilterVonProjekt, CType(handler, FrmMain.LesePVModuleFilterVonProjektEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveZeigeProgrammEinstellungenAn(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).zeigeProgrammEinstellungenAn, CType(handler, FrmMain.zeigeProgrammEinstellungenAnEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSchreibeKombinationInProjektFrmMain(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).SchreibeKombinationInProjektFrmMain, CType(handler, FrmMain.SchreibeKombinationInProjektFrmMainEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden, CType(handler, FrmMain.eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_VorhandenEventHandler)
    End Sub

    ''' <summary>
    ''' DoHistoryPreFrmMain and DoHistoryNextFrmMain are detached independently. Removing a handler
    ''' from one of the pair leaves it subscribed to the other.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveDoHistoryPreFrmMain(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).DoHistoryPreFrmMain, CType(handler, FrmMain.DoHistoryPreFrmMainEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveDoHistoryNextFrmMain(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).DoHistoryNextFrmMain, CType(handler, FrmMain.DoHistoryNextFrmMainEventHandler)
    End Sub

    ''' <summary>
    ''' The six eventUserFilterWechselrichter wrappers starting here each reach a different event
    ''' and delegate type. A handler attached to several of them needs one call per event to be
    ''' detached from all of them.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterBerechnungDerKominationenAbbrechen(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterBerechnungDerKominationenAbbrechen, CType(handler, FrmMain.eventUserFilterWechselrichterBerechnungDerKominationenAbbrechenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden, CType(handler, FrmMain.eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhandenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterStartBerechnungDerKominationen(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterStartBerechnungDerKominationen, CType(handler, FrmMain.eventUserFilterWechselrichterStartBerechnungDerKominationenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterTesterAuslegungMoeglich(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterTesterAuslegungMoeglich, CType(handler, FrmMain.eventUserFilterWechselrichterTesterAuslegungMoeglichEventHandler)
    End Sub

    ''' <summary>
    ''' WerteSpeichern and WerteLaden below are separate events. A delegate built for one cannot be
    ''' passed to the other's wrapper, because the two nested delegate types are distinct even where
    ''' their parameter lists agree.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterWerteSpeichern(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterWerteSpeichern, CType(handler, FrmMain.eventUserFilterWechselrichterWerteSpeichernEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveEventUserFilterWechselrichterWerteLaden(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).eventUserFilterWechselrichterWerteLaden, CType(handler, FrmMain.eventUserFilterWechselrichterWerteLadenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveTesteWirtschaftlichkeit(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).testeWirtschaftlichkeit, CType(handler, FrmMain.testeWirtschaftlichkeitEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSelektierePVModulAufGui(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).SelektierePVModulAufGui, CType(handler, FrmMain.SelektierePVModulAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSchreibePVModuleAufGui(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).SchreibePVModuleAufGui, CType(handler, FrmMain.SchreibePVModuleAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveSpeicherPVModuleFilterInProjekt(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).speicherPVModuleFilterInProjekt, CType(handler, FrmMain.speicherPVModuleFilterInProjektEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemovePVModulChangedDatenVonGui(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).PVModulChangedDatenVonGui, CType(handler, FrmMain.PVModulChangedDatenVonGuiEventHandler)
    End Sub

    ''' <summary>
    ''' oeffneProjektMitName and oeffneProjekt are distinct events with distinct delegate types. The
    ''' same cast rule applies: a handler of one type passed to the other wrapper throws instead of
    ''' being removed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveOeffneProjektMitName(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).oeffneProjektMitName, CType(handler, FrmMain.oeffneProjektMitNameEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveOeffneProjekt(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).oeffneProjekt, CType(handler, FrmMain.oeffneProjektEventHandler)
    End Sub

    ''' <summary>
    ''' This is the last of the removal wrappers; every wrapper from here to the end of the module
    ''' attaches instead.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveGestellsystemUndDachartAufGUISchreiben(ByVal target As Object, ByVal handler As Object)
        RemoveHandler CType(target, FrmMain).GestellsystemUndDachartAufGUISchreiben, CType(handler, FrmMain.GestellsystemUndDachartAufGUISchreibenEventHandler)
    End Sub

    ''' <summary>
    ''' AddHandler appends handler to the end of the event's invocation list. For a plain event,
    ''' handlers run in the order they were added, and nothing here checks for an existing
    ''' subscription. The same handler added twice therefore runs twice per raise.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddEventDachauswahlGeandert(ByVal target As Object, ByVal handler As Object)
        ' If handler is Nothing, the cast yields Nothing, and adding Nothing to a plain event
        ' leaves its list as it was. A Nothing target still fails with a NullReferenceException,
        ' as in the removal wrappers.
        AddHandler CType(target, FrmMain).eventDachauswahlGeandert, CType(handler, FrmMain.eventDachauswahlGeandertEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeEinstellungenStuecklistenExport(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeEinstellungenStuecklistenExport, CType(handler, FrmMain.SetzeEinstellungenStuecklistenExportEventHandler)
    End Sub

    ''' <summary>
    ''' While subscribed, the form holds a reference to the handler's target object. An object
    ''' attached here stays reachable through the form until it is removed or the form itself
    ''' becomes unreachable.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddStartInternetUpdate(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).StartInternetUpdate, CType(handler, FrmMain.StartInternetUpdateEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeProxyServer(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeProxyServer, CType(handler, FrmMain.SetzeProxyServerEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeAnwenderdaten(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeAnwenderdaten, CType(handler, FrmMain.SetzeAnwenderdatenEventHandler)
    End Sub

    ''' <summary>
    ''' The SetzeDatenbanken wrappers from here through SetzeDatenbankenPVSpeicher differ only in
    ''' the event and delegate they name. Attaching one handler to all of them takes one call per
    ''' wrapper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenAnsprechpartner(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenAnsprechpartner, CType(handler, FrmMain.SetzeDatenbankenAnsprechpartnerEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenKundendaten(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenKundendaten, CType(handler, FrmMain.SetzeDatenbankenKundendatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenWechselrichter(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenWechselrichter, CType(handler, FrmMain.SetzeDatenbankenWechselrichterEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenModulverteiler(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenModulverteiler, CType(handler, FrmMain.SetzeDatenbankenModulverteilerEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenPVSpeicher(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenPVSpeicher, CType(handler, FrmMain.SetzeDatenbankenPVSpeicherEventHandler)
    End Sub

    ''' <summary>
    ''' An event declared with a parameter list has no return value. Any data a handler gives back
    ''' has to travel through ByRef parameters of the event, which this wrapper never sees, since it
    ''' only attaches and reads no result.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddEventGetNaechsteFarbe(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).eventGetNaechsteFarbe, CType(handler, FrmMain.eventGetNaechsteFarbeEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddNASchutz_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).NASchutz_Changed, CType(handler, FrmMain.NASchutz_ChangedEventHandler)
    End Sub

    ''' <summary>
    ''' The Sicherung wrappers come in Stufe and Art pairs for NZ, Zaehler, HV and WR, and every
    ''' member of a pair is its own event. A component that reacts to both members must be attached
    ''' through both wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungStufe_NZ_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungStufe_NZ_Changed, CType(handler, FrmMain.SicherungStufe_NZ_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenPVModule(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenPVModule, CType(handler, FrmMain.SetzeDatenbankenPVModuleEventHandler)
    End Sub

    ''' <summary>
    ''' A form whose type derives from FrmMain also passes the cast. The handler then attaches to
    ''' the event as declared on FrmMain for that instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungArt_NZ_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungArt_NZ_Changed, CType(handler, FrmMain.SicherungArt_NZ_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungStufe_Zaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungStufe_Zaehler_Changed, CType(handler, FrmMain.SicherungStufe_Zaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungArt_Zaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungArt_Zaehler_Changed, CType(handler, FrmMain.SicherungArt_Zaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungStufe_HV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungStufe_HV_Changed, CType(handler, FrmMain.SicherungStufe_HV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungArt_HV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungArt_HV_Changed, CType(handler, FrmMain.SicherungArt_HV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungStufe_WR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungStufe_WR_Changed, CType(handler, FrmMain.SicherungStufe_WR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSicherungArt_WR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SicherungArt_WR_Changed, CType(handler, FrmMain.SicherungArt_WR_ChangedEventHandler)
    End Sub

    ''' <summary>
    ''' The Kabelmaterial, Kabellaenge, Kabelquerschnitt and Verlegeart wrappers below are split by
    ''' the suffixes Zaehler, HV, UV and WR. Attaching to the HV event, for instance, leaves the UV
    ''' and WR events without that handler.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelmaterialZaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).KabelmaterialZaehler_Changed, CType(handler, FrmMain.KabelmaterialZaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetzeDatenbankenenAngebotdaten(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetzeDatenbankenenAngebotdaten, CType(handler, FrmMain.SetzeDatenbankenenAngebotdatenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddVerlegeartZaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).VerlegeartZaehler_Changed, CType(handler, FrmMain.VerlegeartZaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddEventBindingDelegations(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).eventBindingDelegations, CType(handler, FrmMain.eventBindingDelegationsEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabellaenge_AbZaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabellaenge_AbZaehler_Changed, CType(handler, FrmMain.Kabellaenge_AbZaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSchneelastzoneChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SchneelastzoneChanged, CType(handler, FrmMain.SchneelastzoneChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelquerschnitt_AbZaehler_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabelquerschnitt_AbZaehler_Changed, CType(handler, FrmMain.Kabelquerschnitt_AbZaehler_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddWindlastzoneChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).WindlastzoneChanged, CType(handler, FrmMain.WindlastzoneChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelmaterialHV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).KabelmaterialHV_Changed, CType(handler, FrmMain.KabelmaterialHV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddLasteingabeWechseln(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).LasteingabeWechseln, CType(handler, FrmMain.LasteingabeWechselnEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddVerlegeartHV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).VerlegeartHV_Changed, CType(handler, FrmMain.VerlegeartHV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddTieflandWechseln(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).TieflandWechseln, CType(handler, FrmMain.TieflandWechselnEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabellaenge_AbHV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabellaenge_AbHV_Changed, CType(handler, FrmMain.Kabellaenge_AbHV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKuestenabstandWechseln(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).KuestenabstandWechseln, CType(handler, FrmMain.KuestenabstandWechselnEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelquerschnitt_AbHV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabelquerschnitt_AbHV_Changed, CType(handler, FrmMain.Kabelquerschnitt_AbHV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddStadtabstandWechseln(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).StadtabstandWechseln, CType(handler, FrmMain.StadtabstandWechselnEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetWRaufUV(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetWRaufUV, CType(handler, FrmMain.SetWRaufUVEventHandler)
    End Sub

    ''' <summary>
    ''' AddHandler runs on whichever thread calls this wrapper, and nothing here marshals to the
    ''' form's UI thread. The handler later runs synchronously on the thread that raises the event,
    ''' which may not be the UI thread.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddGelaendeKategorieChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).GelaendeKategorieChanged, CType(handler, FrmMain.GelaendeKategorieChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelquerschnitt_AbUV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabelquerschnitt_AbUV_Changed, CType(handler, FrmMain.Kabelquerschnitt_AbUV_ChangedEventHandler)
    End Sub

    ''' <summary>
    ''' Subscriptions belong to one form instance. Calling this with a second FrmMain attaches to
    ''' that form's isOnLoading event and leaves the first form's subscribers untouched.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddIsOnLoading(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).isOnLoading, CType(handler, FrmMain.isOnLoadingEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabellaenge_AbUV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabellaenge_AbUV_Changed, CType(handler, FrmMain.Kabellaenge_AbUV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSetMaxAnzahlUV(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SetMaxAnzahlUV, CType(handler, FrmMain.SetMaxAnzahlUVEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddVerlegeartUV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).VerlegeartUV_Changed, CType(handler, FrmMain.VerlegeartUV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelmaterialUV_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).KabelmaterialUV_Changed, CType(handler, FrmMain.KabelmaterialUV_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddVerlegeartWR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).VerlegeartWR_Changed, CType(handler, FrmMain.VerlegeartWR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSchreibeStandortAufGui(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).SchreibeStandortAufGui, CType(handler, FrmMain.SchreibeStandortAufGuiEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddStandortChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).StandortChanged, CType(handler, FrmMain.StandortChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelmaterialWR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).KabelmaterialWR_Changed, CType(handler, FrmMain.KabelmaterialWR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddLieferantChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).LieferantChanged, CType(handler, FrmMain.LieferantChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddBeschaltungPhasen_AbWR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).BeschaltungPhasen_AbWR_Changed, CType(handler, FrmMain.BeschaltungPhasen_AbWR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddHoleLieferantVonStandort(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).HoleLieferantVonStandort, CType(handler, FrmMain.HoleLieferantVonStandortEventHandler)
    End Sub

    ''' <summary>
    ''' For a plain event raised with RaiseEvent, an exception thrown by a handler attached here
    ''' propagates out of the raise. Handlers later in the list then do not run for that raise.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddGetAnschlussPlan(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).GetAnschlussPlan, CType(handler, FrmMain.GetAnschlussPlanEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabellaenge_AbWR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabellaenge_AbWR_Changed, CType(handler, FrmMain.Kabellaenge_AbWR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddGetAnzahlPhasen(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).GetAnzahlPhasen, CType(handler, FrmMain.GetAnzahlPhasenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddKabelquerschnitt_AbWR_Changed(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).Kabelquerschnitt_AbWR_Changed, CType(handler, FrmMain.Kabelquerschnitt_AbWR_ChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddSchreibeProjektWerteAufDieGui(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).schreibeProjektWerteAufDieGui, CType(handler, FrmMain.schreibeProjektWerteAufDieGuiEventHandler)
    End Sub

    ''' <summary>
    ''' AufnahmebogenOeffnen and AufnahmebogenErgaenzungOeffnen are independent events. A handler
    ''' attached to both through the two wrappers runs once for each raise of either event.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddAufnahmebogenOeffnen(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).AufnahmebogenOeffnen, CType(handler, FrmMain.AufnahmebogenOeffnenEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddChangelogOeffnen(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).ChangelogOeffnen, CType(handler, FrmMain.ChangelogOeffnenEventHandler)
    End Sub

    ''' <summary>
    ''' This is the last wrapper in the module. Like the others it returns nothing, so a caller
    ''' learns of a failure only through an exception from the cast or from a Nothing target.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddAufnahmebogenErgaenzungOeffnen(ByVal target As Object, ByVal handler As Object)
        AddHandler CType(target, FrmMain).AufnahmebogenErgaenzungOeffnen, CType(handler, FrmMain.AufnahmebogenErgaenzungOeffnenEventHandler)
    End Sub

End Module
