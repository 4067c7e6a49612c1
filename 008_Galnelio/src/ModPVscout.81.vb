' Gives callers that hold values only as Object access to typed members of project,
' bill-of-materials, cable-route, interconnection and form classes, and to module-level database
' lookups. Each routine takes its arguments as Object, because untyped parameters default to
' Object. It converts them with DirectCast to the single type its target expects, then forwards to
' exactly one member or function. No state is kept and no call order is imposed beyond pairing
' event add and remove helpers. A wrong runtime type throws InvalidCastException here, and Nothing
' passes each cast unchanged, failing only where a member is read or called on it.
Imports System.IO.Directory
Imports System.IO.File
Imports System.Reflection

Imports LANDANEX.Datenbank
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Anschlussklemme
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Wr
Imports Galnelio.CAD
Imports Galnelio.Controls
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Dachzeichnung
Imports Galnelio.Directory
Imports Galnelio.Drucken
Imports Galnelio.Drucken.BillOfMaterials
Imports Galnelio.Drucken.Layout
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.IB
Imports Galnelio.Interface.IB.MPV
Imports Galnelio.Lizenz
Imports Galnelio.Modul3D
Imports Galnelio.PVModulliste
Imports Galnelio.Sprache
Imports Galnelio.Standort
Imports Galnelio.Stringplan
Imports Galnelio.Stueckliste
Imports Galnelio.Typ
Imports Galnelio.Umrechnung
Imports Galnelio.Verschattung
Imports Galnelio.Wachstumsprognosen
Imports Galnelio.Web
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.WolkenDB
Imports Galnelio.Zeichnung
Imports Galnelio.Zeichnung.Perepherie

Partial Module ModPVscout

    ''' <summary>
    ''' The argument goes on as Object with no cast, as in every forwarder below that names a
    ''' ModDatenbank module; the called lookup's parameter type alone decides how the value is
    ''' received.
    ''' </summary>
    Friend Function CallGetDatabaseStuetzenRALLATIX(ByVal b) As Object
        Return ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX(b)
    End Function

    Friend Function CallGetDatabaseStuetzenSelraRio(ByVal b) As Object
        Return ModDatenbankSelraRio.getDatabaseStuetzenSelraRio(b)
    End Function

    ''' <summary>
    ''' Casting to String first means a non-string argument throws InvalidCastException before
    ''' getAkkuAusDB runs, while Nothing reaches it as a null string.
    ''' </summary>
    Friend Function CallGetAkkuAusDB(ByVal b) As Object
        Return getAkkuAusDB(DirectCast(b, String))
    End Function

    Friend Function CallGetSicherungDB(ByVal b) As Object
        Return getSicherungDB(DirectCast(b, String))
    End Function

    Friend Function CallGetDatabaseDKArtikelCalnovia(ByVal b) As Object
        Return ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia(b)
    End Function

    Friend Function CallGetDatabaseCalnoviaArtikel(ByVal b) As Object
        Return ModDatenbankCalnovia.getDatabaseCalnoviaArtikel(b)
    End Function

    Friend Function CallGetDatabaseStuetzenCalnovia(ByVal b) As Object
        Return ModDatenbankCalnovia.getDatabaseStuetzenCalnovia(b)
    End Function

    Friend Function CallGetSchieneCalnoviaAusDB(ByVal b) As Object
        Return ModDatenbankCalnovia.getSchieneCalnoviaAusDB(b)
    End Function

    Friend Function CallGetCalnoviaArtikelAusDB(ByVal b) As Object
        Return getCalnoviaArtikelAusDB(DirectCast(b, String))
    End Function

    Friend Function CallGetDatabaseBlecheWelvotia(ByVal b) As Object
        Return ModDatenbankGarleRen.getDatabaseBlecheWelvotia(b)
    End Function

    Friend Function CallGetDatabaseProfileWelvotia(ByVal b) As Object
        Return ModDatenbankGarleRen.getDatabaseProfileWelvotia(b)
    End Function

    Friend Function CallGetDatabaseBuegelWelvotia(ByVal b) As Object
        Return ModDatenbankGarleRen.getDatabaseBuegelWelvotia(b)
    End Function

    Friend Function CallGetDatabaseSonstigeArtikelWelvotia(ByVal b) As Object
        Return ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(b)
    End Function

    Friend Function CallGetDatabaseKlemmenMiveTro(ByVal b) As Object
        Return ModDatenbankMiveTro.getDatabaseKlemmenMiveTro(b)
    End Function

    ''' <summary>
    ''' The argument must be a MiveTro.Artikel.Klemme or a type derived from it; the returned object
    ''' is whatever Klemme.Copy produces.
    ''' </summary>
    Friend Function CopyKlemmeMiveTro(ByVal b) As Object
        Return DirectCast(b, MiveTro.Artikel.Klemme).Copy()
    End Function

    Friend Function CallGetDatabaseHakenMiveTro(ByVal b) As Object
        Return ModDatenbankMiveTro.getDatabaseHakenMiveTro(b)
    End Function

    Friend Function CallGetDatabaseSchieneMiveTro(ByVal b) As Object
        Return ModDatenbankMiveTro.getDatabaseSchieneMiveTro(b)
    End Function

    Friend Function CallGetDatabaseSchraubenMiveTro(ByVal b) As Object
        Return ModDatenbankMiveTro.getDatabaseSchraubenMiveTro(b)
    End Function

    Friend Function CallGetDatabaseUnterkonstruktionMiveTro(ByVal b) As Object
        Return ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(b)
    End Function

    Friend Function CallGetSchieneMiveTroAusDB(ByVal b) As Object
        Return ModDatenbankMiveTro.getSchieneMiveTroAusDB(b)
    End Function

    Friend Function CallGetDatabaseArtikelIXRATEC(ByVal b) As Object
        Return ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC(b)
    End Function

    ''' <summary>
    ''' These lookups are reached through the full LANDANEX.Datenbank.ModDatenbank path and, like
    ''' the module lookups above, receive the argument uncast.
    ''' </summary>
    Friend Function CallGetDatabaseHaken(ByVal b) As Object
        Return LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken(b)
    End Function

    Friend Function CallGetDatabaseKlemmen(ByVal b) As Object
        Return LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen(b)
    End Function

    Friend Function CallGetDatabaseSchiene(ByVal b) As Object
        Return LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene(b)
    End Function

    Friend Function CallGetDatabaseSchrauben(ByVal b) As Object
        Return LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(b)
    End Function

    Friend Function CallGetDatabaseUnterkonstruktion(ByVal b) As Object
        Return LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(b)
    End Function

    ''' <summary>
    ''' b is cast to String and c to ArtikelGruppe before the call, so a mismatch in either throws
    ''' before any article lookup starts.
    ''' </summary>
    Friend Function CallHoleArtikelMitArtikelnummer(ByVal b, ByVal c) As Object
        Return g_dlgMain_holeArtiklemitArtikelnummer(DirectCast(b, String), DirectCast(c, Galnelio.Typ.ArtikelGruppe))
    End Function

    Friend Function GetProjektDiffStueckListe(ByVal b) As Object
        Return DirectCast(b, Projekt).DiffStueckListe
    End Function

    ''' <summary>
    ''' Setter paired with GetProjektDiffStueckListe; a Nothing in c survives the cast, so the
    ''' property is assigned Nothing rather than rejected here.
    ''' </summary>
    Friend Sub SetProjektDiffStueckListe(ByVal b, ByVal c)
        DirectCast(b, Projekt).DiffStueckListe = DirectCast(c, Galnelio.Stueckliste.BillOfMaterialsListe)
    End Sub

    ''' <summary>
    ''' The roof and field ids arrive already typed Integer, so only the list and the item are cast;
    ''' the three values reach addItemtoStuecklistenListe in this order.
    ''' </summary>
    Friend Sub CallAddItemToStuecklistenListe(ByVal b As Object, ByVal p_DachId As Integer, ByVal p_FeldId As Integer, ByVal c As Object)
        DirectCast(b, Galnelio.Stueckliste.BillOfMaterialsListe).addItemtoStuecklistenListe(p_DachId, p_FeldId, DirectCast(c, Galnelio.Stueckliste.BillOfMaterialsItem))
    End Sub

    Friend Function CopyStatusMessage(ByVal b) As Object
        Return DirectCast(b, Galnelio.Controls.StatusMonitor.Message).Copy()
    End Function

    Friend Function GetArtikelEinheit(ByVal b) As Object
        Return DirectCast(b, Galnelio.Artikel.Artikel).Einheit
    End Function

    ''' <summary>
    ''' Returns Integer instead of Object, so callers can use the position directly without a
    ''' further conversion.
    ''' </summary>
    Friend Function GetBillOfMaterialsItemPosition(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Stueckliste.BillOfMaterialsItem).Position
    End Function

    Friend Function CallSollArtikelNummerAngezeigtWerden(ByVal b) As Object
        Return sollArtikelNummerAnzgezeigtWerden(DirectCast(b, String))
    End Function

    ''' <summary>
    ''' Shared helper on BillOfMaterials; the cast lets a Nothing string through to Trim0er
    ''' unchanged.
    ''' </summary>
    Friend Function CallTrim0er(ByVal b) As Object
        Return Galnelio.Stueckliste.BillOfMaterials.Trim0er(DirectCast(b, String))
    End Function

    Friend Function CallVerpackungseinheitUeberschreiben(ByVal b) As Object
        Return VerpackungseinheitUeberschreiben(DirectCast(b, Galnelio.Stueckliste.BillOfMaterialsItem))
    End Function

    Friend Function UnitToString(ByVal b) As Object
        Return DirectCast(b, Galnelio.Typ.Unit).ToString()
    End Function

    Friend Function GetPerepherieIndexWert(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Typ.PerepherieIndex).getWert()
    End Function

    ''' <summary>
    ''' c is handed unchanged to getKabelstrecke as the position index; no range check happens in
    ''' this forwarder.
    ''' </summary>
    Friend Function GetKabelstreckeMitPosIndex(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeList).getKabelstrecke(c)
    End Function

    Friend Function GetIStreckeStreckenTyp(ByVal b) As Object
        Return DirectCast(b, Galnelio.Interface.Elektrik.IStrecke).StreckenTyp
    End Function

    ''' <summary>
    ''' Expects a PVscout.Artikel.KabelStrecke, a different type from the
    ''' Galnelio.Auslegung.Verkabelung.Strecke read by GetStreckeStreckenTyp further down.
    ''' </summary>
    Friend Function CallKonvertiereZuIStrecke(ByVal b) As Object
        Return DirectCast(b, PVscout.Artikel.KabelStrecke).KonvertiereZuIStrecke()
    End Function

    Friend Function GetKabelStreckenListen(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeList).ToArray()
    End Function

    ''' <summary>
    ''' c must implement IStrecke; the Boolean from addStrecke is returned unchanged.
    ''' </summary>
    Friend Function CallAddStrecke(ByVal b, ByVal c) As Boolean
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeList).addStrecke(DirectCast(c, Galnelio.Interface.Elektrik.IStrecke))
    End Function

    Friend Function GetStreckeStreckenTyp(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.Strecke).StreckenTyp
    End Function

    Friend Function GetVerschaltungVerkabelung(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).Verkabelung
    End Function

    Friend Function GetKabelStreckeListeArr(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.Data).KabelStreckeListeArr
    End Function

    ''' <summary>
    ''' The StreckeListeArray comes first, then the start index c, then the StreckeList e to store
    ''' at that index.
    ''' </summary>
    Friend Sub CallSetKabelStreckeListeArrMitStartIndex(ByVal b As Object, ByVal c As Integer, ByVal e As Object)
        DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeListeArray).setkabelstreckelistearrMitStartindex(c, DirectCast(e, Galnelio.Auslegung.Verkabelung.StreckeList))
    End Sub

    Friend Function GetModulverteilerStufe1(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).ModulverteilerStufe1
    End Function

    ''' <summary>
    ''' modulverteilerExist receives the interconnection uncast, and its Boolean is returned as is.
    ''' </summary>
    Friend Function CallModulverteilerExist(ByVal b) As Boolean
        Return modulverteilerExist(b)
    End Function

    Friend Function GetModulverteilerStufe2(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).ModulverteilerStufe2
    End Function

    Friend Function GetDCFreischalterStufe(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).DCFreischalterStufe
    End Function

    ''' <summary>
    ''' Same shape as CallModulverteilerExist: the uncast argument goes to freischalterExist and the
    ''' Boolean comes straight back.
    ''' </summary>
    Friend Function CallFreischalterExist(ByVal b) As Boolean
        Return freischalterExist(b)
    End Function

    Friend Function GetSindYSteckerVorhanden(ByVal b) As Boolean
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).sindYSteckereVorhanden
    End Function

    Friend Function GetArrAnschlussklemmen(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).ArrAnschlussklemmen
    End Function

    Friend Function GetAnzahlStraengeAnschlussklemmen(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Auslegung.Anschlussklemme.DataList).getAnzahlStraenge()
    End Function

    Friend Function GetStufeYStecker1(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).StufeYStecker1
    End Function

    Friend Function GetStufeFreischalter(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Stufe.Freischalter).Freischalter
    End Function

    Friend Function GetStufeModulverteiler(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Stufe.Modulverteiler).Modulverteiler
    End Function

    ''' <summary>
    ''' Both values are cast to PerepherieIndex before the shared two-argument Equals, so an
    ''' argument of another type throws instead of comparing as unequal.
    ''' </summary>
    Friend Function PerepherieIndexEquals(ByVal b, ByVal c) As Boolean
        Return Galnelio.Typ.PerepherieIndex.Equals(DirectCast(b, Galnelio.Typ.PerepherieIndex), DirectCast(c, Galnelio.Typ.PerepherieIndex))
    End Function

    Friend Function GetAnschlussklemmenListe(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Anschlussklemme.DataList).ArrAnschlussklemmen
    End Function

    Friend Function GetAnschlussklemmeAnzStrings(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Auslegung.Anschlussklemme.Data).AnzStrings
    End Function

    ''' <summary>
    ''' c selects the internal interconnection; the module returned can be passed to GetPVModulImpp
    ''' or GetPVModulUmpp only if it implements IPVModul, since both cast to that interface.
    ''' </summary>
    Friend Function GetPVModulAnInternerVerschaltung(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).getPVModulAnInternerVerschaltungen(c)
    End Function

    Friend Function GetPVModulImpp(ByVal b) As Decimal
        Return DirectCast(b, Galnelio.Interface.Elektrik.IPVModul).Impp_A
    End Function

    Friend Function GetAnschlussklemmeAnzModuleProString(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Auslegung.Anschlussklemme.Data).AnzModuleProString
    End Function

    Friend Function GetPVModulUmpp(ByVal b) As Decimal
        Return DirectCast(b, Galnelio.Interface.Elektrik.IPVModul).Umpp_V
    End Function

    ''' <summary>
    ''' Math.Ceiling on Decimal rounds toward positive infinity: 2.1 gives 3, 2.0 stays 2, and -2.1
    ''' gives -2.
    ''' </summary>
    Friend Function CeilingDecimal(ByVal b As Decimal) As Decimal
        Return Math.Ceiling(b)
    End Function

    Friend Function GetStreckeWiderstand(ByVal b) As Decimal
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.Strecke).getWiderstand_Ohm()
    End Function

    ''' <summary>
    ''' The four object arguments and the index go to
    ''' holeDieKabelAusDerDatenbankUndschreibeSieAufDieGui in the same order and uncast.
    ''' </summary>
    Friend Sub CallHoleDieKabelAusDerDatenbank(ByVal b As Object, ByVal c As Object, ByVal p_VerschaltungsIndex As Integer, ByVal e As Object, ByVal g As Object)
        holeDieKabelAusDerDatenbankUndschreibeSieAufDieGui(b, c, p_VerschaltungsIndex, e, g)
    End Sub

    Friend Function CopyVerschaltung(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).copy()
    End Function

    ''' <summary>
    ''' The StreamReader is neither opened nor closed here; the caller keeps ownership of it and
    ''' must dispose it after getMittTemperaturwerte returns.
    ''' </summary>
    Friend Function CallGetMittTemperaturwerte(ByVal b) As Object
        Return Galnelio.Standort.Standort.getMittTemperaturwerte(DirectCast(b, System.IO.StreamReader))
    End Function

    ''' <summary>
    ''' Generic lists are invariant, so the cast succeeds only for an actual List(Of Strecke); a
    ''' list declared over another element type throws even if it holds Strecke objects.
    ''' </summary>
    Friend Function GetStreckenCount(ByVal b) As Integer
        Return DirectCast(b, List(Of Galnelio.Auslegung.Verkabelung.Strecke)).Count
    End Function

    Friend Function GetAnschlussklemmeInterneVerschaltungsIndex(ByVal b) As Integer
        Return DirectCast(b, Galnelio.Auslegung.Anschlussklemme.Data).InterneVerschaltungsIndex
    End Function

    Friend Function CopyStrecke(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.Strecke).copy()
    End Function

    ''' <summary>
    ''' Changes the Strecke object passed in and returns nothing, so the caller sees the new length
    ''' only through its own reference to that object.
    ''' </summary>
    Friend Sub SetStreckeEinfacheLaenge(ByVal b As Object, ByVal c As Double)
        DirectCast(b, Galnelio.Auslegung.Verkabelung.Strecke).EinfacheLaenge_m = c
    End Sub

    ''' <summary>
    ''' Four objects are forwarded uncast along with the roof id, and the Double from
    ''' calcSpannungsabfall_ProzentproMeter is returned unchanged.
    ''' </summary>
    Friend Function CallCalcSpannungsabfallProzentProMeter(ByVal b As Object, ByVal c As Object, ByVal e As Object, ByVal g As Object, ByVal p_DachID As Integer) As Double
        Return calcSpannungsabfall_ProzentproMeter(b, c, e, g, p_DachID)
    End Function

    ''' <summary>
    ''' Same index convention as GetPVModulAnInternerVerschaltung: c goes unchanged to the
    ''' Verschaltung method and its Double comes back.
    ''' </summary>
    Friend Function GetNeigungAnInternerVerschaltung(ByVal b As Object, ByVal c As Integer) As Double
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).getNeigungAnInternerVerschaltung(c)
    End Function

    Friend Function GetAusrichtungAnInternerVerschaltung(ByVal b As Object, ByVal c As Integer) As Double
        Return DirectCast(b, Galnelio.Auslegung.Verschaltung).getAusrichtungAnInternerVerschaltung(c)
    End Function

    Friend Function GetKabelStreckenListenArr(ByVal b) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeListeArray).getkabelstreckenlistenarr()
    End Function

    Friend Function GetKabelStreckenMitStartIndex(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeListeArray).getKabelStreckenMitStartIndex(c)
    End Function

    ''' <summary>
    ''' p_add and the object are forwarded in that order; this sub and the two below differ only in
    ''' which handler routine they reach.
    ''' </summary>
    Friend Sub CallHandlerToFrmAuswahlModul(ByVal p_add As Boolean, ByVal b As Object)
        HandlerToFrmAuswahlModul(p_add, b)
    End Sub

    Friend Sub CallHandlerToFrmGestellsystem(ByVal p_add As Boolean, ByVal b As Object)
        HandlerToFrmGestellsystem(p_add, b)
    End Sub

    Friend Sub CallHandlerToFrmModulfeld(ByVal p_add As Boolean, ByVal b As Object)
        HandlerToFrmModulfeld(p_add, b)
    End Sub

    ''' <summary>
    ''' Attaches c to the GestellsystemChanged event; RemoveGestellsystemChangedHandler detaches it
    ''' only when given an equal delegate, meaning the same method on the same target.
    ''' </summary>
    Friend Sub AddGestellsystemChangedHandler(ByVal b, ByVal c)
        AddHandler DirectCast(b, FrmGestellsystem).GestellsystemChanged, DirectCast(c, FrmGestellsystem.GestellsystemChangedEventHandler)
    End Sub

    Friend Sub AddGestellsystemUndEinstellungenAufGUISchreibenHandler(ByVal b, ByVal c)
        AddHandler DirectCast(b, FrmGestellsystem).GestellsystemUndEinstellungenAufGUISchreiben, DirectCast(c, FrmGestellsystem.GestellsystemUndEinstellungenAufGUISchreibenEventHandler)
    End Sub

    ''' <summary>
    ''' Works on any Form, not only FrmGestellsystem; RemoveFormClosedHandler must receive an equal
    ''' delegate for the detach to take effect.
    ''' </summary>
    Friend Sub AddFormClosedHandler(ByVal b, ByVal c)
        AddHandler DirectCast(b, Form).FormClosed, DirectCast(c, FormClosedEventHandler)
    End Sub

    Friend Sub CallSetAktiv(ByVal b)
        DirectCast(b, FrmGestellsystem).setAktiv()
    End Sub

    ''' <summary>
    ''' Removing a delegate that was never attached leaves the event unchanged and raises no error.
    ''' </summary>
    Friend Sub RemoveGestellsystemChangedHandler(ByVal b, ByVal c)
        RemoveHandler DirectCast(b, FrmGestellsystem).GestellsystemChanged, DirectCast(c, FrmGestellsystem.GestellsystemChangedEventHandler)
    End Sub

    Friend Sub RemoveGestellsystemUndEinstellungenAufGUISchreibenHandler(ByVal b, ByVal c)
        RemoveHandler DirectCast(b, FrmGestellsystem).GestellsystemUndEinstellungenAufGUISchreiben, DirectCast(c, FrmGestellsystem.GestellsystemUndEinstellungenAufGUISchreibenEventHandler)
    End Sub

    Friend Sub RemoveFormClosedHandler(ByVal b, ByVal c)
        RemoveHandler DirectCast(b, Form).FormClosed, DirectCast(c, FormClosedEventHandler)
    End Sub

    Friend Function GetStatusMessageChannel(ByVal b) As Object
        Return DirectCast(b, Galnelio.Controls.StatusMonitor.Message).Channel
    End Function

    ''' <summary>
    ''' Tooltip, control and caption are all cast, so a caption that is not a String throws rather
    ''' than being converted to text.
    ''' </summary>
    Friend Sub CallSetToolTip(ByVal b, ByVal c, ByVal e)
        DirectCast(b, ToolTip).SetToolTip(DirectCast(c, Control), DirectCast(e, String))
    End Sub

    ''' <summary>
    ''' The enumerator comes back as Object, so the caller must cast it to IEnumerator before
    ''' stepping through the controls.
    ''' </summary>
    Friend Function GetControlsEnumerator(ByVal b) As Object
        Return DirectCast(b, Control.ControlCollection).GetEnumerator()
    End Function

    ''' <summary>
    ''' Reads back the text that CallSetToolTip assigned for the same tooltip and control.
    ''' </summary>
    Friend Function CallGetToolTip(ByVal b, ByVal c) As Object
        Return DirectCast(b, ToolTip).GetToolTip(DirectCast(c, Control))
    End Function

    ''' <summary>
    ''' NewLateBinding.LateCall resolves member e by name at run time on instance b, using type c
    ''' when b is Nothing. It passes arguments g, with h naming the trailing named arguments, k as
    ''' type arguments and m marking ByRef slots to copy back into g. Setting o discards the return
    ''' value.
    ''' </summary>
    Friend Function CallLateBound(ByVal b As Object, ByVal c As Type, ByVal e As Object, ByVal g As Object, ByVal h As Object, ByVal k As Object, ByVal m As Object, _
 ByVal o As Boolean) As Object
        Return Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(b, c, DirectCast(e, String), DirectCast(g, Object()), DirectCast(h, String()), DirectCast(k, Type()), DirectCast(m, Boolean()), o)
    End Function

    ''' <summary>
    ''' Applies Visual Basic conversion rules at run time, so for example the string "3" converted
    ''' to Integer yields 3, and a value that cannot be converted throws.
    ''' </summary>
    Friend Function CallChangeType(ByVal b As Object, ByVal c As Type) As Object
        Return Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(b, c)
    End Function

    ''' <summary>
    ''' The four delegates must arrive in this order: save sorting, get sorting, save column width,
    ''' get column width; each is cast to its matching delegate type.
    ''' </summary>
    Friend Sub CallInitListViewSorting(ByVal b, ByVal c, ByVal e, ByVal g)
        Galnelio.Controls.ListView.initListViewSorting(DirectCast(b, Galnelio.Controls.ListViewSorting.delegateSaveListViewSorting), DirectCast(c, Galnelio.Controls.ListViewSorting.delegateGetListViewSorting), DirectCast(e, Galnelio.Controls.ListViewColumnWidth.delegateSaveListViewColumnWidth), DirectCast(g, Galnelio.Controls.ListViewColumnWidth.delegateGetListViewColumnWidth))
    End Sub

    Friend Sub SetProjektOrderDataDateiMitPfad(ByVal b, ByVal c)
        DirectCast(b, Projekt).OrderDataDateiMitPfad = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' The name is cast to String and handed to setProjektdateiname, which holds any effect this
    ''' has.
    ''' </summary>
    Friend Sub CallSetProjektdateiname(ByVal b)
        setProjektdateiname(DirectCast(b, String))
    End Sub

    Friend Function GetProjektBenutzerHNN(ByVal b) As Decimal
        Return DirectCast(b, Projekt).BenutzerHNN_m
    End Function

    ''' <summary>
    ''' Invokes the delegate synchronously with the new height value; b must be a
    ''' setzeBenutzerHNNUserStandorteDiagramm delegate.
    ''' </summary>
    Friend Sub InvokeSetzeBenutzerHNN(ByVal b As Object, ByVal p_HNN As Decimal)
        DirectCast(b, UserStandort.setzeBenutzerHNNUserStandorteDiagramm).Invoke(p_HNN)
    End Sub

    ''' <summary>
    ''' Setter paired with GetProjektBenutzerHNN; the Decimal is stored as given, with no rounding
    ''' or range check here.
    ''' </summary>
    Friend Sub SetProjektBenutzerHNN(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Projekt).BenutzerHNN_m = Value
    End Sub

    Friend Function GetProjektWirtProjekt(ByVal b) As Object
        Return DirectCast(b, Projekt).WirtProjekt
    End Function

End Module
