Partial Public Class Projekt

    ' 342538: Werte, die Equals fuer die Projektspeicherung vergleicht.
    Private m_EinheitsTypAzimutAbstand As String
    Private m_MindestError As String
    Private m_MindestAbstandWarnung As String

    ' Die Verschattung älterer Projektdateien (Typ, Skalierung, Azimut), wie ReadXml sie liest (gehalten).
    Private VerschattungTyp As String
    Private VerschattungSkalierung As String
    Private VerschattungAzimuth As String

    ''' <summary>
    ''' Die Stueckliste des Speichers, wie ReadXml sie aus dem Element "SpeicherStueckliste" liest.
    ''' </summary>
    Public Property BillofMaterialsSpeicher As Galnelio.Stueckliste.BillOfMaterialsListe

    ''' <summary>Die Zelltechnologie des Moduls des gewählten Dachs, die ModPVscout.5 den Gestellen von Zenlalio und elmenia gibt (ohne Modul: die erste).</summary>
    Public Function getTechnologie() As Galnelio.Typ.Zellen
        If Me.Modul Is Nothing Then Return Nothing
        Return Me.Modul.Technologie
    End Function

    ' Werte, die die Screens, die Auslegung und die Ausdrucke am Projekt setzen und lesen und die
    ' das Projekt für sie hält.

    ''' <summary>Die Performance Ratio, mit der der Wechselrichterfilter rechnet (Faktor, 0: nicht gesetzt).</summary>
    Public Property PerformanceRatio As Decimal

    ''' <summary>Die Spalten des Auftrags, wie der Wechselrichterfilter sie prüft.</summary>
    Public Property Auftragsnummer As Integer
    Public Property Auftragsposition As Integer

    Public Property Ueberdimensionierung As Boolean
    Public Property Stromspeicher As String
    Public Property mit_HT_ST As Boolean
    Public Property isBodenanlage As Boolean
    Public Property Speicherkapazitaet As Decimal
    Public Property AnzahlStraenge As Integer
    Public Property SpeicherFoerderung As Boolean
    Public Property Nulleinspeisung As Boolean
    Public Property Stromverbrauchsdeckung As Decimal
    Public Property Versorgungsgrad As Decimal

    ''' <summary>Die Vorgaben der Speicherdimensionierung (Abweichung und WeNr in Prozent).</summary>
    Public Property Dimensionieren As Boolean
    Public Property Abweichung As Decimal
    Public Property WeNr As Decimal

    ''' <summary>Lade-Wirkungsgrad und Entladetiefe des Speichers in Prozent, wie die Speicherpräsentation sie liest.</summary>
    Public m_Ladewirkungsgrad As Decimal
    Public m_Entladetiefe As Decimal

    ''' <summary>Die Vorgaben der Satellitenberechnung und der Akkuleistung (in Prozent).</summary>
    Public Property Satellitenberechnung As Boolean
    Public Property SatellitenAbschaltursache As Decimal
    Public Property AkkuLeistungUebereinstimmung As Decimal

    ''' <summary>Der Faktor, mit dem das Lastprofil skaliert wird.</summary>
    Public Property Lastgangfaktor As Decimal = 1D

    ''' <summary>Die Leistungsgrenzen der Wechselrichter, die Blindleistung liefern.</summary>
    Public Property MinLeisgungsBlindleistung As Decimal
    Public Property MaxLeisgungsBlindleistung As Decimal
    Public Property RestMaxLeisgungsBlindleistung As Decimal

    Public Property FacReduc9PZ As Decimal

    ''' <summary>Auflast und Gebäude für die Statik.</summary>
    Public Property AuflastBerechnen As Boolean
    Public Property Auflast_kN_pro_m2 As Decimal
    Public Property MaxAuflast As Decimal
    Public Property StatikAktiv As Boolean
    Public Property Gebaeudehoehe As Decimal
    Public Property Gebaeudebreite As Decimal
    Public Property IsWandhaken As Boolean
    Public Property IstFlachdach As Boolean
    Public Property Bearbeitungsstand As Integer
    Public Property Sonnenazimuth_Grad As Decimal
    Public Property VerschattungBerechnet As Boolean
    Public Property g_gk As Boolean

    ' Used by Renvotro TritonSuedAufstaenderung.5.vb EigengewichtProModulflaeche: the
    ' project's roof covering with its area weight, held (0 until set).
    Public Class Eindeckungsdaten
        Public Property Flaechengewicht As Decimal
    End Class
    Public Property Dacheindeckung As New Eindeckungsdaten

    ' Used by UserStandort.2.vb saveGK: whether the site lies on an island or on the coast.
    Public Class Standortlage
        Public Property istAktiv As Boolean
    End Class
    Public Property g_Insel As New Standortlage
    Public Property g_Kueste As New Standortlage

    ''' <summary>Die Ballastberechnung des Velterex-Gestells.</summary>
    Public Property VelterexBallastBerechnet As Boolean
    Public Property VelterexFlaechenlast As Decimal
    Public Property VelterexBallast As Decimal

    ''' <summary>Ob seit dem Laden eine der Datenbanken geändert wurde.</summary>
    Public Property ModuldatenbankGeaendert As Boolean
    Public Property WechselrichterdatenbankGeaendert As Boolean
    Public Property ArtikeldatenbankGeaendert As Boolean

    ''' <summary>Der Hintergrundprozess der laufenden Auslegung.</summary>
    Public Property BackgroundWorker_Auslegung As System.ComponentModel.BackgroundWorker

    ''' <summary>Die Kombinationen der manuellen Nachverschaltung und der Speicherauswahl.</summary>
    Public Property ManuelleKombinationen As New Galnelio.Auslegung.Kombination.DataList
    Public Property PvSpeicherKombinationen As Galnelio.Auslegung.Kombination.DataList
    Public Property NachverschaltungKombinationLISTE As Galnelio.Auslegung.Kombination.DataList
    Public Property NachverschaltungKombination As Galnelio.Auslegung.Kombination.Data
    Public Property DataList_withOption As Galnelio.Auslegung.Kombination.DataList

    ''' <summary>Ergebnisse der Berechnung, die beim Zurücksetzen der Kombinationen verworfen werden.</summary>
    Public Property Ergebnisse As Object
    Public Property Ausruestung As Object
    Public Property Ertrag As Object
    Public Property Verschaltung As Object
    Public Property Bedarfsliste As Object
    Public Property ProjektAuswahl As Object

    ''' <summary>
    ''' Die Einstellungen der Auslegung, die das Projekt hält: Konsistenzlastgang erzwingen, ob die
    ''' Speicherkapazitäten erweitert sind, und die Vorgaben, die es aus dem Wechselrichterfilter liest
    ''' (Einspeiseregelung, SolarEdge-DC-Optimierer) und aus der Einspeisebegrenzung.
    ''' </summary>
    Public Class AuslegungsEinstellungen

        Private ReadOnly m_Projekt As Projekt

        Public Sub New(ByVal p_Projekt As Projekt)
            m_Projekt = p_Projekt
        End Sub

        Public Property KonsistenzlastgangErzwingen As Boolean
        ' Used by GUI/Auslegung/UserAuslegung.3.vb: whether the yield is computed EEG-conform; off until set.
        Public Property isEEGKonform As Boolean
        Public Property SpeicherKapazitaetenErweitert As Galnelio.Typ.EntscheidungErweitert

        Public ReadOnly Property Einspeiseregelung As Galnelio.Typ.Einspeiseregelung
            Get
                If m_Projekt.FilterWechselrichter Is Nothing Then Return Nothing
                Return m_Projekt.FilterWechselrichter.Einspeiseregelung
            End Get
        End Property

        Public ReadOnly Property EinspeiseregelungAktiv As Boolean
            Get
                Return m_Projekt.EinspeisebegrenzungAktiv
            End Get
        End Property

        Public ReadOnly Property OptimiereVorgabe_SolarEdge_DCOptimiererTyp As Galnelio.Typ.SolarEdgeDCOptimizertyp
            Get
                If m_Projekt.FilterWechselrichter Is Nothing Then Return Nothing
                Return m_Projekt.FilterWechselrichter.DCOptimizerTyp
            End Get
        End Property

        ''' <summary>Die Einspeisebegrenzung der Ertragsberechnung: die Einspeiseregelung.</summary>
        Public ReadOnly Property Einspeiisebegrenzung As Galnelio.Typ.Einspeiseregelung
            Get
                Return Einspeiseregelung
            End Get
        End Property

        Public ReadOnly Property DCOptimiererTyp As Galnelio.Typ.SolarEdgeDCOptimizertyp
            Get
                Return OptimiereVorgabe_SolarEdge_DCOptimiererTyp
            End Get
        End Property

    End Class

    Private m_Einstellungen As AuslegungsEinstellungen

    ''' <summary>Die Einstellungen der Auslegung (beim ersten Lesen angelegt).</summary>
    Public ReadOnly Property Einstellungen() As AuslegungsEinstellungen
        Get
            If m_Einstellungen Is Nothing Then m_Einstellungen = New AuslegungsEinstellungen(Me)
            Return m_Einstellungen
        End Get
    End Property

    ''' <summary>Die elektrischen Vorgaben der Auslegung (DC-Optimierer): die Einstellungen der Auslegung.</summary>
    Public ReadOnly Property Elektrik() As AuslegungsEinstellungen
        Get
            Return Einstellungen
        End Get
    End Property

    ''' <summary>Die Vorgaben der Ertragsberechnung (Einspeisebegrenzung): die Einstellungen der Auslegung.</summary>
    Public Function getOptionsErtragsberechnung() As AuslegungsEinstellungen
        Return Einstellungen
    End Function

    ''' <summary>Die Stücklisten, die die Druckauswahl prüft.</summary>
    Public Property BillOfMaterials As Galnelio.Stueckliste.BillOfMaterials
    Public Property CustomBillOfMaterialOrganizerARP As Galnelio.Stueckliste.BillOfMaterials

    ''' <summary>Der Protokollschreiber für die Fehler der Stücklistenberechnung.</summary>
    Private Shared ReadOnly logger As New Galnelio.Log.Logger

    ''' <summary>Die tiefste und die höchste Modultemperatur der Auslegung (TemperaturMin/TemperaturMax).</summary>
    Private Function GibMinimaleTemperatur() As Decimal
        Return TemperaturMin
    End Function

    Private Function GibMaximaleTemperatur() As Decimal
        Return TemperaturMax
    End Function

    ''' <summary>Das (aktive) Wechselrichter-/Speicherpaket mit der Artikelnummer aus der Datenbank; Nothing ohne.</summary>
    Private Function GibSpeicherpaket(ByVal p_Artikelnummer As String) As PVscout.Artikel.Wechselrichterpaket
        Return ModPVscout.getWechselrichterpakete(p_Artikelnummer)
    End Function

    ''' <summary>Der Speicher mit der Artikelnummer aus der Akku-Datenbank; Nothing ohne.</summary>
    Private Function GibPvSpeicher(ByVal p_Artikelnummer As String) As Galnelio.Artikel.PvSpeicher
        Dim liste As List(Of Galnelio.Artikel.PvSpeicher) = ModPVscout.getAkkuDatabase()
        If liste Is Nothing Then Return Nothing
        For Each speicher As Galnelio.Artikel.PvSpeicher In liste
            If speicher.Artikelnummer = p_Artikelnummer Then Return speicher
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Die Peripherie (Stelle der DC-Kette: PV, MV1, YST, MV2, DCF, WR), an der eine Kabelstrecke
    ''' beginnt (Von) oder endet (Nach): die gemeinsame Instanz des Index, mit der die Strecke sie hält.
    ''' </summary>
    Private Shared Function getPerepherie(ByVal p_Index As Galnelio.Typ.PerepherieIndex) As Galnelio.Typ.PerepherieIndex
        Return p_Index
    End Function

    ''' <summary>Die Fehlerart der Meldungen, die beim Einlesen automatisch entstehen (Schlüssel).</summary>
    Private Const cst_Fehler_automatisch As String = "cst_Fehler_automatisch"

    ''' <summary>
    ''' Die Fehlermeldung beim Einlesen einer Projektdatei: sie geht mit Titel, Fehlerart und Text
    ''' ins Fehlerprotokoll.
    ''' </summary>
    Private NotInheritable Class GlobalServiceManager

        Private Sub New()
        End Sub

        Public Shared ReadOnly ExceptionMgr As New ExceptionManager

        Public Class ExceptionManager
            Public Sub CreateException(ByVal p_Titel As String, ByVal p_Art As String, ByVal p_Text As String)
                Galnelio.Log.Log.Add(p_Titel & " (" & p_Art & "): " & p_Text)
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' Die Dachausrichtung, die ein Dach ohne Ausrichtung in der Projektdatei bekommt: die
    ''' Vorgabe der Programmeinstellungen (defaultDachAusrichtung, in Grad); ohne Zahl dort 0 (Süden).
    ''' </summary>
    Public Shared ReadOnly Property ausrichtung_default As Single
        Get
            Dim wert As Single
            If ModPVscout.g_SettingsApplication IsNot Nothing AndAlso Single.TryParse(ModPVscout.g_SettingsApplication.defaultDachAusrichtung, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, wert) Then
                Return wert
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Der Verbrauch des Projekts, wie die Speicherauswahl ihn liest: SpeicherDaten.Eigenverbrauchsanteil
    ''' ist der Eigenverbrauchswert des Lastprofils in Prozent (Lastprofil_EigenverbrauchWert).
    ''' </summary>
    Public Class VerbrauchDaten

        Private ReadOnly m_Projekt As Projekt

        Public Sub New(ByVal p_Projekt As Projekt)
            m_Projekt = p_Projekt
        End Sub

        Public ReadOnly Property SpeicherDaten As VerbrauchDaten
            Get
                Return Me
            End Get
        End Property

        Public Property Eigenverbrauchsanteil As Decimal
            Get
                Return m_Projekt.Lastprofil_EigenverbrauchWert
            End Get
            Set(value As Decimal)
                m_Projekt.Lastprofil_EigenverbrauchWert = value
            End Set
        End Property

    End Class

    Public ReadOnly Property Verbrauch() As VerbrauchDaten
        Get
            Return New VerbrauchDaten(Me)
        End Get
    End Property


    ' ---- Members used by the callers named at each ----

    ' ModPVscout.19.vb OpenProject: whether the project needs the location, weather or module
    ' database to open; set by nothing yet, so an opened project needs none of them.
    Public Property BenoetigtStandortdatenbank As Boolean
    Public Property BenoetigtWetterdaten As Boolean
    Public Property BenoetigtModuldatenbank As Boolean

    ' ModPVscout.18.vb: whether the project holds a roof list with project infos, roof templates or
    ' visualisations; the project holds none of these lists.
    Public Function hatDaecherliste_ProjektInfos() As Boolean
        Return False
    End Function

    Public Function hatDachzeichnungenListePrototypen() As Boolean
        Return False
    End Function

    Public Function hatVisualisierungenListe() As Boolean
        Return False
    End Function

    ' ModPVscout.18.vb: the project's roof list handed to the main window.
    Public Function getDaecherliste_ProjektInfos() As Object
        Return Daecherliste
    End Function

    ' ModPVscout.17.vb: the project data are marked as changed now.
    Public Sub Projektdaten_Aktualisieren()
        If Projektdaten IsNot Nothing Then Projektdaten.DatumAenderung = Now
    End Sub

    ' ModPVscout.15/.37: a holder of the roof drawing being edited (the generator's, the current environment's).
    Public Class Dachzeichnungshalter
        Public Property Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Public Sub setDachzeichnung(ByVal p_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            Dachzeichnung = p_Dachzeichnung
        End Sub
    End Class
    Public Property Generator As New Dachzeichnungshalter
    Public Property aktuelleUmgebung As New Dachzeichnungshalter

    ' Projekt.8.vb Equals: the minimum roof pitch, compared by its value; Nothing until set.
    Public Class Mindestwert
        Public Property Wert As Decimal
    End Class
    Private m_MindestDachneigung As Mindestwert

    ' Projekt.8.vb isPrintable: the selected layout with its counts of parallel and serial rows
    ' (strings side by side and modules in a string, of the chosen combination's first wiring);
    ' Nothing until a layout is chosen, so the project is not printable before.
    Public Class Reihenanzahl
        Public Property Anzahl As Integer
    End Class
    Public Class Auslegungsauswahl
        Public Property IsReihenParallel As New Reihenanzahl
        Public Property IsReihenSeriell As New Reihenanzahl
    End Class
    Public ReadOnly Property SelectedAuslegung As Auslegungsauswahl
        Get
            If Kombination Is Nothing OrElse Kombination.getKombination(0) Is Nothing OrElse Kombination.getKombination(0).getVerschaltungen(False).Count = 0 Then Return Nothing
            Dim l_Klemme As Galnelio.Auslegung.Anschlussklemme.Data = Kombination.getKombination(0).getVerschaltungen(False)(0).ArrAnschlussklemmen.ArrAnschlussklemmen(0)
            Return New Auslegungsauswahl With {.IsReihenParallel = New Reihenanzahl With {.Anzahl = l_Klemme.AnzStrings}, .IsReihenSeriell = New Reihenanzahl With {.Anzahl = l_Klemme.AnzModuleProString}}
        End Get
    End Property

    ' Projekt.2.vb (older RallaTix files): the key of the end piece among the rack's temporary
    ' article numbers; a key, so it holds its own name.
    Public Const ArtNr_MPT_Endstueck As String = "ArtNr_MPT_Endstueck"

    ' Galnelio/Verschaltung.11.vb: the project's roof variant, counted in systems (one per
    ' roof drawing) ...
    Public Class Dachvariantendaten
        Public Property AnzahlSysteme As Integer
    End Class
    Public ReadOnly Property Dachvariante As Dachvariantendaten
        Get
            Return New Dachvariantendaten With {.AnzahlSysteme = Daecherliste.Count}
        End Get
    End Property

    ' ... and the factor the power ratio is divided by: one per system.
    Public Function berechneFaktoren() As Decimal
        Return Dachvariante.AnzahlSysteme
    End Function

    ' ModPVscout.55.vb: the configuration the yield files are read from: the database
    ' folder and the registry sub key (none named in the code).
    Public Class Konfiguration
        Public ReadOnly Property DatenbankOrdner As String
            Get
                Return ModPfadangaben.getPfadDatabase()
            End Get
        End Property
        Public Property registrySubOrder As String = String.Empty
        ' GUI/Auslegung/UserAuslegungAlternative.2.vb: the calculation mode handed to
        ' Kombination.Data.getLeistungsverhaeltnis (which reads none); Nothing, the default mode.
        Public Shared ReadOnly Property BerechnungsmodusKonfiguration As Object
            Get
                Return Nothing
            End Get
        End Property
    End Class
    Public ReadOnly Property MyConfig As New Konfiguration

    ' PVscout/ModPVscout.11.vb: the module type chosen for the project; Nothing until chosen.
    Public Class Modulauswahl
        Public Property ModulTyp As String
    End Class
    Public Property PVModulAuswahl As Modulauswahl

    ' ModPVScout.46.vb: no design was found; the project keeps no warning list of its
    ' own, the caller shows the status message.
    Public Shared Sub addWarnings()
    End Sub

    ' ModPVscout.45.vb: the chosen load profile as its XML text; empty until set.
    Public Property LastprofilDaten As String

    ' ModPVscout.58.vb: the key the design data are saved under (the project's ID, empty while
    ' the project data hold none, as ProjektID without project data) and the result of a complete
    ' calculation (Nothing until one was made).
    Public ReadOnly Property Key As String
        Get
            Return If(ProjektID, String.Empty)
        End Get
    End Property
    Public Property BerechnungKomplett As Object

    ' PVscout/ModPVscout.9.vb: the bill of materials of direct entry for a roof and
    ' field is the project's bill of materials of that roof and field with the rows changed by hand.
    Public Function getDirektEingabeStuecklisteByID(ByVal p_DachID As Integer, ByVal p_FeldID As Integer, Optional ByVal p_recalc As Boolean = False) As Galnelio.Stueckliste.BillOfMaterials
        Return getGesamteStueckliste(p_DachID, p_FeldID, p_recalc)
    End Function

    ' GUI/Auslegung/UserAuslegungAlternative.4.vb: the design alternatives the project
    ' holds; set to Nothing once one is adopted.
    Private m_AuslegungsAlternativen As Object
    Public Sub setAuslegungsAlternativen(ByVal p_Alternativen As Object)
        m_AuslegungsAlternativen = p_Alternativen
    End Sub

    ' GUI/ACAnschlussplan/UserACAnschlussplan.2.vb: the planning variant, its name and the
    ' AC plan it plans; Nothing until a variant is made.
    Public Class Planungsvariantendaten
        Public Property Name As String = String.Empty
        Public Property ACAnschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan
    End Class
    Public Property Planungsvariante As Planungsvariantendaten

    ' ModPVscout.63.vb: the references of the roof areas handed to the wizard list,
    ' each with the roof drawing's tag and window handle.
    Public Class DachFlächenReferenceItem
        Public Property Tag As Object
        Public Property Handle As Object
        Public Sub New(ByVal p_Tag As Object, ByVal p_Handle As Object)
            Tag = p_Tag
            Handle = p_Handle
        End Sub
    End Class
    Public ReadOnly Property Bazreferences As New List(Of DachFlächenReferenceItem)

    ' UserGestellsystemObrotor.2.vb: the project's postcode with its load region; the
    ' project holds no postcode data, so the region is 0 until set.
    Public Class Postleitzahldaten
        Public Property Region As Integer
    End Class
    Public Property Postleitzahl As New Postleitzahldaten

    ' PVscout/BaseGestellsystem/Obrotor.5.vb: the project's country as culture names, its
    ' language and region: those of the program's language.
    Public Class Landdaten
        Public Property Sprache As String
        Public Property Region As String
    End Class
    Public ReadOnly Property Land As Landdaten
        Get
            Dim l_Name As String = Galnelio.Sprache.Sprache.CurrentCultureInfo.Name
            Return New Landdaten With {.Sprache = l_Name, .Region = l_Name}
        End Get
    End Property

    ' GUI/PVSpeicher/UserPVSpeicherAlternativen.3.vb: the project's storage data, whose
    ' list of storage combinations is a copy of the project's (kombinationListeMitAkku).
    Public Class Kombinationsliste
        Public Property DataList As List(Of Galnelio.Auslegung.Kombination.Data)
    End Class
    Public Class PVDaten
        Public Property ListKombinationenMitAkku As New Kombinationsliste
    End Class
    Public Function getPVData() As PVDaten
        If m_kombinationListeMitAkku Is Nothing Then m_kombinationListeMitAkku = New Galnelio.Auslegung.Kombination.DataList
        Dim l_Daten As New PVDaten
        l_Daten.ListKombinationenMitAkku.DataList = m_kombinationListeMitAkku.getKombinationen().ToList()
        Return l_Daten
    End Function

    ' GUI/PVSpeicher/UserPVSpeicherErgebnis.4.vb: the currency factor of the prices;
    ' 1 (the prices' own currency) until set.
    Public Property waehrung As Decimal = 1D

    ' GUI/PVGenerator/UserDachZeichnung.13.vb: whether the rail of a roof's Obrotor system
    ' has its proof; the project records no such proof, so the screen keeps its note.
    Public Function SchieneNachgewiesen(ByVal p_Dachzeichnung As Object) As Boolean
        Return False
    End Function

    ' GUI/PVSpeicher/UserPVSpeicherErgebnis.3.vb: the project's shading with its mode (the
    ' shading type read from the project file).
    Public Class Verschattungsdaten
        Public Property Modus As String = String.Empty
    End Class
    Public ReadOnly Property Verschattung As Verschattungsdaten
        Get
            Return New Verschattungsdaten With {.Modus = If(VerschattungTyp, String.Empty)}
        End Get
    End Property

    ' GUI/PVSpeicher: the storage chosen for the project (Nothing until chosen) and the
    ' storage list the filter compares with: one entry, that storage.
    Public Property PVSpeicher As Galnelio.Artikel.PvSpeicher
    Public Class Speicherauswahl
        Public Property PVSpeicher As Galnelio.Artikel.PvSpeicher
    End Class
    Public ReadOnly Property Speicherliste As List(Of Speicherauswahl)
        Get
            Return New List(Of Speicherauswahl) From {New Speicherauswahl With {.PVSpeicher = PVSpeicher}}
        End Get
    End Property

    ''' <summary>
    ''' Stecker oder Buchse des Anschlusssystems aus der Datenbank der Verbindungen (Projekt.11, calcbuchsenundStecker);
    ''' dieselbe Suche wie in Projekt.12 (ausgelassen: seine andere Fassung von calcbuchsenundStecker steht in Projekt.11).
    ''' </summary>
    Private Shared Function getVerbindung(ByVal p_Anschluss As Galnelio.Typ.Anschluss, ByVal p_Steckertyp As Galnelio.Typ.Stecker) As Galnelio.Artikel.Verbindung
        Return ModPVscout.getVerbindungAusDB(p_Anschluss, p_Steckertyp)
    End Function

    ''' <summary>
    ''' UserVerbrauch.3 (initStandardProfile): die Standardlastprofile des Projekts, die Vorlagen
    ''' seines Datenjahrs (Lastprofil_Datenjahr) aus der Lastgang-Datenbank (getLastgaengeByJahr).
    ''' </summary>
    Public ReadOnly Property Lastprofil_Data As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Datasets
        Get
            Return ModPVscout.getLastgaengeByJahr(Lastprofil_Datenjahr)
        End Get
    End Property

    ''' <summary>Die Firmeneinstellungen, die das Hauptfenster dem Projekt gibt (FrmMain.11 initializitions).</summary>
    Public Property FirmenEinstellungen As FirmenEinstellungen

End Class
