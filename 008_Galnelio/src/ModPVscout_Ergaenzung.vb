' Module members that only the modrest parts of ModPVscout ask for: the licence and feature checks and
' the standard colours of the navigation steps (ModPVscout.64-66), the local location count's folder listing,
' the live maker IDs of the article catalogues (ModDatenbank*), the main window and project accessors, small
' text, list and database helpers.
Partial Public Module ModPVscout

    ''' <summary>
    ''' The restricted version (the mounting-system version) leaves out design, wiring, storage,
    ''' pricing and economics.
    ''' </summary>
    Private Function istEingeschraenkteVersion() As Boolean
        Return ModMelvaToLizenz.isGestellversionVersion()
    End Function

    ''' <summary>
    ''' The parts-list-only version is the mounting-system version.
    ''' </summary>
    Private Function istNurStuecklistenVersion() As Boolean
        Return ModMelvaToLizenz.isGestellversionVersion()
    End Function

    ''' <summary>
    ''' Without the mounting-system calculation there is no parts list.
    ''' </summary>
    Private Function istOhneStueckliste() As Boolean
        Return Not ModStyleVerwaltung.GestellsystemberechnungAktiv()
    End Function

    Private Function istVerbrauchFreigeschaltet() As Boolean
        Return ModStyleVerwaltung.VerbrauchAktiv()
    End Function

    Private Function istVerbrauchAktiviert() As Boolean
        Return ModStyleVerwaltung.VerbrauchAktiv()
    End Function

    Private Function istSpeicherAktiviert() As Boolean
        Return ModStyleVerwaltung.AkkuAktiv()
    End Function

    Private Function istPreiskalkulationAktiviert() As Boolean
        Return ModStyleVerwaltung.PreiskalkulationAktiv()
    End Function

    ''' <summary>
    ''' Tools and the quick design are shown to the customer only where the quick design is active.
    ''' </summary>
    Private Function checkKundenanzeige() As Boolean
        Return ModStyleVerwaltung.SchnellauslegungAktiv()
    End Function

    Private Function getBannerLink() As String
        Return ""
    End Function

    Private Function getStatusLeisteText() As String
        Return ModMelvaToLizenz.getVersionstyp()
    End Function

    Private Function getStatusLeisteFarbe() As Color
        Return FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen().backColor
    End Function

    Private Function getMenueHintergrundFarbe() As Color
        Return FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen().backColor
    End Function

    Private Function getMenueTextFarbe() As Color
        Return FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen().defaultForeColor
    End Function

    Private Function getMenueAuswahlFarbe() As Color
        Return FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen().highlightBackColor
    End Function

    ''' <summary>
    ''' The names of the entries (files and folders) of a folder; Nothing when the folder is missing.
    ''' </summary>
    Private Function getVerzeichnisStruktur(ByVal p_Pfad As String) As String()
        If Not System.IO.Directory.Exists(p_Pfad) Then Return Nothing
        Return System.IO.Directory.GetFileSystemEntries(p_Pfad).Select(Function(e) System.IO.Path.GetFileName(e)).ToArray()
    End Function

    Private Function istLeererEintrag(ByVal p_Eintrag As String) As Boolean
        Return String.IsNullOrWhiteSpace(p_Eintrag)
    End Function

    ''' <summary>
    ''' Gives each article of a catalogue the maker ID that the live maker list
    ''' (getLive_HerstellerIdDatabase) holds for its maker's name. Without that list, or for a maker
    ''' it does not name, the article keeps its own.
    ''' </summary>
    Public Sub SetzeLive_HerstellerID(Of TypeWithHersteller As Galnelio.Artikel.Artikel)(ByRef p_DbArtikel As List(Of TypeWithHersteller))
        Dim liveHersteller As List(Of Galnelio.Live_HerstellerID) = getLive_HerstellerIdDatabase()
        If liveHersteller Is Nothing OrElse p_DbArtikel Is Nothing Then Return

        For Each einArtikel As Galnelio.Artikel.Artikel In p_DbArtikel
            Dim hersteller As String = einArtikel.Hersteller
            Dim eintrag As Galnelio.Live_HerstellerID = liveHersteller.Find(Function(l) l IsNot Nothing AndAlso String.Equals(l.HerstellerName, hersteller, StringComparison.OrdinalIgnoreCase))
            If eintrag IsNot Nothing Then
                einArtikel.HerstellerID = eintrag.HerstellerID
            End If
        Next
    End Sub

    ''' <summary>
    ''' The main window (g_dlgMain) under the names the module's parts read it by.
    ''' </summary>
    Friend Function getFrmMain() As FrmMain
        Return g_dlgMain
    End Function

    Private Function getDlgMainWithinModule() As FrmMain
        Return g_dlgMain
    End Function

    ''' <summary>
    ''' The hidden texts of the module database export (modPVscout.59). It decodes nothing: the number
    ''' is returned as text.
    ''' </summary>
    Private Function dictSprache(ByVal p_Nummer As Integer) As String
        Return CStr(p_Nummer)
    End Function

    ''' <summary>
    ''' Stands for the decoding of the code's hidden strings (ModDatenbankGarleRen). It decodes nothing:
    ''' the argument is returned as it is.
    ''' </summary>
    Friend Function decryptMySystem(ByVal p_Text As String) As String
        Return p_Text
    End Function

    ''' <summary>
    ''' True for Nothing, an empty text and an empty list.
    ''' </summary>
    Friend Function LeerOderNothing(ByVal p_Wert As Object) As Boolean
        If p_Wert Is Nothing Then Return True
        If TypeOf p_Wert Is String Then Return CStr(p_Wert).Length = 0
        If TypeOf p_Wert Is ICollection Then Return CType(p_Wert, ICollection).Count = 0
        Return False
    End Function

    ''' <summary>
    ''' Appends a field to a line: the separator goes between fields, not before the first field
    ''' of a line (the text may hold the lines before, each ending in a line break).
    ''' </summary>
    Friend Function sepFuegeAnStringAn(ByVal p_Text As String, ByVal p_Anhang As String, ByVal p_Separator As String) As String
        If String.IsNullOrEmpty(p_Text) OrElse p_Text.EndsWith(vbLf) Then Return p_Text & p_Anhang
        Return p_Text & p_Separator & p_Anhang
    End Function

    ''' <summary>
    ''' Whether an article of the databases is available.
    ''' </summary>
    Friend Function istVerfuegbar(ByVal p_Artikel As Galnelio.Artikel.Artikel) As Boolean
        Return p_Artikel IsNot Nothing AndAlso p_Artikel.ArtikelIstVerfuegbar
    End Function

    ''' <summary>
    ''' The folder of the product databases, ending in a separator.
    ''' </summary>
    Friend Function getDatenbankPfad() As String
        Return getPfadDatabaseInklDirectorySeparatorChar()
    End Function

    ''' <summary>
    ''' Writes a database list to its file in the folder given, in the flavour given.
    ''' </summary>
    Friend Function Serialisieren(Of T)(ByVal p_Pfad As String, ByVal p_Objekt As T, ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
        Return Galnelio.Helper.XML.Serialisation(Of T).startSerialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
    End Function

    ''' <summary>
    ''' Used by Galnelio/Abwicklung.New: sets every writable property of p_Objekt
    ''' that carries a DefaultValue attribute to that value (the properties' standard values).
    ''' </summary>
    Public Sub eigenschaftenStandardWerte(Of T)(ByVal p_Objekt As T)
        If p_Objekt Is Nothing Then Return
        For Each l_Eigenschaft As System.ComponentModel.PropertyDescriptor In System.ComponentModel.TypeDescriptor.GetProperties(GetType(T))
            Dim l_Standard = TryCast(l_Eigenschaft.Attributes(GetType(System.ComponentModel.DefaultValueAttribute)), System.ComponentModel.DefaultValueAttribute)
            If l_Standard IsNot Nothing AndAlso Not l_Eigenschaft.IsReadOnly Then l_Eigenschaft.SetValue(p_Objekt, l_Standard.Value)
        Next
    End Sub

    ''' <summary>
    ''' Ob die Stufe einen Modulverteiler hat (ModPVscout.81): wie die Auslegungsseite (UserAuslegung.4)
    ''' prüft, die Stufe besteht und hält mindestens einen Artikel.
    ''' </summary>
    Friend Function modulverteilerExist(ByVal p_Stufe As Galnelio.Auslegung.Stufe.Modulverteiler) As Boolean
        Return p_Stufe IsNot Nothing AndAlso p_Stufe.Items IsNot Nothing AndAlso p_Stufe.Count > 0
    End Function

    ''' <summary>Die Freifläche (und die Dachfläche auf einem Dach) gehört zur Vollversion, wie die Verschattung (ModPVscout.58).</summary>
    Friend Function IstFreiflaecheLizenziert() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Die Zeichenfläche der Seite Dachmaße (der Dachzeichnung im Hauptfenster); ohne Hauptfenster Nothing.</summary>
    Private Function ZeichenflaecheDerDachzeichnung() As Galnelio.Dachzeichnung.RoofElemente
        If g_dlgMain Is Nothing OrElse g_dlgMain.navUserMainFrameUserContainer Is Nothing Then Return Nothing
        Return GetZeichenflaeche(GetZeichnung(g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1))
    End Function

    ''' <summary>
    ''' Setzt die Modulbelegung der Dachzeichnung zurück (ModPVscout.2, wenn sich Aufständerungs- oder
    ''' Modulausrichtungswinkel ändern): ihre Modulfelder und Module fallen weg, wie beim Wechsel des Gestellsystems.
    ''' </summary>
    Private Sub ZuruecksetzenModulbelegung()
        Dim zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente = ZeichenflaecheDerDachzeichnung()
        LoescheModulfelder(zeichenflaeche)
        LoescheBelegung(zeichenflaeche)
    End Sub

    ''' <summary>
    ''' Aktualisiert die Ansicht der Dachzeichnung im Hauptfenster (ModPVscout.2 nach dem Zurücksetzen). Die Zeichnung hält
    ''' eigene Listen (sie schreibt sie beim Verlassen der Seite in die Daten des Dachs): zeigt sie das Dach, leert sie, was
    ''' das Zurücksetzen in seinen Daten geleert hat (Module mit ihren Feldern, Hindernisse), dann zeichnet sie neu.
    ''' </summary>
    Private Sub AktualisiereAnsicht()
        Dim zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente = ZeichenflaecheDerDachzeichnung()
        If zeichenflaeche IsNot Nothing AndAlso AktuelleDachzeichnung IsNot Nothing AndAlso zeichenflaeche.parentRoof.Data Is AktuelleDachzeichnung Then
            ' Erst die Hindernisse: das Zurücksetzen der Module schreibt die Zeichnung in die Daten des Dachs zurück.
            If AktuelleDachzeichnung.ListeDachobjekte IsNot Nothing AndAlso AktuelleDachzeichnung.ListeDachobjekte.Count = 0 Then zeichenflaeche.clearDachobject()
            If AktuelleDachzeichnung.ListePVModule IsNot Nothing AndAlso AktuelleDachzeichnung.ListePVModule.Count = 0 Then ZuruecksetzenModulbelegung()
        End If
        AktualisiereAnsicht(zeichenflaeche)
    End Sub

    ''' <summary>Ob die Stufe einen DC-Freischalter hat, nach derselben Regel.</summary>
    Friend Function freischalterExist(ByVal p_Stufe As Galnelio.Auslegung.Stufe.Freischalter) As Boolean
        Return p_Stufe IsNot Nothing AndAlso p_Stufe.Items IsNot Nothing AndAlso p_Stufe.Count > 0
    End Function

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.10, GetWechselrichterTypCombo):
    ''' der erste aktive Wechselrichter der Datenbank mit diesem Typ (eine Kopie, wie getWechselrichterAusDB),
    ''' Nothing, wenn sie keinen führt.
    ''' </summary>
    Public Function getWechselrichter(ByVal p_Typ As String) As Galnelio.Artikel.Wechselrichter
        Dim liste As List(Of PVscout.Artikel.Wechselrichter) = getWechselrichterDatabase()
        If liste Is Nothing Then Return Nothing
        For Each wr As PVscout.Artikel.Wechselrichter In liste
            If wr IsNot Nothing AndAlso wr.Aktiv AndAlso wr.Typ = p_Typ Then Return CType(wr.Clone(), PVscout.Artikel.Wechselrichter)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserPVGeneratorInfo, updateInfos): das Dach der Auslegung mit
    ''' dieser ID aus getDachInfoListe (Nothing, wenn es keines gibt).
    ''' </summary>
    Public Function getDachInfo(ByVal p_DachID As Integer) As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo
        If getDachInfoListe() Is Nothing Then Return Nothing
        Return getDachInfoListe().Find(Function(d) d.DachID = p_DachID)
    End Function

    ''' <summary>
    ''' Die Einstrahlung, bei der die Auslegung die Grenzwerte der Stränge rechnet (UserPVGeneratorInfo): die
    ''' Kombinationssuche rechnet mit 1000 W/m² (UebergabeParamKombinationMehrereDaecher), die kleinste und die
    ''' größte sind dieselbe.
    ''' </summary>
    Public Function getMinBestrahlungsstaerke() As Decimal?
        Return 1000D
    End Function

    Public Function getMaxBestrahlungsstaerke() As Decimal?
        Return 1000D
    End Function

    ''' <summary>
    ''' Ob ein Modul für die Gestellauswahl gilt (UserGestellsystemVelterex.3): ein PV-Modul mit Länge und Breite.
    ''' </summary>
    Public Function istModulGueltig(ByVal p_Modul As Object) As Boolean
        Dim modul As Galnelio.Artikel.PVModul = TryCast(p_Modul, Galnelio.Artikel.PVModul)
        Return modul IsNot Nothing AndAlso modul.Laenge_mm > 0 AndAlso modul.Breite_mm > 0
    End Function

End Module
