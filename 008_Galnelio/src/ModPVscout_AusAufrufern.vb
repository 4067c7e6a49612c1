Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Berechnung.Elektrik.Lastprofil

' Module members that the live parts of ModPVscout (41 and up, PVscout/ModPVscout*, Module.Main) call;
' they hold no product data.
Partial Public Module ModPVscout

#Region "Wechselrichter-Gruppen (getAuslegungsVariante, IstKacoWR)"

    ' Each inverter group is a list of models as the SolarEdge, Sungrow and KACO
    ' checks hold them ("Hersteller, Variante, Bezeichnung"); these groups have no model list here, so no
    ' inverter falls in them until one is filled in.
    Private Function istWechselrichterInGruppe(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter, ByVal p_Liste As List(Of String)) As Boolean
        If p_Wechselrichter Is Nothing Then Return False
        Return p_Liste.Contains(p_Wechselrichter.Hersteller & ", " & p_Wechselrichter.Variante & ", " & p_Wechselrichter.Bezeichnung)
    End Function

    Public Function IsMtpWr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsSMAWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is3Fase4000Wr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is1Fase3000UndAccuroWr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is3Fase5000Wr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is1Fase2000UndAccuroWr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is1Fase2200Bis5000Wr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsFroniusSymoWExWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsxtraINoneWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsDiehlM151253WR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsBenningWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function Is1Fase1000Bis1800UndAccuroWr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsKostalWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsITMpowerWR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsKostalWR2(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsXtraflex22Wr(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsViessmannVitovalorPV3WR(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsHPFuseNew(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

    Public Function IsKostalWR3(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return istWechselrichterInGruppe(p_Wechselrichter, New List(Of String))
    End Function

#End Region

#Region "Auslegung (ModPVscout.43-47, PVscout/ModPVscout.8)"

    ' The load profile the roof-area estimate runs with, the project's one.
    Private Function getLastprofilDataAbschaetzung(ByVal p_Bearbeitet As Boolean) As Lastprofil_Data
        Return getAktuellenLastgang(p_Bearbeitet)
    End Function

    ' The load profile read for the design, the project's current one.
    Private Function LastprofilAuslesen(ByVal p_Bearbeitet As Boolean) As Object
        Return getAktuellenLastgang(p_Bearbeitet)
    End Function

    ' The article databases the design reads are loaded before it runs.
    Private Sub PVKomponenten_vorbereitenFuerBerechnung()
        getWechselrichterDatabase()
        getAkkuDatabase()
        getModulverteilerDatabase()
        getDCOptimizerDatabase()
    End Sub

    ' The self-consumption load curve is computed when the project asks for it
    ' (Einstellungen.KonsistenzlastgangErzwingen); nothing forces it from outside the project.
    Private Function isKonsistenzlastgangErzwungen() As Boolean
        Return False
    End Function

    ' The load curve simulation runs when the consumption part is unlocked.
    Private Function isKonsistenzlastgangAktiv() As Boolean
        Return ModStyleVerwaltung.VerbrauchAktiv()
    End Function

    ' The storage simulation runs in this thread (no scaling threads, no debug run).
    Private Function isNotMultiThreadHochskallieren_AndIsNotPVSpeicherBerechnungDebug() As Boolean
        Return True
    End Function

    ' The project's load curve is kept before the combinations are scaled, with
    ' the factor the caller names; the project holds it (LastprofilImported).
    Private Sub LastgangMitHochskalieren_sichern(ByVal p_Erzwingen As Boolean, ByVal p_Faktor As Integer)
        If g_projekt Is Nothing Then Return
        Dim lastgang As Lastprofil_Data = getAktuellenLastgang(True)
        If lastgang IsNot Nothing AndAlso (p_Erzwingen OrElse g_projekt.LastprofilImported Is Nothing) Then
            g_projekt.LastprofilImported = lastgang
        End If
    End Sub

    ' A storage can be placed for a combination when every inverter of it takes
    ' a storage (hybrid, or combinable storage listed).
    Private Function speicherPlatzierbarFurAlleWRInDerKombination(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        For Each vw As Auslegung.Verschaltung In p_Kombination.getVerschaltungen(False)
            If vw.Wechselrichter Is Nothing Then Return False
            If Not (vw.Wechselrichter.IstHybrid OrElse (DirectCast(vw.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher IsNot Nothing AndAlso DirectCast(vw.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher.Count > 0)) Then Return False
        Next
        Return True
    End Function

    ' Keeps at most p_Max combinations, the first ones of the sorted list.
    Private Function KomProSegment(ByVal p_Kombinationen As Galnelio.Auslegung.Kombination.DataList, ByVal p_Max As Integer) As Galnelio.Auslegung.Kombination.DataList
        Dim ergebnis As New Galnelio.Auslegung.Kombination.DataList
        If p_Kombinationen Is Nothing Then Return ergebnis
        For Each kombi As Galnelio.Auslegung.Kombination.Data In p_Kombinationen.getKombinationen()
            If ergebnis.getKombinationen().Count >= p_Max Then Exit For
            ergebnis.Add(kombi)
        Next
        Return ergebnis
    End Function

    ' The first article of the DC optimizer database whose article number is
    ' p_Artikelnummer; with "" the first one there is.
    Private Function getAnyArtikel(ByVal p_Artikelnummer As String) As Object
        Dim liste As List(Of Galnelio.Artikel.DCOptimizer) = getDCOptimizerDatabase()
        If liste Is Nothing Then Return Nothing
        For Each optimierer As Galnelio.Artikel.DCOptimizer In liste
            If String.IsNullOrEmpty(p_Artikelnummer) OrElse optimierer.ArtNr = p_Artikelnummer Then Return optimierer
        Next
        Return Nothing
    End Function

    ' The DC optimizer search of the design (DCOptimierer) takes any optimizer
    ' article of the database for these inverters.
    Private Function ArtikelSuchen(ByVal p_Artikelnummer As String) As Object
        Return getAnyArtikel(p_Artikelnummer)
    End Function

    ' The optimizers of the database of the type the inverter filter names.
    Public Function getElektrikIDCOptimierer(ByVal p_Typ As Galnelio.Typ.SolarEdgeDCOptimizertyp) As List(Of IDCOptimierer)
        Dim ergebnis As New List(Of IDCOptimierer)
        Dim liste As List(Of Galnelio.Artikel.DCOptimizer) = getDCOptimizerDatabase()
        If liste Is Nothing Then Return ergebnis
        For Each optimierer As Galnelio.Artikel.DCOptimizer In liste
            If TypeOf optimierer Is IDCOptimierer AndAlso (p_Typ Is Nothing OrElse optimierer.Typ = p_Typ.TextKey) Then ergebnis.Add(DirectCast(CObj(optimierer), IDCOptimierer))
        Next
        Return ergebnis
    End Function

    ' The plug connectors of the database (the Y-plug list) for the design.
    Public Function getElektrikIVerbindung() As List(Of IVerbindung)
        If getYSteckerDatabase() Is Nothing Then Return Nothing
        Return getYSteckerDatabase().ConvertAll(Of IVerbindung)(Function(v) DirectCast(CObj(v), IVerbindung))
    End Function

    ' The combinations the design search finds for the hand-over parameters. The
    ' multi-roof search has no source here; each roof (DachInfo) goes through the program's own search of
    ' technically sensible combinations (Galnelio.Verschaltung.calcKombinationen: strings per MPP tracker,
    ' voltage and current limits at the design temperatures, sizing ratio), its terminals carry the roof
    ' (InterneVerschaltungsIndex: the key under which the adopted combination files the roof's strings,
    ' DaecherListe.getStrangIndex), and combination k of the design joins combination k of every roof (a
    ' roof with fewer its last one), each with that roof's tilt and orientation (Kombination.KonvertToDataList),
    ' so that every combination takes the modules of all roofs.
    Private Function getKombinationen(ByVal p_Parameter As Object) As Galnelio.Auslegung.Kombination.DataList
        Dim ergebnis As New Galnelio.Auslegung.Kombination.DataList
        Dim parameter As MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen = CType(p_Parameter, MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen)
        If parameter Is Nothing OrElse parameter.m_ListeDachInfo Is Nothing OrElse parameter.m_Wechselrichter Is Nothing Then Return ergebnis
        Dim listeWR As New List(Of PVscout.Artikel.Wechselrichter)
        For Each wr As IWechselrichter In parameter.m_Wechselrichter
            If TypeOf wr Is PVscout.Artikel.Wechselrichter Then listeWR.Add(DirectCast(wr, PVscout.Artikel.Wechselrichter))
        Next
        Dim cosPhi As Decimal = 1D
        If g_projekt IsNot Nothing AndAlso g_projekt.FilterWechselrichter IsNot Nothing Then cosPhi = g_projekt.FilterWechselrichter.Leistungsfaktor_CosPhi
        Dim kombinationenJeDach As New List(Of KeyValuePair(Of MehrereDaecher.UebergabeParameter.DachInfo, List(Of Galnelio.Kombination)))
        Dim anzahl As Integer = 0
        For Each dach As MehrereDaecher.UebergabeParameter.DachInfo In parameter.m_ListeDachInfo
            Dim liste As Galnelio.KombinationListe = Galnelio.Verschaltung.calcKombinationen(dach.AnzahlModule, CType(dach.IPVModul, Galnelio.Artikel.PVModul), listeWR, Nothing, Nothing, dach.Neigung, dach.Ausrichtung,
                                                                                    CDec(parameter.m_minLeistungsverhaeltinss_prozent), CDec(parameter.m_maxLeistungsverhaeltinss_prozent),
                                                                                    CDec(parameter.m_minTemperatur_gradFuerLeerlauf), CDec(parameter.m_maxTemperatur_grad), 230D,
                                                                                    parameter.m_DCFreischaterVerwenden, parameter.m_SymmetrischeEinspeisungErforderlich, dach.DachID,
                                                                                    Not parameter.m_PhasenSchieflastACseitigignorieren, False, CDec(parameter.m_MaximaleSchwelleACSchieflast_kVA), cosPhi, CDec(parameter.m_Einstrahlung_W_pro_qm))
            If liste Is Nothing OrElse liste.getKombinationen(dach.DachID) Is Nothing OrElse liste.getKombinationen(dach.DachID).Count = 0 Then Continue For
            For Each kombi As Galnelio.Kombination In liste.getKombinationen(dach.DachID)
                For Each ver As Galnelio.Verschaltung In kombi.Verschaltungen
                    For Each klemme As Datentypen.Anschlussklemme In ver.Anschlussklemmenliste.ToArray()
                        If klemme IsNot Nothing Then klemme.InterneVerschaltungsIndex = g_projekt.Dachzeichnung.getStrangIndex(0, dach.DachID)
                    Next
                Next
            Next
            kombinationenJeDach.Add(New KeyValuePair(Of MehrereDaecher.UebergabeParameter.DachInfo, List(Of Galnelio.Kombination))(dach, liste.getKombinationen(dach.DachID)))
            anzahl = Math.Max(anzahl, liste.getKombinationen(dach.DachID).Count)
        Next
        For k As Integer = 0 To anzahl - 1
            Dim verbunden As New Galnelio.Auslegung.Kombination.Data
            For Each jeDach As KeyValuePair(Of MehrereDaecher.UebergabeParameter.DachInfo, List(Of Galnelio.Kombination)) In kombinationenJeDach
                Dim teil As Galnelio.Auslegung.Kombination.Data = jeDach.Value(Math.Min(k, jeDach.Value.Count - 1)).KonvertToDataList(jeDach.Key.Neigung, jeDach.Key.Ausrichtung)
                For i As Integer = 0 To teil.getVerschaltungen(False).Count - 1
                    verbunden.addVerschaltung(teil.getVerschaltungen(False)(i), teil.m_listVerschaltungenWieOft(i))
                Next
            Next
            ergebnis.Add(verbunden)
        Next
        Return ergebnis
    End Function

    ' The project's DC optimizer setting, as its inverter filter holds it.
    Private Function getDCOptimizerEinstellung(ByVal p_Projekt As Projekt) As Galnelio.Typ.SolarEdgeDCOptimizertyp
        If p_Projekt Is Nothing OrElse p_Projekt.FilterWechselrichter Is Nothing Then Return Nothing
        Return p_Projekt.FilterWechselrichter.DCOptimizerTyp
    End Function

    ' The SolarEdge optimizer type of a setting (the setting is that type).
    Private Function getSolarEdgeDCOptimizertyp(ByVal p_Einstellung As Galnelio.Typ.SolarEdgeDCOptimizertyp) As Galnelio.Typ.SolarEdgeDCOptimizertyp
        Return p_Einstellung
    End Function

    ' Sorts by line losses, the smaller first (as CompareKombiNachSpeicherUndLV
    ' names it).
    Private Function CompareKombiNachLV(ByVal x As Object, ByVal y As Object) As Integer
        Return getLinienverlusteSkaliert(x).CompareTo(getLinienverlusteSkaliert(y))
    End Function

    ' The line losses of a combination, scaled to its power: the part of the
    ' power the combination does not bring to the grid (1 - yield ratio), from its own performance ratio.
    Private Function getLinienverlusteSkaliert(ByVal p_Kombination As Object) As Double
        Return 100 - DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data).getPerformanceRatio_Prozent(False)
    End Function

    ' The annual yield of a combination in kWh on the roof it stands on.
    Private Function getJahresertrag(ByVal p_Kombination As Object, ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, ByVal p_Dach As Object) As Double
        Return DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data).getJahresertrag_kWh(p_Schalter1, p_Schalter2, getAbriegelungsfaktor())
    End Function

    ' Whether the user picked the combination himself (it was edited by hand).
    Private Function istKombinationManuellGewaehlt() As Boolean
        If g_projekt Is Nothing OrElse g_projekt.Kombination Is Nothing OrElse g_projekt.Kombination.getKombinationen().Count = 0 Then Return False
        Return g_projekt.Kombination(0).ManuellBearbeitet
    End Function

    ' The storage comparison and the retrofit are project settings of the storage
    ' design; the project holds no such choice, so neither applies.
    Private Function istSpeicherVergleich() As Boolean
        Return False
    End Function

    Private Function istNachruestung() As Boolean
        Return False
    End Function

    ' The grid connection limit of the design in kW; no limit is set (0 = none).
    Private Function getMaxAnschlussleistung_kW() As Decimal
        Return 0
    End Function

    ' Inverters of several makers may be mixed unless a setting forbids it;
    ' none does.
    Private Function WechselrichterHerstellerMischen() As Boolean
        Return True
    End Function

#End Region

#Region "Bewertung (ModPVscout.71)"

    ' The new rating is not switched on anywhere, so the classic one counts.
    Private Function NeueBewertungAktiviert() As Boolean
        Return False
    End Function

    ' The classic rating of a storage combination is the energy it uses itself
    ' (direct use plus storage) in kWh a year, which getBewertungsZahl then puts per Ah of the battery.
    Private Function getBewertungszahlKlassisch(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_Schalter As Boolean) As Double
        Return p_Kombination.DirektVerbrauch_kWh
    End Function

    Private Function getBewertungszahlNeu(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Double
        Return getBewertungszahlKlassisch(p_Kombination, False)
    End Function

#End Region

#Region "Stückliste (ModPVscout.52, PVscout/ModPVscout.9)"

    ' The project as the print and the parts list read it.
    Private Function getProjektDruck(ByVal p_Projekt As Projekt, ByVal p_DachID As Integer, ByVal p_KombiIndex As Integer, ByVal p_MitStueckliste As Boolean) As Projekt
        Return p_Projekt
    End Function

    ' The language the program shows.
    Private Function getAktuelleSprache() As String
        Return g_SettingsApplication.getDefaultSprache()
    End Function

    ' The project's parts list, which the parts-list view then shows
    ' (one BillOfMaterials over all roofs and fields, as the view's delegate and the export take it),
    ' with the rows changed by hand (getGesamteStueckliste).
    Private Function GetBillOfMaterialFromDBAndSchreibeSieAuf(ByVal p_Projekt As Projekt, ByVal p_Sprache As String, ByVal p_AnzahlDatenbanken As Integer) As Object
        If p_Projekt Is Nothing Then Return Nothing
        Return p_Projekt.getGesamteStueckliste(-1, -1, False)
    End Function

    ' The maker's name as the parts list shows it (the text it is held under).
    Private Function getHerstellerName(ByVal p_Hersteller As Object) As String
        If p_Hersteller Is Nothing Then Return ""
        Return p_Hersteller.ToString()
    End Function

#End Region

#Region "Dach (ModPVscout.63, 69, 70, PVscout/ModPVscout.3, Module.Main)"

    ' Shows a roof (Nothing: the selected one) in the roof view.
    Private Sub showDach(ByVal p_Dach As Object)
        aktualisiereDachAnzeige()
    End Sub

    ' The roof list and drawing of the main window are shown anew.
    Private Sub aktualisiereDachAnzeige()
        If getDlgMainWithinModule() IsNot Nothing Then getDlgMainWithinModule().Refresh()
    End Sub

    ' Shows the roof drawing with that number (the drawing data were just set).
    Private Sub aktualisiereAnzeige(ByVal p_DachID As Integer)
        setzeSelektiertesDachID(p_DachID)
        aktualisiereDachAnzeige()
    End Sub

    ' The roof table shows the roof with that number (the selected one); the page
    ' shown takes it as on entering it.
    Private Sub SetDachTabelle(ByVal p_DachID As Integer)
        setzeSelektiertesDachID(p_DachID)
        Dim seite As Galnelio.Navigation.IControlUserMainFrame = TryCast(g_dlgMain.AktivesModul, Galnelio.Navigation.IControlUserMainFrame)
        If seite Is Nothing Then Return
        seite.setDeaktiv()
        seite.setAktiv()
    End Sub

    ' The roof selection shows the roof of that name.
    Private Sub AktualisiereDachAuswahl(ByVal p_Dachname As String)
        If g_projekt Is Nothing OrElse g_projekt.Daecherliste Is Nothing Then Return
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = g_projekt.Daecherliste.getDachzeichnung(p_Dachname)
        If dach IsNot Nothing Then setzeSelektiertesDachID(dach.ID)
        aktualisiereDachAnzeige()
    End Sub

    ' The roof drawing a roof-drawing view (the sender) shows.
    Private Function getDachZeichnung(ByVal sender As Object) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        If TypeOf sender Is GUI.PVGenerator.UserDachZeichnung Then Return DirectCast(sender, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.DatenZeichnung
        Return Nothing
    End Function

    Private Function HoleDachzeichnung(ByVal sender As Object) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Return getDachZeichnung(sender)
    End Function

#End Region

#Region "Ereignisse (ModPVscout.63)"

    ' Set while a project is being read, so that the change handlers wait.
    Private bisDatenLesen As Boolean

    ' Whether change events are to be ignored now (while data are read).
    Private Function NoEvents() As Boolean
        Return bisDatenLesen
    End Function

#End Region

#Region "Standort (ModPVscout.56)"

    ' The height above sea level the site computation gave (a number as text or
    ' value), as the number the site screen shows.
    Private Function jf(ByVal p_Wert As Object) As Decimal
        Dim wert As Decimal
        If p_Wert IsNot Nothing AndAlso Decimal.TryParse(p_Wert.ToString(), wert) Then Return wert
        Return 0
    End Function

#End Region

#Region "Aufmaß-Import (PVscout/Module.Main)"

    ' The module outline at the origin the survey holds (Gartedor.Projekt
    ' .ausrichtungszuNullpunkt), its width along X and its height along Y in millimetres.
    Private Function GetAusrichtungZuNullpunktRechteck(ByVal p_Ausrichtung As System.Drawing.Rectangle) As System.Drawing.Rectangle
        Return p_Ausrichtung
    End Function

    Private Function GetAusrichtungZuNullpunktX_mm(ByVal p_Ausrichtung As System.Drawing.Rectangle) As Decimal
        Return p_Ausrichtung.Width
    End Function

    Private Function GetAusrichtungZuNullpunktY_mm(ByVal p_Ausrichtung As System.Drawing.Rectangle) As Decimal
        Return p_Ausrichtung.Height
    End Function

#End Region

#Region "Konstanten, Wetter, Lastprofil (ModPVscout.44, 47)"

    ' The tolerances a default site is created with. The site does not read
    ' them (Standort.New), and no value is given anywhere: held values, 0 until set.
    Public Class Constant
        Public Shared ToleranzZielstandort As Decimal
    End Class

    ' Loads the site's irradiance frequencies and temperatures that the storage
    ' simulation reads (m_EinstrahlungsHaeufigkeitenarray, m_Temperatrurarray).
    Private Class WetterdatenEinstrahlHaeufigkeit
        Public Shared Sub getArray()
            m_EinstrahlungsHaeufigkeitenarray = getEinstrahlungsHaeufigkeitenarray()
            m_Temperatrurarray = getTemperatrurarray()
        End Sub
    End Class

    ' The customer demand of the project: the name of the load profile it uses
    ' (the standard profile chosen; "" when none).
    Private Class kooKundenbedarf
        Public Shared Function aktLoadProfile(ByVal p_Projekt As Projekt) As String
            If p_Projekt Is Nothing OrElse p_Projekt.Lastprofil_StandardGewaehlt Is Nothing Then Return String.Empty
            Return p_Projekt.Lastprofil_StandardGewaehlt
        End Function
    End Class

    ' The load profile data the self-consumption curve and the combinations are
    ' computed with, the project's current (edited) load curve.
    Private Class ModLastprofilVorbereitung
        Public Shared Function vorbereiteLastprofildatenFuerKonsistenzlastgangspeicherUndKombinationErzeugen(ByVal p_Bearbeitet As Boolean) As Object
            Return getAktuellenLastgang(p_Bearbeitet)
        End Function
    End Class

#End Region

#Region "Test- und Firmendaten (ModPVscout.63)"

    ' The test run's project (bev): created once, holding an empty project
    ' until one is saved into it.
    Private Class TestProjektDaten
        Public Projekt As Projekt
    End Class

    Private TestProjekt As TestProjektDaten

    Private Sub initTestProjekt(ByVal p_Index As Integer)
        TestProjekt = New TestProjektDaten
    End Sub

    Private Sub SaveTestProjekt(ByVal p_Test As TestProjektDaten, ByVal p_Projekt As Projekt)
        p_Test.Projekt = p_Projekt
    End Sub

    ' Adds an entry to a list of the project's references.
    Private Sub WizardListeAddItem(ByVal p_Liste As Object, ByVal p_Item As Object, ByVal p_Auswaehlen As Boolean, ByVal p_Anzeigen As Boolean)
        If TypeOf p_Liste Is IList Then DirectCast(p_Liste, IList).Add(p_Item)
    End Sub

    ' Hands the roof's state (the roof drawing) to the view's function.
    Private Sub setzeDachStatus(ByVal func As Object, ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_Projekt As Projekt)
        If func IsNot Nothing Then execute(func, p_Dach)
    End Sub

    ' Drops the company settings held, before they are read anew.
    Private Sub destroyFirmenENV()
        c_FirmenEinstellungen = Nothing
    End Sub

#End Region

#Region "Projekt, Gestell, Anschlussplan (ModPVscout.56, 58, 59, 61, 69)"

    ' When the mounting-system window opens, it takes the roof, module and
    ' system of the project and lists the makers (setAktiv), and the formats it cannot lay are
    ' marked in the status (as when it closes).
    Private Sub initFrmGestellsystem(ByVal p_frm As Object)
        CallSetAktiv(p_frm)
        SetFormatStatus(p_frm, Nothing)
    End Sub

    ' The name the output is saved under, built from the file name (as the caller
    ' says: its current file name without the extension).
    Private Function GetZeitPunktDerIstAusgabeName(ByVal p_Name As String) As String
        Return p_Name
    End Function

    ' The wirings of the project without coverage (of their fuse); none is kept
    ' anywhere, so the list is empty.
    Private Function getVerschaltungenOhneDeckungList(ByVal p_ID As Object) As List(Of Galnelio.Auslegung.Verschaltung)
        Return New List(Of Galnelio.Auslegung.Verschaltung)
    End Function

    ' The AC connection plan is shown anew (the main window is redrawn).
    Private Sub fm_AktualisiereAnschlussplan()
        If getDlgMainWithinModule() IsNot Nothing Then getDlgMainWithinModule().Refresh()
    End Sub

    ' The roof's shading objects are set from the project's roofs (the other
    ' roofs of the list as they stand); the roof list holds them, so the roof is shown anew.
    Private Sub setzeVerschattungen(ByVal p_Daecher As Object, ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        aktualisiereDachAnzeige()
    End Sub

#End Region

#Region "Generatordaten der Dachzeichnung (PVscout/ModPVscout.3)"

    ' The generator data the roof-drawing view works with: the data set it was
    ' initialised with, the roof drawing handed over last (with the title the menu shows) and its label.
    Private Class GeneratorDialog
        Public Daten As Object
        Public Bezeichnung As String = String.Empty
        Public Dachzeichnung As GeneratorDach

        Public Sub Initialisieren(ByVal p_Daten As Object)
            Daten = p_Daten
        End Sub
    End Class

    ' A roof drawing as the roof-drawing menu shows it, under its name as title.
    Private Class GeneratorDach
        Public Daten As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Public Titel As String = String.Empty
    End Class

    Private g_dlgGenerator As New GeneratorDialog

    ' The generator data a new drawing starts with, a new roof drawing's data.
    Private ReadOnly Property StandardGeneratorDaten As Object
        Get
            Return New PVscout.Dachzeichnung.DatenDachzeichnung
        End Get
    End Property

    ' The roof drawing of the view becomes the generator's drawing and is handed,
    ' with the project, to the view's function (UserDachZeichnung.schreibeWerte takes sender and project).
    Private Sub UebertrageGeneratorDaten(ByVal func As Object, ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_Projekt As Projekt)
        If p_Dach Is Nothing Then
            g_dlgGenerator.Dachzeichnung = Nothing
        Else
            g_dlgGenerator.Dachzeichnung = New GeneratorDach With {.Daten = p_Dach, .Titel = p_Dach.Name}
        End If
        If func IsNot Nothing Then execute(func, p_Dach, p_Projekt)
    End Sub

    ' The string-wiring page, when shown, asks the main window for its data
    ' (FrmMain.eventGeneratorDatenHolen); its function gets the project, whose first combination it wires
    ' on the current roof (InvokeStrangverschaltungSchreibeWerte, ModPVscout.82).
    Private Sub g_dlgMain_eventGeneratorDatenHolen(ByVal sender As Object, ByVal func As GUI.Auslegung.UserStrangverschaltung.schreibeWerte)
        If g_projekt Is Nothing Then Exit Sub
        InvokeStrangverschaltungSchreibeWerte(func, sender, g_projekt)
    End Sub

#End Region

#Region "Stückliste, Speichern, Datenbanken (PVscout/ModPVscout.9, 46, 58, ModPVscout_Datenbanken)"

    ' The parts-list print and its preview hand the project's parts list to the
    ' parts-list export (starteStuecklistenExport, the full list, not the order list).
    Private Sub startBillOfMatierialsExport(ByVal p_Projekt As Projekt, ByVal p_Vorschau As Boolean, ByVal p_Bestellliste As Boolean, ByVal p_Schalter As Boolean, ByVal p_MitPreisen As Boolean)
        If p_Projekt Is Nothing Then Return
        starteStuecklistenExport(p_Bestellliste)
    End Sub

    ' Used by getNennleistungMsgObjekt: whether the AC side limits the PV power; the
    ' project holds no such choice, so the DC side is reported.
    Friend Function JaNein(ByVal p_Projekt As Projekt) As Boolean
        Return False
    End Function

    ' Saves the project's design (its combinations) under the project's key
    ' in the folder given, in the form given.
    Private Class Auslegungsdaten
        Public Shared Sub SpeichernAuslegung(ByVal p_Pfad As String, ByVal p_Key As Object, ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType, ByVal p_Ueberschreiben As Boolean)
            If g_projekt Is Nothing OrElse g_projekt.Auslegung Is Nothing Then Return
            Galnelio.Helper.XML.Serialisation(Of Galnelio.Auslegung.Kombination.DataList).startSerialize(IO.Path.Combine(p_Pfad, CStr(p_Key)), g_projekt.Auslegung, p_Typ, True)
        End Sub
    End Class

    ' The raw site data of an ID that the project site database does not hold
    ' (a location entered by hand): its record nearest to the project's coordinates, measured as
    ' getAngenaeherteRohdatenAusDB measures (which itself cannot be called here: it looks the ID up again).
    Private Function getWolfRohdaten(ByVal p_KompletteID As String) As Object
        If g_projekt Is Nothing OrElse g_projekt.Standort Is Nothing OrElse Database_StandorteProjekt Is Nothing OrElse Database_StandorteProjekt.RohdatenListe Is Nothing Then Return Nothing
        Dim res As ALVAVEL.Ertrag.Rohdaten = Nothing
        For Each avl In Database_StandorteProjekt.RohdatenListe
            If res Is Nothing OrElse Math.Pow(g_projekt.Standort.Latitude - avl.Latitude, 2) + Math.Pow(g_projekt.Standort.Longitude - avl.Longitude, 2) _
                                   < Math.Pow(g_projekt.Standort.Latitude - res.Latitude, 2) + Math.Pow(g_projekt.Standort.Longitude - res.Longitude, 2) Then res = avl
        Next
        Return res
    End Function

    ' The article of the DC optimizer database of a model (its type text).
    Private Class DatabaseAktualisieren
        Private Shared m_Instanz As New DatabaseAktualisieren

        Public Shared Function getInstance() As DatabaseAktualisieren
            Return m_Instanz
        End Function

        Public Function getArtikelByModel(ByVal p_Model As Object) As Object
            If p_Model Is Nothing OrElse getDCOptimizerDatabase() Is Nothing Then Return Nothing
            For Each optimierer As Galnelio.Artikel.DCOptimizer In getDCOptimizerDatabase()
                If optimierer.Typ = p_Model.ToString() Then Return optimierer
            Next
            Return Nothing
        End Function
    End Class

#End Region

#Region "Verkabelung (ModPVscout.55)"

    ' The loss of a cable route in percent of the string's power per metre of
    ' route (the caller sets its length to 1 m): at the module's MPP, P_V / P = I·R / U with the route's
    ' resistance (both conductors) and the string voltage of the modules at that tracker.
    Private Function calcEnergieverluste_ProzentproMeterinkWh(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Strecke As Galnelio.Auslegung.Verkabelung.Strecke, ByVal p_startId As Object, ByVal p_endId As Object, ByVal p_Temperaturen As List(Of Double), ByVal p_Einstrahlung As List(Of Integer), ByVal p_Index As Integer) As Double
        If p_Verschaltung Is Nothing OrElse p_Strecke Is Nothing Then Return 0
        Dim modul As Galnelio.Artikel.PVModul = p_Verschaltung.getPVModulAnMPPT(p_Index)
        If modul Is Nothing Then Return 0
        Dim spannung_V As Double = CDbl(modul.Umpp_V) * p_Verschaltung.getModuleProStringAmMPPT(p_Index)
        If spannung_V <= 0 Then Return 0
        Return CDbl(modul.Impp_A) * CDbl(p_Strecke.getWiderstand_Ohm()) / spannung_V * 100
    End Function

#End Region

#Region "Anzeige- und Funktionsschalter der Seiten (GUI/Auslegung, GUI/PVSpeicher, Gestellsystem-Seiten)"

    ' Switches of the pages that no setting holds; held values, False (as .NET
    ' gives them) until set: the new page design, the dimensioning filter and the grid-protection check of
    ' the inverter filter, the extended view of the rewiring, the colour marking of the storage list, the
    ' expert mode of the mounting-system pages.
    Public NewGUIDesign As Boolean
    Public ExpertenModus As Boolean
    Private m_DimensionierungsfilterAktiv As Boolean
    Private m_NetzschutzpruefungAktiv As Boolean
    Private m_ErweiterteAnsicht As Boolean
    Private m_FarbmarkierungAktiv As Boolean

    Public Function istDimensionierungsfilterAktiv() As Boolean
        Return m_DimensionierungsfilterAktiv
    End Function

    Public Function istNetzschutzpruefungAktiv() As Boolean
        Return m_NetzschutzpruefungAktiv
    End Function

    Public Function isErweiterteAnsicht() As Boolean
        Return m_ErweiterteAnsicht
    End Function

    ' Used by GUI/Auslegung/UserAuslegungAlternative.2.vb: the colour of a marked
    ' value (red, as the storage list marks it); the manufacturer-neutral view, which hides the
    ' battery's maker and name: a held switch, off (False) as no setting holds it.
    Public Function getMarkierungsfarbe() As System.Drawing.Color
        Return System.Drawing.Color.Red
    End Function

    Private m_Herstellerneutral As Boolean

    Public Function isHerstellerneutral() As Boolean
        Return m_Herstellerneutral
    End Function

    Public Function isFarbmarkierungAktiv() As Boolean
        Return m_FarbmarkierungAktiv
    End Function

    ' The inverter filter is shown on the design page (no setting hides it).
    Public Function zeigeWechselrichterFilter() As Boolean
        Return True
    End Function

    ' The monitoring of the rewiring follows the monitoring switch of the style.
    Public Function isMonitorAktiv() As Boolean
        Return ModStyleVerwaltung.MonitoringAktiv()
    End Function

    ' The pages are built once the main window exists.
    Public Function isGuiInitialisiert() As Boolean
        Return getDlgMainWithinModule() IsNot Nothing
    End Function

    ' The project holds a storage (storage articles are chosen for it).
    Public Function istSpeicherImProjekt() As Boolean
        Return g_projekt IsNot Nothing AndAlso g_projekt.GewaehltePVSpeicherArtikelnummern IsNot Nothing AndAlso g_projekt.GewaehltePVSpeicherArtikelnummern.Count > 0
    End Function

    ' Storage is chosen together with inverter packages when the package
    ' database holds any.
    Public Function istWechselrichterpaketAuswahl() As Boolean
        Return getWechselrichterpakete() IsNot Nothing AndAlso getWechselrichterpakete().Count > 0
    End Function

    ' Monthly values of the yield are there when the site's irradiance
    ' frequencies are; daily values are not held.
    Public Function isMonatswerteVerfuegbar() As Boolean
        Return getEinstrahlungsHaeufigkeitenarray() IsNot Nothing
    End Function

    Public Function isTageswerteVerfuegbar() As Boolean
        Return False
    End Function

    ' The target load curve the storage presentation shows, the project's one.
    Public Function getELZielLastgang(ByVal p_Bearbeitet As Boolean) As Object
        Return getAktuellenLastgang(p_Bearbeitet)
    End Function

    ' The window of the inverter database keeps no size of its own; nothing to store.
    Public Sub StoreDimensions()
    End Sub

    ' Used by Zenlalio's mounting-system page: the standard height of a stand; no value
    ' is given anywhere: 0 until set.
    Public StandardAufstaenderungHoehe As Integer

    Public Function getStandardAufstaenderungHoehe() As Integer
        Return StandardAufstaenderungHoehe
    End Function

    ' Used by Obrotor's mounting-system page, which reads the region of the project's
    ' postcode otherwise: the postcode region, the first digit of the customer's postcode; 0 without one.
    Public Function getRegion() As Integer
        If g_projekt Is Nothing OrElse g_projekt.getKunde() Is Nothing Then Return 0
        Dim plz As String = g_projekt.getKunde().PLZ
        If String.IsNullOrEmpty(plz) OrElse Not Char.IsDigit(plz(0)) Then Return 0
        Return CInt(Char.GetNumericValue(plz(0)))
    End Function

    ' The texts of the storage pages in the set language.
    Public ReadOnly lang As New Sprachtexte

    Public Class Sprachtexte
        Public Function trans(ByVal p_Text As String) As String
            Return PVscout.Sprache.Sprache.getText(p_Text)
        End Function
    End Class

    ' The display that a storage calculation runs (the wait cursor of the main
    ' window from Starten to Beenden).
    Public Class BerechnungsAnzeige
        Public Sub Starten()
            If getDlgMainWithinModule() IsNot Nothing Then getDlgMainWithinModule().Cursor = System.Windows.Forms.Cursors.WaitCursor
        End Sub

        Public Sub Beenden()
            If getDlgMainWithinModule() IsNot Nothing Then getDlgMainWithinModule().Cursor = System.Windows.Forms.Cursors.Default
        End Sub
    End Class

    Private ReadOnly m_BerechnungsAnzeige As New BerechnungsAnzeige

    Public Function getBerechnungsAnzeige() As BerechnungsAnzeige
        Return m_BerechnungsAnzeige
    End Function

    ' The licence switches the pages ask for. They read the licence state the
    ' licence code holds (full version only with a valid licence); nothing is unlocked without one.
    Public Class ModulLizenz
        Public ReadOnly Property ZiegelRasterFreigeschaltet As Boolean
            Get
                Return Galnelio.Lizenz.LizenzInfo.istVollversion() AndAlso ModStyleVerwaltung.ZiegelRasterAktiv()
            End Get
        End Property

        Public Function isZusatzFunktionEnabled(ByVal p_Funktion As ZusatzFunktion) As Boolean
            Return Galnelio.Lizenz.LizenzInfo.istVollversion()
        End Function
    End Class

    Public ReadOnly g_modulare_lizenz As New ModulLizenz

    Public Function getLizenz() As ModulLizenz
        Return g_modulare_lizenz
    End Function

#End Region

#Region "Diagramme und Modulverteiler (GUI/Auslegung, GUI/PVSpeicher, Galnelio/Verschaltung.8)"

    ' The smallest module distributor of the database that takes the strings of
    ' one distributor (its inputs); Nothing when none does. The distributors hold no mirrored variant.
    Public Function getGeeignetenModulverteiler(ByVal p_Strangzahl As Integer, ByVal p_Gespiegelt As Boolean, ByVal p_Schalter As Boolean) As Object
        Dim geeignet As PVscout.Artikel.Modulverteiler = Nothing
        If getModulverteilerDatabase() Is Nothing Then Return Nothing
        For Each verteiler As PVscout.Artikel.Modulverteiler In getModulverteilerDatabase()
            If verteiler.anzahlEingaenge < p_Strangzahl Then Continue For
            If geeignet Is Nothing OrElse verteiler.anzahlEingaenge < geeignet.anzahlEingaenge Then geeignet = verteiler
        Next
        Return geeignet
    End Function

    ' The monthly distribution of the yield as a bar picture of the size given:
    ' each month's share of the year, in proportion to the site's monthly mean irradiance.
    Public Function GetDiagrammMonatsverteilungDesErtrages(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer) As System.Drawing.Image
        Dim werte(11) As Double
        If g_projekt IsNot Nothing AndAlso g_projekt.Standort IsNot Nothing AndAlso g_projekt.Standort.EingangsdatenEinstrahlungMonatsmittel_W IsNot Nothing Then
            For i As Integer = 0 To Math.Min(11, g_projekt.Standort.EingangsdatenEinstrahlungMonatsmittel_W.Length - 1)
                werte(i) = CDbl(g_projekt.Standort.EingangsdatenEinstrahlungMonatsmittel_W(i))
            Next
        End If
        Return zeichneBalkendiagramm(p_Breite, p_Hoehe, werte)
    End Function

    ' How a combination's energy is used, as a pie picture of the size given:
    ' used directly, fed into the grid, lost in the storage.
    Public Function GetDiagrammPiechart(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer, ByVal p_Kombination As Object, ByVal p_Schalter As Boolean) As System.Drawing.Image
        Return GetDiagrammEigenverbrauch(p_Breite, p_Hoehe, p_Kombination, p_Schalter)
    End Function

    Public Function GetDiagrammEigenverbrauch(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer, ByVal p_Kombination As Object, ByVal p_Schalter As Boolean) As System.Drawing.Image
        Dim werte As Double() = {0, 0, 0}
        If TypeOf p_Kombination Is Galnelio.Auslegung.Kombination.Data Then
            Dim kombi As Galnelio.Auslegung.Kombination.Data = DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data)
            werte = New Double() {kombi.DirektVerbrauch_kWh, kombi.EingespeistNetz_kWh, kombi.SpeicherVerluste_kWh}
        End If
        Return zeichneKreisdiagramm(p_Breite, p_Hoehe, werte)
    End Function

    Private ReadOnly c_DiagrammFarben As System.Drawing.Color() = {System.Drawing.Color.SteelBlue, System.Drawing.Color.Orange, System.Drawing.Color.Gray}

    Private Function zeichneBalkendiagramm(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer, ByVal p_Werte As Double()) As System.Drawing.Image
        Dim bild As New System.Drawing.Bitmap(Math.Max(1, p_Breite), Math.Max(1, p_Hoehe))
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild)
            g.Clear(System.Drawing.Color.White)
            Dim max As Double = 0
            For Each wert As Double In p_Werte
                max = Math.Max(max, wert)
            Next
            If max <= 0 Then Return bild
            Dim balkenBreite As Single = CSng(bild.Width / p_Werte.Length)
            For i As Integer = 0 To p_Werte.Length - 1
                Dim hoehe As Single = CSng(p_Werte(i) / max * (bild.Height - 2))
                g.FillRectangle(System.Drawing.Brushes.SteelBlue, i * balkenBreite + 1, bild.Height - hoehe, Math.Max(1, balkenBreite - 2), hoehe)
            Next
        End Using
        Return bild
    End Function

    Private Function zeichneKreisdiagramm(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer, ByVal p_Werte As Double()) As System.Drawing.Image
        Dim bild As New System.Drawing.Bitmap(Math.Max(1, p_Breite), Math.Max(1, p_Hoehe))
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild)
            g.Clear(System.Drawing.Color.White)
            Dim summe As Double = 0
            For Each wert As Double In p_Werte
                summe += Math.Max(0, wert)
            Next
            If summe <= 0 Then Return bild
            Dim seite As Integer = Math.Max(1, Math.Min(bild.Width, bild.Height) - 2)
            Dim kreis As New System.Drawing.Rectangle((bild.Width - seite) \ 2, (bild.Height - seite) \ 2, seite, seite)
            Dim start As Single = -90
            For i As Integer = 0 To p_Werte.Length - 1
                Dim winkel As Single = CSng(Math.Max(0, p_Werte(i)) / summe * 360)
                Using pinsel As New System.Drawing.SolidBrush(c_DiagrammFarben(i Mod c_DiagrammFarben.Length))
                    g.FillPie(pinsel, kreis, start, winkel)
                End Using
                start += winkel
            Next
        End Using
        Return bild
    End Function

#End Region

#Region "Erweiterungen (ModPVscout.45, 63)"

    ' Used by ModPVscout.45 (the synthetic load profile of the project, CType(..., Profil)
    ' .GetLastprofil(Jahresverbrauch)): the load curve of that profile from the load-curve database for
    ' the project's data year, scaled to the annual consumption; Nothing when the database has none.
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetLastprofil(ByVal p_Profil As Galnelio.Berechnung.Elektrik.Lastprofil.Profil, ByVal p_Jahresverbrauch_kWh As Decimal) As Lastprofil_Data
        Dim jahr As String = String.Empty
        If g_projekt IsNot Nothing AndAlso g_projekt.Lastprofil_Datenjahr IsNot Nothing Then jahr = g_projekt.Lastprofil_Datenjahr
        Dim lastgang As Lastprofil_Data = getLastgangAusDB(p_Profil, jahr)
        If lastgang Is Nothing Then Return Nothing
        Return lastgang.skalieren(CDbl(p_Jahresverbrauch_kWh))
    End Function

    ' Used by ModPVscout.63 (a reference to a roof area with the drawing's tag and window
    ' handle): the roof drawing control of the view, whose handle the reference keeps.
    <System.Runtime.CompilerServices.Extension()>
    Public Function getTag(ByVal p_Ansicht As GUI.PVGenerator.UserDachZeichnung) As System.Windows.Forms.Control
        If p_Ansicht Is Nothing Then Return Nothing
        Return p_Ansicht.Dachzeichnung
    End Function

#End Region

End Module

' Used by GUI/UserFilterWechselrichter (ZusatzFunktion.EINSPEISE_REGELUNG): the additional
' functions a licence may unlock.
Public Enum ZusatzFunktion
    EINSPEISE_REGELUNG
End Enum
