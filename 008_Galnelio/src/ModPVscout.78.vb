' Exposes parts of the program's forms, settings, contact data, update and license logic through
' Friend members that take and return Object, so a caller works without compile-time types. Each
' member casts its arguments with CType or DirectCast to one concrete type, then makes one call,
' one property read or write, or one AddHandler or RemoveHandler. A wrong runtime type raises
' InvalidCastException at that cast, and Nothing raises NullReferenceException at the member
' access. Event wiring comes in Attach and Detach pairs, and a Detach only works with the same
' delegate the matching Attach received. The only shared state read here is the module-level
' g_dlgSplash field.
Imports Galnelio

Imports Galnelio.Interface.Enumeration
Imports Galnelio.Interface
Imports Galnelio.Konstante
Imports Galnelio.Interface.StringKonstanten
Imports Galnelio.Sprache
Imports Galnelio.Kontakt
Imports Galnelio.Projekte
Imports Galnelio.Helper
Imports Galnelio.Lizenz
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Typ
Imports Galnelio.Interface.Enumeration.Lizenz
Imports Galnelio.Web
Imports Galnelio.Practices
Imports Galnelio.CAD
Imports Calnovia.Montagesysteme
Imports LANDANEX

Partial Public Module ModPVscout

    '-----------------------------------------------------------------------------------------------------
    'Sektion Wechselrichterdatenbank
    '-----------------------------------------------------------------------------------------------------

    Friend Function CallGetDefaultWechselrichter() As Object
        ' Takes no argument and hands back getDefaultWechselrichter's result as Object, so the
        ' caller casts it to whatever type it expects.
        Return getDefaultWechselrichter()
    End Function

    Friend Sub AttachWechselrichterSchreibeWR(ByVal p_element As Object, ByVal p_handler As Object)
        ' p_handler must already be an instance of the form's nested
        ' schreibeWRInBenutzerDatenbankEventHandler type; a delegate of another type with the same
        ' signature fails the runtime cast. Attaching the same delegate twice makes it run twice
        ' for each event.
        AddHandler CType(p_element, FrmWechselrichter).schreibeWRInBenutzerDatenbank, CType(p_handler, FrmWechselrichter.schreibeWRInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub AttachWechselrichterSchreibeWRListe(ByVal p_element As Object, ByVal p_handler As Object)
        ' Covers the list event, which is separate from the single-entry event above; a caller
        ' that wants both must attach both.
        AddHandler CType(p_element, FrmWechselrichter).schreibeWRListeInBenutzerDatenbank, CType(p_handler, FrmWechselrichter.schreibeWRListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub DetachWechselrichterSchreibeWR(ByVal p_element As Object, ByVal p_handler As Object)
        ' RemoveHandler only removes a delegate equal to one attached before, meaning the same
        ' method on the same target; any other value is silently ignored, so keep the instance
        ' passed to AttachWechselrichterSchreibeWR.
        RemoveHandler CType(p_element, FrmWechselrichter).schreibeWRInBenutzerDatenbank, CType(p_handler, FrmWechselrichter.schreibeWRInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub DetachWechselrichterSchreibeWRListe(ByVal p_element As Object, ByVal p_handler As Object)
        ' Pairs with AttachWechselrichterSchreibeWRListe and needs the same delegate instance that
        ' was attached there.
        RemoveHandler CType(p_element, FrmWechselrichter).schreibeWRListeInBenutzerDatenbank, CType(p_handler, FrmWechselrichter.schreibeWRListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub CallReloadMe(ByVal p_element As Object)
        ' The cast is to the IReloadable interface, so any object implementing it works here, not
        ' only the inverter form.
        CType(p_element, Galnelio.Controls.IReloadable).ReloadMe()
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Sektion Kundendatenbank
    '-----------------------------------------------------------------------------------------------------

    Friend Sub AttachKundendatenSchreibe(ByVal p_element As Object, ByVal p_handler As Object)
        ' Follows the same attach pattern as the inverter section, with p_element cast to
        ' FrmKundendaten and p_handler cast to that form's nested delegate type.
        AddHandler CType(p_element, FrmKundendaten).schreibeKundendatenInBenutzerDatenbank, CType(p_handler, FrmKundendaten.schreibeKundendatenInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub AttachKundendatenSchreibeListe(ByVal p_element As Object, ByVal p_handler As Object)
        AddHandler CType(p_element, FrmKundendaten).schreibeKundendatenListeInBenutzerDatenbank, CType(p_handler, FrmKundendaten.schreibeKundendatenListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub AttachKundendatenUebernehme(ByVal p_element As Object, ByVal p_handler As Object)
        ' uebernehmeKundendaten has its own handler type, distinct from the two write events, so a
        ' delegate made for one of those events fails this cast.
        AddHandler CType(p_element, FrmKundendaten).uebernehmeKundendaten, CType(p_handler, FrmKundendaten.uebernehmeKundendatenEventHandler)
    End Sub

    Friend Sub DetachKundendatenSchreibe(ByVal p_element As Object, ByVal p_handler As Object)
        ' Each Detach here mirrors one Attach above and needs the identical delegate to have any
        ' effect.
        RemoveHandler CType(p_element, FrmKundendaten).schreibeKundendatenInBenutzerDatenbank, CType(p_handler, FrmKundendaten.schreibeKundendatenInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub DetachKundendatenSchreibeListe(ByVal p_element As Object, ByVal p_handler As Object)
        RemoveHandler CType(p_element, FrmKundendaten).schreibeKundendatenListeInBenutzerDatenbank, CType(p_handler, FrmKundendaten.schreibeKundendatenListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub DetachKundendatenUebernehme(ByVal p_element As Object, ByVal p_handler As Object)
        RemoveHandler CType(p_element, FrmKundendaten).uebernehmeKundendaten, CType(p_handler, FrmKundendaten.uebernehmeKundendatenEventHandler)
    End Sub

    Friend Function SerialisiereAnsprechpartnerListe(ByVal p_path As Object, ByVal p_Element As Object, _
        ByVal p_SerialisationType As Galnelio.Helper.XML.enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean

        ' The generic argument fixes the serialized type as List(Of Ansprechpartner), but
        ' p_Element is passed through uncast. DirectCast accepts p_path only if it really is a
        ' String or Nothing, and it converts no other type, so an Integer or a path object throws.
        Return Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Ansprechpartner)).startSerialize(DirectCast(p_path, String), p_Element, p_SerialisationType, p_boOverwrite)
    End Function

    Friend Function CopyAnsprechpartner(ByVal p_element As Object) As Object
        ' Returns the result of Ansprechpartner.Copy as Object; p_element itself is not replaced.
        Return CType(p_element, Galnelio.Kontakt.Ansprechpartner).Copy()
    End Function

    '-----------------------------------------------------------------------------------------------------
    'Sektion Settings
    '-----------------------------------------------------------------------------------------------------

    Friend Sub SetSettingsListViewSortierung(ByVal p_element As Object, ByVal p_Sortierung As Object)
        ' p_Sortierung must be a ListViewSorting instance and is handed to the settings object as
        ' is.
        CType(p_element, Galnelio.Settings).SetListViewSortierung(CType(p_Sortierung, Galnelio.Controls.ListViewSorting))
    End Sub

    Friend Sub CallSaveSettings(ByVal p_element As Object)
        ' No setter in this module calls SaveSettings, so a caller that changes values through
        ' them and wants them saved calls this afterwards.
        CType(p_element, Galnelio.Settings).SaveSettings()
    End Sub

    Friend Sub SetSettingsListViewColumnWidth(ByVal p_element As Object, ByVal p_Spaltenbreite As Object)
        ' Same pattern as the sorting setter, with the value cast to ListViewColumnWidth.
        CType(p_element, Galnelio.Settings).SetListViewColumnWidth(CType(p_Spaltenbreite, Galnelio.Controls.ListViewColumnWidth))
    End Sub

    Friend Sub AttachProgrammSettingHoleLieferant(ByVal p_element As Object, ByVal p_handler As Object)
        ' The handler must be a FrmProgrammSetting.HoleLieferantVonStandortEventHandler instance.
        AddHandler CType(p_element, FrmProgrammSetting).HoleLieferantVonStandort, CType(p_handler, FrmProgrammSetting.HoleLieferantVonStandortEventHandler)
    End Sub

    Friend Function GetSettingsDefaultStandortID(ByVal p_element As Object) As Object
        ' DefaultStandortID comes back boxed as Object, and the caller converts it back to the
        ' property's type.
        Return CType(p_element, Galnelio.Settings).DefaultStandortID
    End Function

    Friend Function CallReadListeFilterWechselrichter() As Object
        ' This and the next member take no argument and return the filter lists as Object.
        Return readListeFilterWechselrichter()
    End Function

    Friend Function CallReadListeFilterPVModule() As Object
        Return readListeFilterPVModule()
    End Function

    Friend Function GetSettingsSchattenfarbeSehrHoch(ByVal p_element As Object) As Color
        ' The five shade-colour getters, from very high to very low sun position, return Color
        ' directly instead of Object. They line up one to one with the first five parameters of
        ' SetzeFarbeinstellungenAusSettings.
        Return CType(p_element, Galnelio.Settings).VerschattungSchattenfarbeSonnenstandSehrHoch
    End Function

    Friend Function GetSettingsSchattenfarbeHoch(ByVal p_element As Object) As Color
        Return CType(p_element, Galnelio.Settings).VerschattungSchattenfarbeSonnenstandHoch
    End Function

    Friend Function GetSettingsSchattenfarbeNormal(ByVal p_element As Object) As Color
        Return CType(p_element, Galnelio.Settings).VerschattungSchattenfarbeSonnenstandNormal
    End Function

    Friend Function GetSettingsSchattenfarbeNiedrig(ByVal p_element As Object) As Color
        Return CType(p_element, Galnelio.Settings).VerschattungSchattenfarbeSonnenstandNiedrig
    End Function

    Friend Function GetSettingsSchattenfarbeSehrNiedrig(ByVal p_element As Object) As Color
        Return CType(p_element, Galnelio.Settings).VerschattungSchattenfarbeSonnenstandSehrNiedrig
    End Function

    Friend Function GetSettingsTexturSchraegdach(ByVal p_element As Object) As Object
        ' The texture comes back as Object; SetzeFarbeinstellungenAusSettings casts it back to
        ' System.Drawing.Image, so the value read here can be passed straight on.
        Return CType(p_element, Galnelio.Settings).TexturSchraegdach
    End Function

    Friend Function GetSettingsTexturVerwendenBeiSchraegdach(ByVal p_element As Object) As Boolean
        ' The flag is read separately from the texture; this getter does not check whether a
        ' texture is set.
        Return CType(p_element, Galnelio.Settings).TexturVerwendenBeiSchraegdach
    End Function

    Friend Function GetSettingsTexturFlachdach(ByVal p_element As Object) As Object
        Return CType(p_element, Galnelio.Settings).TexturFlachdach
    End Function

    Friend Function GetSettingsTexturVerwendenBeiFlachdach(ByVal p_element As Object) As Boolean
        Return CType(p_element, Galnelio.Settings).TexturVerwendenBeiFlachdach
    End Function

    ''' <summary>
    ''' The five Color parameters share one type, so passing them in the wrong order compiles but
    ''' assigns colours to the wrong sun-position bands. Keep the very high to very low order of the
    ''' getters above.
    ''' </summary>
    Friend Sub SetzeFarbeinstellungenAusSettings( _
        ByVal p_element As Object, _
        ByVal p_VerschattungSchattenfarbeSonnenstandSehrHoch As Color, _
        ByVal p_VerschattungSchattenfarbeSonnenstandHoch As Color, _
        ByVal p_VerschattungSchattenfarbeSonnenstandNormal As Color, _
        ByVal p_VerschattungSchattenfarbeSonnenstandNiedrig As Color, _
        ByVal p_VerschattungSchattenfarbeSonnenstandSehrNiedrig As Color, _
        ByVal p_TexturSchraegdach As Object, _
        ByVal p_TexturVerwendenBeiSchraegdach As Boolean, ByVal p_TexturFlachdach As Object, ByVal p_TexturVerwendenBeiFlachdach As Boolean)
        ' A texture of Nothing passes the CType to Image unchanged. Any non-Image object throws
        ' before setzeWerteAusSettings is called, so either all values are handed over or none
        ' are.
        CType(p_element, PVscout.Dachzeichnung.Farbeinstellungen).setzeWerteAusSettings(p_VerschattungSchattenfarbeSonnenstandSehrHoch, p_VerschattungSchattenfarbeSonnenstandHoch, p_VerschattungSchattenfarbeSonnenstandNormal, p_VerschattungSchattenfarbeSonnenstandNiedrig, p_VerschattungSchattenfarbeSonnenstandSehrNiedrig, CType(p_TexturSchraegdach, System.Drawing.Image), p_TexturVerwendenBeiSchraegdach, CType(p_TexturFlachdach, System.Drawing.Image), p_TexturVerwendenBeiFlachdach)
    End Sub

    Friend Function CallInitVerschattung() As Boolean
        ' The Call name differs from its target, appVerschattung, whose Boolean result is passed
        ' through.
        Return appVerschattung()
    End Function

    Friend Function CallAngebotsdatenAktiv() As Boolean
        ' Forwards to ModStyleVerwaltung.AngebotsdatenAktiv without arguments.
        Return ModStyleVerwaltung.AngebotsdatenAktiv()
    End Function

    Friend Function GetSettingsPathToCentralDB(ByVal p_element As Object) As Object
        ' The path is returned whatever value UsePathToCentralDB has, so a caller checks that flag
        ' itself before using it.
        Return CType(p_element, Galnelio.Settings).PathToCentralDB
    End Function

    Friend Function GetSettingsUsePathToCentralDB(ByVal p_element As Object) As Boolean
        Return CType(p_element, Galnelio.Settings).UsePathToCentralDB
    End Function

    '-----------------------------------------------------------------------------------------------------
    'Sektion Anwenderdaten
    '-----------------------------------------------------------------------------------------------------

    Friend Function GetAnwenderdatenLabFirmenname(ByVal p_element As Object) As Object
        ' The Anwenderdaten getters return the form's controls themselves, not their text. A
        ' caller reads the value from the returned object, for example through
        ' GetTextboxTextKeyValue when it is a TextboxDescValueUnit.
        Return CType(p_element, FrmAnwenderdaten).labFirmenname
    End Function

    Friend Function GetTextboxTextKeyValue(ByVal p_element As Object) As Object
        ' p_element must be the TextboxDescValueUnit control, not the form that holds it; passing
        ' the form fails the cast.
        Return CType(p_element, Galnelio.Controls.TextboxDescValueUnit).TextKeyValue
    End Function

    Friend Function GetAnwenderdatenLabAnsprechpartner(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labAnsprechpartner
    End Function

    Friend Function GetAnwenderdatenLabStrasse(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labStrasse
    End Function

    Friend Function GetAnwenderdatenLabPostleitzahl(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labPostleitzahl
    End Function

    Friend Function GetAnwenderdatenLabCity(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labCity
    End Function

    Friend Function GetAnwenderdatenLabCountry(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labCountry
    End Function

    Friend Function GetAnwenderdatenLabPhone(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labPhone
    End Function

    Friend Function GetAnwenderdatenLabFax(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labFax
    End Function

    Friend Function GetAnwenderdatenLabMobile(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labMobile
    End Function

    Friend Function GetAnwenderdatenLabEmail(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labEmail
    End Function

    Friend Function GetAnwenderdatenLabInternetseite(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labInternetseite
    End Function

    Friend Function GetAnwenderdatenLabBankName(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labBankName
    End Function

    Friend Function GetAnwenderdatenLabBLZ(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labBLZ
    End Function

    Friend Function GetAnwenderdatenLabKontoNummer(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labKontoNummer
    End Function

    Friend Function GetAnwenderdatenLabBIC(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labBIC
    End Function

    Friend Function GetAnwenderdatenLabHBR(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labHBR
    End Function

    Friend Function GetAnwenderdatenLabUST(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labUST
    End Function

    Friend Function CallAnwenderdatenGetImage(ByVal p_element As Object) As Object
        ' Unlike the field getters nearby, this calls getImage on the form and returns its result
        ' as Object.
        Return CType(p_element, FrmAnwenderdaten).getImage()
    End Function

    Friend Function GetAnwenderdatenLabIBAN(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labIBAN
    End Function

    Friend Function GetAnwenderdatenLabSteuerNummer(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labSteuerNummer
    End Function

    Friend Function GetAnwenderdatenLabNiederlassungsnummer(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labNiederlassungsnummer
    End Function

    Friend Function CallAnwenderdatenGetLaenderfreigabe(ByVal p_element As Object) As Object
        ' Calls getLaenderfreigabe on the form rather than reading a field.
        Return CType(p_element, FrmAnwenderdaten).getLaenderfreigabe()
    End Function

    Friend Function GetAnwenderdatenLbRabattWechselrichter(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).lbRabattWechselrichter
    End Function

    Friend Function ToDoubleValue(ByVal p_element As Object) As Double
        ' CDbl uses Visual Basic conversion: Nothing gives 0, and a string is parsed with the
        ' current culture, so "12,5" gives 12.5 under a comma-decimal culture. A non-numeric
        ' string throws InvalidCastException.
        Return CDbl(p_element)
    End Function

    Friend Function GetAnwenderdatenLbRabattSpeicher(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).lbRabattSpeicher
    End Function

    Friend Function GetAnwenderdatenLbRabattGestell(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).lbRabattGestell
    End Function

    Friend Function GetAnwenderdatenLbRabattSonstiges(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).lbRabattSonstiges
    End Function

    Friend Function GetAnwenderdatenLbRabattPVModule(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).lbRabattPVModule
    End Function

    Friend Function GetAnwenderdatenLabMWST(ByVal p_element As Object) As Object
        Return CType(p_element, FrmAnwenderdaten).labMWST
    End Function

    Friend Sub SetProjektAnwenderdaten(ByVal p_element As Object, ByVal p_Anwenderdaten As Object)
        ' The cast lets Nothing through, and in that case Nothing is assigned to the project's
        ' Anwenderdaten.
        CType(p_element, Projekt).Anwenderdaten = CType(p_Anwenderdaten, Galnelio.Kontakt.Anwenderdaten)
    End Sub

    Friend Function SerialisiereAnwenderdaten(ByVal p_path As Object, ByVal p_Element As Object, _
        ByVal p_SerialisationType As Galnelio.Helper.XML.enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean

        ' Same serialization path as the contact list, here with the type fixed as Anwenderdaten
        ' and p_Element passed through uncast.
        Return Galnelio.Helper.XML.Serialisation(Of Galnelio.Kontakt.Anwenderdaten).startSerialize(DirectCast(p_path, String), p_Element, p_SerialisationType, p_boOverwrite)
    End Function

    Friend Sub CallReloadDatenbanken()

        ' Reloads through reloadDatenbanken only; the Zenlalio databases have their own call
        ' below, and neither triggers the other here.
        reloadDatenbanken()
    End Sub

    Friend Sub CallReloadZenlalioDatenbanken()
        ' Forwards to ModDatenbankZenlalio without arguments.
        ModDatenbankZenlalio.reloadZenlalioDatenbanken()
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Sektion Proxyserver
    '-----------------------------------------------------------------------------------------------------

    Friend Function GetSettingsProxyServerVerwenden(ByVal p_element As Object) As Boolean
        ' Returns the Boolean directly. The four proxy value getters that follow return Object.
        Return CType(p_element, Galnelio.Settings).ProxyServerVerwenden
    End Function

    Friend Function GetSettingsProxyServerAdresse(ByVal p_element As Object) As Object
        Return CType(p_element, Galnelio.Settings).ProxyServerAdresse
    End Function

    Friend Function GetSettingsProxyServerPort(ByVal p_element As Object) As Object
        Return CType(p_element, Galnelio.Settings).ProxyServerPort
    End Function

    Friend Function GetSettingsProxyServerBenutzer(ByVal p_element As Object) As Object
        Return CType(p_element, Galnelio.Settings).ProxyServerBenutzer
    End Function

    Friend Function GetSettingsProxyServerPasswort(ByVal p_element As Object) As Object
        Return CType(p_element, Galnelio.Settings).ProxyServerPasswort
    End Function

    Friend Function GetProxyServerCbProxyVerwenden(ByVal p_element As Object) As Object
        ' The FrmProxyServer getters return the controls, and the caller moves their values into
        ' the settings through the Set members between them.
        Return CType(p_element, FrmProxyServer).cbProxyVerwenden
    End Function

    Friend Sub SetSettingsProxyServerVerwenden(ByVal p_element As Object, ByVal p_ProxyServerVerwenden As Boolean)
        ' The Boolean is assigned directly, so only p_element is cast.
        CType(p_element, Galnelio.Settings).ProxyServerVerwenden = p_ProxyServerVerwenden
    End Sub

    Friend Function GetProxyServerTbProxyServer(ByVal p_element As Object) As Object
        Return CType(p_element, FrmProxyServer).tbProxyServer
    End Function

    Friend Sub SetSettingsProxyServerAdresse(ByVal p_element As Object, ByVal p_ProxyServerAdresse As Object)
        ' DirectCast requires an actual String, so a value read from a control must already be
        ' converted to text before it is passed in.
        CType(p_element, Galnelio.Settings).ProxyServerAdresse = DirectCast(p_ProxyServerAdresse, String)
    End Sub

    Friend Function GetProxyServerTbProxyServerPort(ByVal p_element As Object) As Object
        Return CType(p_element, FrmProxyServer).tbProxyServerPort
    End Function

    Friend Sub SetSettingsProxyServerPort(ByVal p_element As Object, ByVal p_ProxyServerPort As Object)
        ' The port is stored as a String, so "8080" is accepted while an Integer 8080 fails
        ' DirectCast with InvalidCastException.
        CType(p_element, Galnelio.Settings).ProxyServerPort = DirectCast(p_ProxyServerPort, String)
    End Sub

    Friend Function GetProxyServerTbProxyServerUser(ByVal p_element As Object) As Object
        Return CType(p_element, FrmProxyServer).tbProxyServerUser
    End Function

    Friend Sub SetSettingsProxyServerBenutzer(ByVal p_element As Object, ByVal p_ProxyServerBenutzer As Object)
        ' Same String-only rule as the address and port setters.
        CType(p_element, Galnelio.Settings).ProxyServerBenutzer = DirectCast(p_ProxyServerBenutzer, String)
    End Sub

    Friend Function GetProxyServerTbProxyServerPasswort(ByVal p_element As Object) As Object
        Return CType(p_element, FrmProxyServer).tbProxyServerPasswort
    End Function

    Friend Sub SetSettingsProxyServerPasswort(ByVal p_element As Object, ByVal p_ProxyServerPasswort As Object)
        ' The password is assigned exactly as passed, and this module neither saves nor changes
        ' it.
        CType(p_element, Galnelio.Settings).ProxyServerPasswort = DirectCast(p_ProxyServerPasswort, String)
    End Sub

    Friend Function CallStartProxyServerEinstellungen(ByVal p_element As Object) As Boolean
        ' Passes p_element on untyped and returns the Boolean result unchanged.
        Return startProxyServerEinstellungen(p_element)
    End Function

    '-----------------------------------------------------------------------------------------------------
    'Sektion Update und Lizenz
    '-----------------------------------------------------------------------------------------------------

    Friend Sub CallPerformUpdate(ByVal p_mch As Object, ByVal p_ProgrammUpdate As Boolean, _
        ByVal p_Provider As Object, ByVal p_DatenbankUpdate As Boolean, ByVal p_StandortUpdate As Boolean)

        ' The three Boolean flags are positional and forwarded in the same order, so swapping the
        ' program, database and location flags compiles without error.
        performUpdate(p_mch, p_ProgrammUpdate, p_Provider, p_DatenbankUpdate, p_StandortUpdate)
    End Sub

    Friend Function CallGetLicense() As Object
        ' Returns getLicense's result as Object; the file name comes from the separate call below.
        Return ModMelvaToLizenz.getLicense()
    End Function

    Friend Function CallGetLicenseFileName() As Object
        Return ModMelvaToLizenz.getLicenseFileName()
    End Function

    Friend Function CallGetPfadTempInternetUpdate() As Object
        ' The temporary update path is returned as Object.
        Return ModPfadangaben.getPfadTempInternetUpdate()
    End Function

    Friend Sub AttachInternetUpdateStarteSetup(ByVal p_element As Object, ByVal p_handler As Object)
        ' The handler must be a StarteDasSetupUndBeendeDasProgrammEventHandler instance, and the
        ' same instance is needed later for DetachInternetUpdateStarteSetup.
        AddHandler CType(p_element, FrmInternetUpdate).StarteDasSetupUndBeendeDasProgramm, CType(p_handler, FrmInternetUpdate.StarteDasSetupUndBeendeDasProgrammEventHandler)
    End Sub

    Friend Function CallGetWebProxy() As Object
        ' Returns getWebProxy's result as Object.
        Return getWebProxy()
    End Function

    Friend Sub CallInternetUpdateSetProxy(ByVal p_element As Object, ByVal p_Proxy As Object)
        ' p_Proxy must be a System.Net.WebProxy or Nothing; Nothing passes the cast and goes to
        ' setProxy.
        CType(p_element, FrmInternetUpdate).setProxy(CType(p_Proxy, System.Net.WebProxy))
    End Sub

    Friend Function CallWurdenUpdatesHerrunterGeladen(ByVal p_element As Object) As Boolean
        ' Returns the form's Boolean answer without a cast of the result.
        Return CType(p_element, FrmInternetUpdate).WurdenUpdatesHerrunterGeladen()
    End Function

    Friend Function GetMainMenuBarMI(ByVal p_element As Object) As Object
        ' Returns the form's menuBarMI field as Object.
        Return CType(p_element, FrmMain).menuBarMI
    End Function

    Friend Sub CallPrepareMenueBarNewUpdates(ByVal p_element As Object, ByVal p_mb As Object)
        ' p_mb is cast to Galnelio.Controls.MenuStrip, the type prepareMenueBarNewUpdates expects.
        CType(p_element, FrmMain).prepareMenueBarNewUpdates(CType(p_mb, Galnelio.Controls.MenuStrip))
    End Sub

    Friend Sub CallSetzeStandortListe(ByVal p_element As Object, ByVal p_SListe As Object)
        ' The cast is to UserMainFrame, and p_SListe must be a Galnelio.StandortListe.
        CType(p_element, Galnelio.Controls.Navigation.UserMainFrame).setzeStandortListe(CType(p_SListe, Galnelio.StandortListe))
    End Sub

    Friend Sub DetachInternetUpdateStarteSetup(ByVal p_element As Object, ByVal p_handler As Object)
        ' Has an effect only with the delegate instance that was attached before.
        RemoveHandler CType(p_element, FrmInternetUpdate).StarteDasSetupUndBeendeDasProgramm, CType(p_handler, FrmInternetUpdate.StarteDasSetupUndBeendeDasProgrammEventHandler)
    End Sub

    Friend Sub CallResetLicense()
        ' Forwards to ModMelvaToLizenz.resetLicense without arguments.
        ModMelvaToLizenz.resetLicense()
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Sektion Programm
    '-----------------------------------------------------------------------------------------------------

    Friend Function IsControlDisposed(ByVal p_element As Object) As Boolean
        ' Any form or control works, since the cast is to Control; the result is True once it has
        ' been disposed.
        Return CType(p_element, System.Windows.Forms.Control).IsDisposed
    End Function

    Friend Sub CloseForm(ByVal p_element As Object)
        ' p_element must be a Form; a plain control fails the cast.
        CType(p_element, System.Windows.Forms.Form).Close()
    End Sub

    Friend Function GetSplashScreen() As Object
        ' Returns the module-level g_dlgSplash field without a cast, so the caller decides its
        ' type.
        Return g_dlgSplash
    End Function

    Friend Sub ExitApplication()
        ' Application.Exit returns to the caller, so code after this call still runs before the
        ' message loops end.
        System.Windows.Forms.Application.Exit()
    End Sub

    Friend Function StartProcess(ByVal p_element As Object) As Object
        ' p_element must be a String. The result of Process.Start is returned as Object and can be
        ' Nothing when no new process is started.
        Return System.Diagnostics.Process.Start(DirectCast(p_element, String))
    End Function

End Module
