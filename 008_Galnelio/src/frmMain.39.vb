' Declares the delegate signatures that FrmMain uses for the notifications and requests exchanged
' between the main form and its user controls, dialogs and data objects. The signatures pass data
' in three ways. Some take ByRef parameters that a handler fills in, so the caller asks a question
' and reads the answer. Some take a callback delegate supplied by a user control (typically a
' schreibeWerte or delegateSchreibeWerte), which a handler calls to push results back into that
' control. The rest just report a changed value. Per-row edits pair a numeric ID with the
' ListViewSubItem of the edited cell.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Delegaten "

    ''' <summary>
    ''' The caller supplies the roof pitch, the orientation flag, the module and the mounting
    ''' system. A handler writes both spacings into the ByRef Single arguments. If nothing is
    ''' attached, RaiseEvent calls no one, and the caller's two variables keep the values they held
    ''' before the call.
    ''' </summary>
    Public Delegate Sub AbstandZwischenDenPVModulenBerechnenEventHandler(ByVal p_sender As Object, ByVal p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, ByRef r_AbstandPVModuleVertikal_mm As Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem)
    ''' <summary>
    ''' No value comes back to the caller here. Results reach the storage result control only when a
    ''' handler calls the schreibeWerte callback that the control passed in.
    ''' </summary>
    Public Delegate Sub AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler(ByVal sender As Object, ByVal func As GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte)
    ''' <summary>
    ''' Because r_Ansprechpartner is ByRef, a handler can replace the caller's object reference
    ''' itself, not only change the fields of the instance passed in.
    ''' </summary>
    Public Delegate Sub AnsprechpartnerHolenEventHandler(ByVal p_sender As Object, ByRef r_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner)
    Public Delegate Sub AufnahmebogenErgaenzungOeffnenEventHandler(ByVal sender As Object, ByVal e As Object)
    Public Delegate Sub AufnahmebogenOeffnenEventHandler(ByVal sender As Object, ByVal e As Object)
    Public Delegate Sub AuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler(ByVal sender As Object, ByVal func As GUI.Auslegung.UserAuslegung.schreibeWerte)
    ''' <summary>
    ''' Each Boolean stands for one phase, so a three-phase change arrives as True, True, True in a
    ''' single call. The ListViewSubItem of the edited row travels with the inverter ID, the same
    ''' pairing used by the _AbWR, _AbUV and SetWRaufUV signatures.
    ''' </summary>
    Public Delegate Sub BeschaltungPhasen_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Phase1 As Boolean, ByVal p_Phase2 As Boolean, ByVal p_Phase3 As Boolean, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub ChangelogOeffnenEventHandler(ByVal sender As Object, ByVal e As Object)
    ''' <summary>
    ''' Unlike most signatures here, this one carries the usual sender and EventArgs pair plus the
    ''' roof drawing data as a third argument.
    ''' </summary>
    Public Delegate Sub DachdatenSpeichernEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' There is no sender argument, so a handler gets only the new object count and cannot tell
    ''' which control raised it.
    ''' </summary>
    Public Delegate Sub DachobjekteAnzahlChangedEventHandler(ByVal p_AnzahlDachobjekte As Integer)
    ''' <summary>
    ''' Forward and back history navigation (this one and the next) carry only the sender and no
    ''' payload.
    ''' </summary>
    Public Delegate Sub DoHistoryNextFrmMainEventHandler(ByVal sender As Object)
    Public Delegate Sub DoHistoryPreFrmMainEventHandler(ByVal sender As Object)
    Public Delegate Sub EulaOeffnenEventHandler(ByVal sender As Object, ByVal e As Object)
    ''' <summary>
    ''' The save status filter travels as a Decimal, not as an enum or flags type.
    ''' </summary>
    Public Delegate Sub Event_SaveStatusFilterSaveEventHandler(ByVal sender As Object, ByVal p_saveStatusFilter As Decimal)
    ''' <summary>
    ''' The quantity and the packaging unit are Decimal, so fractional values fit the signature. The
    ''' UserStueckliste callback lets the handler refresh the parts list display after adding the
    ''' article.
    ''' </summary>
    Public Delegate Sub FuegeArtiekelzuDifferenzStuecklisteEventHandler(ByVal p_sender As Object, ByVal p_Artikelnummer As String, ByVal p_ArtikelGruppe As Galnelio.Typ.ArtikelGruppe, ByVal p_Anzahl As Decimal, ByVal p_func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte, ByVal p_verpakungseinheit As Decimal)
    ''' <summary>
    ''' Zone changes (terrain, snow and wind) share this shape: the new category plus the
    ''' UserStandort callback through which a handler writes dependent values back to the location
    ''' control.
    ''' </summary>
    Public Delegate Sub GelaendeKategorieChangedEventHandler(ByVal sender As Object, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_func As UserStandort.delegateSchreibeWerte)
    Public Delegate Sub GeneratorDachEindeckungChangedEventHandler(ByVal sender As Object, ByVal p_DachEindeckung As Galnelio.Typ.Dacheindeckung)
    ''' <summary>
    ''' Only the sender is passed, typed as IUserGestellsystemTyp, so a handler must read the new
    ''' mounting system state from that interface.
    ''' </summary>
    Public Delegate Sub GestellsystemChangedEventHandler(ByVal p_sender As Galnelio.IUserGestellsystemTyp)
    ''' <summary>
    ''' The form is passed ByRef, so a handler could swap the FrmGestellsystem instance the caller
    ''' holds as well as write into it.
    ''' </summary>
    Public Delegate Sub GestellsystemUndDachartAufGUISchreibenEventHandler(ByRef r_sender As FrmGestellsystem)
    ''' <summary>
    ''' The getters from here on use a ByRef out value. When several handlers are attached, each
    ''' sees what the previous one wrote, and the caller keeps the last handler's value.
    ''' </summary>
    Public Delegate Sub GetAenderungsdatumEventHandler(ByVal p_sender As Object, ByRef r_Aenderungsdatum As Date)
    Public Delegate Sub GetAnlagengroesseByStuecklisteEventHandler(ByVal p_sender As Object, ByRef r_Anlagengroesse As Decimal)
    Public Delegate Sub GetAnlagengroesseEventHandler(ByVal p_sender As Object, ByRef r_Anlagengroesse As Decimal)
    ''' <summary>
    ''' p_Anschlussplan is ByRef despite its prefix, so a handler's assignment reaches the caller.
    ''' </summary>
    Public Delegate Sub GetAnschlussPlanEventHandler(ByVal sender As Object, ByRef p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub GetAnwenderdatenEventHandler(ByVal p_sender As Object, ByRef r_Anwenderdaten As Galnelio.Kontakt.Anwenderdaten)
    ''' <summary>
    ''' The phase count comes back through the ByRef p_AnzahlPhasen. The inverter ID and sub-item
    ''' say which row is being asked about.
    ''' </summary>
    Public Delegate Sub GetAnzahlPhasenEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByRef p_AnzahlPhasen As Integer, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub GetKundendatenEventHandler(ByVal p_sender As Object, ByRef r_Kundendaten As Galnelio.Kontakt.Kundendaten)
    Public Delegate Sub GetMateriallisteEventHandler(ByVal p_sender As Object, ByRef r_Materialliste As Galnelio.Stueckliste.BillOfMaterials)
    ''' <summary>
    ''' This does the same as the next signature but also returns the market partner project price.
    ''' The dictionary is ByRef, so a handler may hand back a new Dictionary(Of Integer, List(Of
    ''' String)) rather than fill the caller's one.
    ''' </summary>
    Public Delegate Sub GetPreiskalkulationWerteEventHandler(ByVal p_sender As Object, ByRef r_MarktpartnerPreisProjekt As Decimal, ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByRef r_summe As Decimal, ByRef r_rabatt As Decimal)
    Public Delegate Sub GetPreiskalkulationsWerteEventHandler(ByVal p_sender As Object, ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByRef r_summe As Decimal, ByRef r_rabatt As Decimal)
    Public Delegate Sub GetProjektdatenEventHandler(ByVal p_sender As Object, ByRef r_Projektdaten As Galnelio.Kontakt.Projektdaten)
    ''' <summary>
    ''' p_NeuBerechnen is an input flag and tells the handler whether to recompute before it writes
    ''' the total into the ByRef argument.
    ''' </summary>
    Public Delegate Sub GetStuecklisteGesamtpreisEventHandler(ByVal p_sender As Object, ByRef r_stuecklisteGesamtpreis As Decimal, ByVal p_NeuBerechnen As Boolean)
    Public Delegate Sub HandbuchOeffnenEventHandler(ByVal sender As Object, ByVal e As Object)
    ''' <summary>
    ''' The complete location ID is a String. Suppliers come back through the
    ''' delegateFillLieferanten callback of UserStandortAuswahl, not through a return value.
    ''' </summary>
    Public Delegate Sub HoleLieferantVonStandortEventHandler(ByVal sender As Object, ByVal p_kompletteStandortId As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
    ''' <summary>
    ''' The HV and Zaehler cable signatures carry only the value. The UV and WR ones add an ID and
    ''' the edited ListViewSubItem, because several distributions or inverters can be edited.
    ''' </summary>
    Public Delegate Sub Kabellaenge_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
    Public Delegate Sub Kabellaenge_AbUV_ChangedEventHandler(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub Kabellaenge_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub Kabellaenge_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
    Public Delegate Sub KabelmaterialHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
    Public Delegate Sub KabelmaterialUV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
    Public Delegate Sub KabelmaterialWR_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
    Public Delegate Sub KabelmaterialZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
    Public Delegate Sub Kabelquerschnitt_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
    Public Delegate Sub Kabelquerschnitt_AbUV_ChangedEventHandler(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub Kabelquerschnitt_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub Kabelquerschnitt_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
    ''' <summary>
    ''' There is no sender; only the new distance arrives, as a Double, the same as for
    ''' StadtabstandWechseln.
    ''' </summary>
    Public Delegate Sub KuestenabstandWechselnEventHandler(ByVal p_Value As Double)
    Public Delegate Sub KundenDatenZuProjektDatenEventHandler(ByVal p_sender As Object, ByVal p_KontaktDaten As Galnelio.Kontakt.Kontakt)
    ''' <summary>
    ''' One call carries the on/off flag together with the wind and snow values, so a handler
    ''' receives the loads even when p_Activated is False.
    ''' </summary>
    Public Delegate Sub LasteingabeWechselnEventHandler(ByVal sender As Object, ByVal p_Activated As Boolean, ByVal p_Wind As Double, ByVal p_Schnee As Double)
    ''' <summary>
    ''' The user control is passed ByRef, so a handler reads generator data from it and could also
    ''' replace the caller's reference.
    ''' </summary>
    Public Delegate Sub LeseGeneratorDatenVonDachZeichnungGUIEventHandler(ByVal sender As Object, ByRef obj As GUI.PVGenerator.UserDachZeichnung)
    Public Delegate Sub LeseGeneratorDatenVonGeneratorDatenGuiEventHandler(ByVal sender As Object, ByRef obj As UserGeneratorDaten)
    ''' <summary>
    ''' Like LeseProjektDatenVonGui, this has no sender. The handler gets only the data object to
    ''' read into or from.
    ''' </summary>
    Public Delegate Sub LeseKundenDatenVonGuiEventHandler(ByVal p_obj As Galnelio.Kontakt.Kundendaten)
    Public Delegate Sub LesePVModulDatenVonGuiEventHandler(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
    Public Delegate Sub LesePVModuleFilterVonProjektEventHandler(ByVal sender As Object, ByVal aktuellerFilter As Galnelio.PVGenerator.FilterPVModule, ByVal func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
    Public Delegate Sub LeseProjektDatenVonGuiEventHandler(ByVal p_obj As Galnelio.Kontakt.Projektdaten)
    ''' <summary>
    ''' pManuelleLasteingabe travels with the supplier change so that a handler can take manual load
    ''' entry into account when it writes values back through the UserStandort callback.
    ''' </summary>
    Public Delegate Sub LieferantChangedEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_lieferant As Galnelio.Standort.Typ.Lieferant, ByVal func As UserStandort.delegateSchreibeWerte, ByVal pManuelleLasteingabe As Boolean)
    ''' <summary>
    ''' There is no sender. roofID names the roof whose module count changed, and neuBerechnen tells
    ''' the handler whether to recalculate.
    ''' </summary>
    Public Delegate Sub ModuleAnzahlChangedEventHandler(ByVal anz As Integer, ByVal roofID As Integer, ByVal neuBerechnen As Boolean)
    Public Delegate Sub NASchutz_ChangedEventHandler(ByVal sender As Object, ByVal p_NASchutz As Boolean)
    Public Delegate Sub NeuDachAddedEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    Public Delegate Sub PVModulChangedDatenVonGuiEventHandler(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
    Public Delegate Sub ProjektDatenZuKundenDatenEventHandler(ByVal p_sender As Object, ByVal p_KontaktDaten As Galnelio.Kontakt.Kontakt)
    ''' <summary>
    ''' The roof elements are the only argument and are ByRef, so a handler may replace the
    ''' selection object the caller holds.
    ''' </summary>
    Public Delegate Sub RoofSelectedChangedEventHandler(ByRef roofElemente As Galnelio.Dachzeichnung.RoofElemente)
    ''' <summary>
    ''' The neu flag separates a newly placed roof point from a moved one at the given PointF
    ''' position.
    ''' </summary>
    Public Delegate Sub RoofpointPositionChangedEventHandler(ByVal roofID As Integer, ByVal position As PointF, ByVal neu As Boolean)
    Public Delegate Sub SchneelastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_func As UserStandort.delegateSchreibeWerte)
    Public Delegate Sub SchreibeBillOfMatierialsAufGuiEventHandler(ByVal sender As Object, ByVal func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
    Public Delegate Sub SchreibeGeneratorDatenAufDachZeichnungGuiEventHandler(ByVal sender As Object, ByVal func As GUI.PVGenerator.UserDachZeichnung.schreibeWerte)
    Public Delegate Sub SchreibeGeneratorDatenAufGeneratorDatenGuiEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    Public Delegate Sub SchreibeKombinationInProjektFrmMainEventHandler(ByVal sender As Object, ByVal p_obj As Galnelio.Auslegung.Kombination.Data)
    Public Delegate Sub SchreibeKundenDatenAufGuiEventHandler(ByVal p_sender As Object, ByVal p_func As UserKundendaten.schreibeWerte)
    Public Delegate Sub SchreibeManuelleBillOfMatierialsAufGuiEventHandler(ByVal sender As Object, ByVal func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
    Public Delegate Sub SchreibePVModuleAufGuiEventHandler(ByVal sender As Object, ByVal p_filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
    Public Delegate Sub SchreibeProjektDatenAufGuiEventHandler(ByVal p_sender As Object, ByVal p_func As UserProjektdaten.schreibeWerte)
    Public Delegate Sub SchreibeStandortAufGuiEventHandler(ByVal sender As Object, ByVal p_func As UserStandort.delegateSchreibeWerte)
    Public Delegate Sub SelectedIDChangedEventHandler(ByVal sender As Object, ByVal selectedID As String)
    ''' <summary>
    ''' The sender is ByRef and typed as the roof object control, paired with the roof elements it
    ''' belongs to.
    ''' </summary>
    Public Delegate Sub SelectedPVDisturbObjectChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt, ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)
    Public Delegate Sub SelektierePVModulAufGuiEventHandler(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
    ''' <summary>
    ''' The cable material and laying type come with the maximum distribution count. Results return
    ''' through the AC connection plan control's schreibeWerte callback.
    ''' </summary>
    Public Delegate Sub SetMaxAnzahlUVEventHandler(ByVal sender As Object, ByVal p_AnzahlUV As Integer, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial, ByVal p_Kabelverlegeart As Galnelio.Typ.KabelVerlegeart, ByVal func As GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte)
    ''' <summary>
    ''' All values are ByVal here, including r_rabatt, so a handler's changes never reach the
    ''' caller. This is the one-way counterpart of the GetPreiskalkulationWerte signatures.
    ''' </summary>
    Public Delegate Sub SetPreiskalkulationWerteEventHandler(ByVal p_sender As Object, ByVal p_ZeilenExtyras As Dictionary(Of Integer, List(Of String)), ByVal p_summe As Decimal, ByVal r_rabatt As Decimal)
    ''' <summary>
    ''' This assigns an inverter to a distribution by their two IDs, with the edited list cell
    ''' passed along.
    ''' </summary>
    Public Delegate Sub SetWRaufUVEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_UnterverteilungID As Integer, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    ''' <summary>
    ''' The Setze signatures for databases, settings and proxy carry only the sender. Anything a
    ''' handler needs must come from the sender or from state it already holds.
    ''' </summary>
    Public Delegate Sub SetzeAnwenderdatenEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenAnsprechpartnerEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenKundendatenEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenModulverteilerEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenPVModuleEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenPVSpeicherEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenWechselrichterEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeDatenbankenenAngebotdatenEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeEinstellungenBenutzerEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeEinstellungenProgrammEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeEinstellungenProjektEventHandler(ByVal sender As Object)
    Public Delegate Sub SetzeEinstellungenStuecklistenExportEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub SetzeProxyServerEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' The UserStueckliste callback lets the handler redraw the parts list after it has been reset.
    ''' </summary>
    Public Delegate Sub SetzeStuecklisteZurueckEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal p_func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
    Public Delegate Sub SicherungArt_HV_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
    Public Delegate Sub SicherungArt_NZ_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
    Public Delegate Sub SicherungArt_WR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub SicherungArt_Zaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
    Public Delegate Sub SicherungStufe_HV_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
    Public Delegate Sub SicherungStufe_NZ_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
    Public Delegate Sub SicherungStufe_WR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_SicherungStufe As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub SicherungStufe_Zaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
    Public Delegate Sub StadtabstandWechselnEventHandler(ByVal p_Value As Double)
    ''' <summary>
    ''' This takes two callbacks: delegateSchreibeWerte for the location control and
    ''' delegateFillLieferanten for the supplier list, both filled from one change.
    ''' </summary>
    Public Delegate Sub StandortChangedEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal func As UserStandort.delegateSchreibeWerte, ByVal land As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
    ''' <summary>
    ''' Together with the Schreibe and SetzeZurueck signatures that follow, this reads, stores and
    ''' resets a user HNN value. The read direction returns its value through the given callback.
    ''' </summary>
    Public Delegate Sub StandortHoleBenutzerHNNAusProjektEventHandler(ByVal sender As Object, ByVal func As UserStandort.setzeBenutzerHNNUserStandorteDiagramm)
    ''' <summary>
    ''' The user HNN value is passed as a Decimal.
    ''' </summary>
    Public Delegate Sub StandortSchreibeBenutzerHNNInProjektEventHandler(ByVal sender As Object, ByVal p_Hnn As Decimal)
    Public Delegate Sub StandortSetzeZurueckBenutzerHNNAusProjektEventHandler(ByVal sender As Object)
    Public Delegate Sub StartInternetUpdateEventHandler(ByVal sender As Object)
    Public Delegate Sub StartStuecklistenAusdruckEventHandler(ByVal sender As Object)
    Public Delegate Sub StartStuecklistenAusdruckVorschauEventHandler(ByVal sender As Object)
    Public Delegate Sub StartStuecklistenExportEventHandler(ByVal sender As Object)
    Public Delegate Sub TieflandWechselnEventHandler(ByVal sender As Object, ByVal p_Activated As Boolean)
    Public Delegate Sub VerlegeartHV_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
    Public Delegate Sub VerlegeartUV_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
    Public Delegate Sub VerlegeartWR_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
    Public Delegate Sub VerlegeartZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
    ''' <summary>
    ''' The filter and name go in. Matching inverters come back only through the setzeWechselrichter
    ''' callback of the inverter filter control.
    ''' </summary>
    Public Delegate Sub WRFilterAuswertenEventHandler(ByVal sender As Object, ByVal p_filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_name As String, ByVal func As GUI.Auslegung.UserFilterWechselrichter.setzeWechselrichter)
    ''' <summary>
    ''' The maintenance path is ByRef, so a handler may assign a new Wartungsgang instance to the
    ''' caller's variable.
    ''' </summary>
    Public Delegate Sub WartungsgangChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByRef r_wartungsang As Galnelio.Dachzeichnung.Data.Wartungsgang)
    Public Delegate Sub WindlastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_func As UserStandort.delegateSchreibeWerte)
    Public Delegate Sub WirtschaftlichkeitPVProfitProjektHolenEventHandler(ByVal p_sender As Object, ByVal p_func As UserWirtschaftlichkeitAusgabe.delegateSchreibeWerte)
    Public Delegate Sub WirtschaftlichkeitsDatenHolenFuerKreditkonditionenEventHandler(ByVal sender As Object, ByVal func As FrmKreditkonditionen.schreibeWerte)
    Public Delegate Sub WirtschaftlichkeitsSetting_ChangedEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' This is the only Function delegate in the set. A text key goes in and a String comes out. If
    ''' several targets were combined, only the last one's return value would reach the caller.
    ''' </summary>
    Public Delegate Function delegateLanguageString(ByVal p_textKey As String) As String
    Public Delegate Sub eventBindingDelegationsEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub eventCADExportStartEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' The sender is typed as IControlUserMainFrame instead of Object, and the selected roof
    ''' drawing comes with it.
    ''' </summary>
    Public Delegate Sub eventDachauswahlGeandertEventHandler(ByVal sender As Galnelio.Navigation.IControlUserMainFrame, ByVal dach As Galnelio.Dachzeichnung.Data.Dachzeichnung)
    Public Delegate Sub eventDatumsTypFuerAusdruckeChangedEventHandler(ByVal p_sender As Object, ByVal p_DatumsTyp As Galnelio.Typ.ArtenVonDatum)
    Public Delegate Sub eventDruckAuswahlChangedEventHandler(ByVal p_sender As Object, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, ByVal p_checked As Boolean)
    ''' <summary>
    ''' p_ResetValue is ByRef, so the export handler can tell the caller whether to reset
    ''' afterwards. If no handler is attached, the caller's initial value stays as it is.
    ''' </summary>
    Public Delegate Sub eventERPExportStartEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByRef p_ResetValue As Boolean)
    Public Delegate Sub eventGeneratorDatenHolenEventHandler(ByVal sender As Object, ByVal func As GUI.Auslegung.UserStrangverschaltung.schreibeWerte)
    ''' <summary>
    ''' The strand count goes in, and a ByRef List(Of Color) comes back. A handler can fill the
    ''' caller's list or replace it with a new one.
    ''' </summary>
    Public Delegate Sub eventGetNaechsteFarbeEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal p_StrangAnazahl As Integer, ByRef p_ColorListe As List(Of Color))
    ''' <summary>
    ''' Both import signatures pass FrmMain.reloadBereiche, so the handler can ask the form to
    ''' reload areas once the import has finished.
    ''' </summary>
    Public Delegate Sub eventImportIpadDatenStartEventHandler(ByVal sender As Object, ByVal p_func As FrmMain.reloadBereiche)
    Public Delegate Sub eventImportPV_Web_ProjektEventHandler(ByVal sender As Object, ByVal p_func As FrmMain.reloadBereiche)
    Public Delegate Sub eventMenuDachzeichnungHoleGeneratorMontageEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal p_func As GUI.PVGenerator.UserMenuDachzeichnung.delegateMenuDachzeichnungHoleGeneratorMontage)
    ''' <summary>
    ''' The answer comes back in the ByRef p_tester. As with every Boolean query here, the caller's
    ''' starting value remains the answer when no handler is attached.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungIstStarfixIVEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByRef p_tester As Boolean)
    ''' <summary>
    ''' One call answers three questions: whether modules exist, whether the statics are invalid,
    ''' and whether the statics are deactivated. Each is written to its own ByRef flag.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviertEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByRef r_ModuleVorhanden As Boolean, ByRef r_statikUngueltig As Boolean, ByRef r_statikDeaktiviert As Boolean)
    Public Delegate Sub eventObrotorExportEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub eventPVModuleiPadExportStartEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub eventIxdaLioxportEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub eventSchreibeWerteVonPraesentationAufGuiEventHandler(ByVal p_sender As Object, ByVal p_func As GUI.Report.UserPraesentation.delegateSchreibeWerte)
    Public Delegate Sub eventSelectedModulChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)
    ''' <summary>
    ''' The page counts travel as a Dictionary(Of Integer, Integer) that maps keys to counts.
    ''' </summary>
    Public Delegate Sub eventSetMulitpageAnzahlEventHandler(ByVal p_sender As Object, ByVal p_DictAnzahl As Dictionary(Of Integer, Integer))
    Public Delegate Sub eventStarteAngebotstextEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs)
    Public Delegate Sub eventStarteDachNotizenEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs)
    Public Delegate Sub eventStarteEigeneSeitenEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs)
    Public Delegate Sub eventStarteErweiterungEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs)
    ''' <summary>
    ''' p_Vorschau decides between preview and print for the project printout, and likewise for the
    ''' quick layout printout below.
    ''' </summary>
    Public Delegate Sub eventStarteProjektAusdruckEventHandler(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
    Public Delegate Sub eventStarteSchnellauslegungsAusdruckEventHandler(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
    ''' <summary>
    ''' pExportBestellliste selects the order list variant of the parts list export.
    ''' </summary>
    Public Delegate Sub eventStuecklisteStuecklistenExportStartEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal pExportBestellliste As Boolean)
    Public Delegate Sub eventTesteSpeicherOptimiertEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByRef p_speicherOptimiert As Boolean)
    ''' <summary>
    ''' The answer is written into r_auslegungMoeglich. If the caller starts it at False and nothing
    ''' is attached, it stays False.
    ''' </summary>
    Public Delegate Sub eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_VorhandenEventHandler(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean)
    ''' <summary>
    ''' Start, cancel and finished make up the lifecycle of the combination calculation. Only start
    ''' carries data, the cancel signature carries the sender, and finished has no parameters at
    ''' all.
    ''' </summary>
    Public Delegate Sub eventUserFilterWechselrichterBerechnungDerKominationenAbbrechenEventHandler(ByVal p_sender As Object)
    Public Delegate Sub eventUserFilterWechselrichterBerechnungDerKominationenBeendetEventHandler()
    ''' <summary>
    ''' The inverters come as a list of PVscout.Artikel.Wechselrichter, a different namespace from
    ''' the Galnelio types used elsewhere.
    ''' </summary>
    Public Delegate Sub eventUserFilterWechselrichterStartBerechnungDerKominationenEventHandler(ByVal p_sender As Object, ByVal p_ListeWechselrichter As List(Of PVscout.Artikel.Wechselrichter))
    Public Delegate Sub eventUserFilterWechselrichterTesterAuslegungMoeglichEventHandler(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean)
    Public Delegate Sub eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhandenEventHandler(ByVal p_sender As Object, ByRef r_SindBenutzerWechselrichterVorhanden As Boolean)
    ''' <summary>
    ''' A handler loads the stored filter state and the allowed ranges in one call. It writes the
    ''' filter list, the active filter, the article numbers and three minimum/maximum pairs for AC,
    ''' DC and total AC nominal power into ByRef outputs.
    ''' </summary>
    Public Delegate Sub eventUserFilterWechselrichterWerteLadenEventHandler(ByVal p_sender As Object, ByRef r_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByRef r_filter As Galnelio.PVGenerator.FilterWechselrichter, ByRef r_lstArtikelnummern As List(Of String), ByRef r_minValueACNennleistung As Decimal, ByRef r_maxValueACNennleistung As Decimal, ByRef r_minValueDCNennleistung As Decimal, ByRef r_maxValueDCNennleistung As Decimal, ByRef r_minValueACNennleistung_Total As Decimal, ByRef r_maxValueACNennleistung_Total As Decimal)
    ''' <summary>
    ''' This is the save counterpart of the signature above. The same filter data goes in ByVal,
    ''' plus p_WRSicherungZeichnen.
    ''' </summary>
    Public Delegate Sub eventUserFilterWechselrichterWerteSpeichernEventHandler(ByVal p_sender As Object, ByVal p_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByVal p_filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_lstArtikelnummern As List(Of String), ByVal p_WRSicherungZeichnen As Boolean)
    Public Delegate Sub eventWirtschaftlichkeitsDatenSpeichernEventHandler(ByVal sender As Object, ByVal WirtProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
    ''' <summary>
    ''' Only the connection index is passed, and the handler applies the default cabling for it.
    ''' </summary>
    Public Delegate Sub frmMain_SetzeDefaultVerkabelungEventHandler(ByVal sender As Object, ByVal p_VerschaltungsIndex As Integer)
    Public Delegate Sub frmMain_VerkabelungVonProjektAufDieGuiEventHandler(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelung.schreibeWerte)
    ''' <summary>
    ''' The cable route list, the group ID, and the start and end peripheral indexes go in.
    ''' Calculated values come back through the schreibeberechneteWerte callback of the cabling item
    ''' control.
    ''' </summary>
    Public Delegate Sub frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerteEventHandler(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelungitem.schreibeberechneteWerte, ByVal p_kabelstreckenliste As Galnelio.Auslegung.Verkabelung.StreckeList, ByVal p_gruppenId As Integer, ByVal p_startId As Galnelio.Typ.PerepherieIndex, ByVal p_endId As Galnelio.Typ.PerepherieIndex)
    ''' <summary>
    ''' The valid cables for the given connection index and start/end pair are returned through the
    ''' schreibeGueltigeKabel callback, not as a return value.
    ''' </summary>
    Public Delegate Sub frmMain_userVerkabelung_holeGueltigeKabelAusDatenbankEventHandler(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel, ByVal p_VerschaltungsIndex As Integer, ByVal p_startIndex As Galnelio.Typ.PerepherieIndex, ByVal p_endIndex As Galnelio.Typ.PerepherieIndex)
    Public Delegate Sub holeAlleKundendatenEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_func As UserKundendaten.schreibeAlleKundendaten)
    ''' <summary>
    ''' The article group selects which articles to return. The handler fills the selection list of
    ''' the manual edit control through delegateSchreibeLVAuswahlartikel.
    ''' </summary>
    Public Delegate Sub holeArtiekelmitArtikelgruppeEventHandler(ByVal sender As Object, ByVal p_ArtikelGruppe As Galnelio.Typ.ArtikelGruppe, ByVal p_func As GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel)

#End Region

End Class
