' Exposes the inverter's stored values under the many alternate names that forms, filters, wiring,
' printing and export use, and adds the settings those callers store. Many names are aliases of
' one backing member, so a write through one name changes every other name on that member:
' UEingangsspannungMinimalMPP and UmppMinbeiUacNenn_V both write UmppMin_V, and Typenbezeichnung
' and bez.de both write Bezeichnung. The nested wrappers Wirkungsgradkurven, Bezeichnungstexte and
' WechselrichterEinstellungen are created anew on each read and hold only a reference back to the
' inverter, so anything done through them lands on the inverter itself. Setting MPPTrackerMPPI to
' a new count rebuilds the tracker list, so it must come before MPPTrackerMaxMPP, which writes
' into the existing trackers. A few calculations pick an efficiency curve, order inverters by
' maker and name, and compare wiring layouts.
Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des Wechselrichters unter den Namen, die die Wechselrichtermaske (FrmWechselrichter),
    ''' der Wechselrichterfilter, die Verschaltung, die Druckbereiche und der CSV-Export lesen und setzen:
    ''' wo ein Name einen vorhandenen Wert meint, steht er für diesen; sonst hält er den Wert, den die
    ''' Maske setzt.
    ''' </summary>
    Partial Public Class Wechselrichter
        Implements Galnelio.Interface.Strangverschaltung.IWechselrichter

        ' Der Wechselrichter, wie die Strangverschaltung der Dachzeichnung (006) und die Verschaltung
        ' (Galnelio.Verschaltung.15) ihn als Strangverschaltung.IWechselrichter lesen.

        Private ReadOnly Property IStrang_Artikelnummer As String Implements Galnelio.Interface.Strangverschaltung.IWechselrichter.Artikelnummer
            Get
                ' The four interface members are private explicit implementations, so they are
                ' reachable only through a Strangverschaltung.IWechselrichter reference. Each one
                ' forwards the inverter's own member unchanged.
                Return Artikelnummer
            End Get
        End Property

        Private ReadOnly Property IStrang_Bezeichnung As String Implements Galnelio.Interface.Strangverschaltung.IWechselrichter.Bezeichnung
            Get
                Return Bezeichnung
            End Get
        End Property

        Private ReadOnly Property IStrang_Hersteller As String Implements Galnelio.Interface.Strangverschaltung.IWechselrichter.Hersteller
            Get
                Return Hersteller
            End Get
        End Property

        Private ReadOnly Property IStrang_AnzahlAnschlussklemmen As Integer Implements Galnelio.Interface.Strangverschaltung.IWechselrichter.AnzahlAnschlussklemmen
            Get
                Return AnzahlAnschlussklemmen
            End Get
        End Property

        ''' <summary>Scheinleistung in kVA (die maximale AC-Leistung, ohne sie die Nennleistung).</summary>
        Public ReadOnly Property Kva As Decimal
            Get
                ' A positive maximum AC power takes precedence; zero or a negative value falls
                ' back to the nominal power. For example, PacMax_VA 5500 gives 5.5, while
                ' PacMax_VA 0 with PacNenn_VA 5000 gives 5.0.
                If PacMax_VA > 0 Then Return PacMax_VA / 1000D
                Return PacNenn_VA / 1000D
            End Get
        End Property

        ''' <summary>Speist dreiphasig ein.</summary>
        Public ReadOnly Property IstDreiphasig As Boolean
            Get
                ' Only exactly three phases count as three-phase; one or two phases give False.
                Return AnzahlEinspeisephasen = 3
            End Get
        End Property

#Region "Namen vorhandener Werte"

        Public Property PacNenn As Decimal
            Get
                ' PacNenn and ACNennleistung read the same PacNenn_VA, but only PacNenn can write
                ' it.
                Return PacNenn_VA
            End Get
            Set(value As Decimal)
                PacNenn_VA = value
            End Set
        End Property

        Public ReadOnly Property ACNennleistung As Decimal
            Get
                Return PacNenn_VA
            End Get
        End Property

        Public ReadOnly Property ACMaxLeistung As Decimal
            Get
                Return PacMax_VA
            End Get
        End Property

        ''' <summary>Ob eine maximale AC-Leistung angegeben ist (sonst rechnet man mit der Nennleistung).</summary>
        Public ReadOnly Property PacMaxVorhanden As Boolean
            Get
                ' This uses the same test as Kva, so it is True exactly when Kva reports the
                ' maximum rather than the nominal power.
                Return PacMax_VA > 0
            End Get
        End Property

        ''' <summary>AC-Nennleistung in W, mit dem Leistungsfaktor p_CosPhi (0: ohne) multipliziert.</summary>
        Public Function PnomAC(ByVal p_CosPhi As Decimal) As Decimal
            ' A factor outside (0, 1] returns the plain nominal power. For example, 5000 VA with
            ' 0.9 gives 4500, while 0, a negative value or 1.2 all give 5000.
            If p_CosPhi <= 0 OrElse p_CosPhi > 1 Then Return PacNenn_VA
            Return PacNenn_VA * p_CosPhi
        End Function

        Public Property PDCMax As Decimal
            Get
                Return MaxLeistungDC
            End Get
            Set(value As Decimal)
                MaxLeistungDC = value
            End Set
        End Property

        ''' <summary>Maximale DC-Eingangsleistung in W (ohne Leistungsfaktor).</summary>
        Public ReadOnly Property MaxDCLeistung As Decimal
            Get
                ' This passes a factor of 1 to getPdcMax_W, while calcMaxEingangsleistung_W passes
                ' the caller's factor through unchanged.
                Return getPdcMax_W(1D)
            End Get
        End Property

        ''' <summary>Maximale DC-Eingangsleistung in W beim Faktor p_Faktor (cos phi).</summary>
        Public Function calcMaxEingangsleistung_W(ByVal p_Faktor As Decimal) As Decimal
            Return getPdcMax_W(p_Faktor)
        End Function

        ''' <summary>DC-Nennleistung in kW.</summary>
        Public ReadOnly Property PDCEingang_KW As Decimal
            Get
                ' Decimal division keeps the fraction, so 5200 W gives 5.2 kW.
                Return PdcNenn_W / 1000D
            End Get
        End Property

        Public Property PDCStart As Decimal
            Get
                Return Einschaltleistung_W
            End Get
            Set(value As Decimal)
                Einschaltleistung_W = value
            End Set
        End Property

        Public Property UEingangsspannungMinimal As Decimal
            Get
                Return UdcMin_V
            End Get
            Set(value As Decimal)
                UdcMin_V = value
            End Set
        End Property

        Public Property UEingangsspannungMaximal As Decimal
            Get
                Return UdcMax_V
            End Get
            Set(value As Decimal)
                UdcMax_V = value
            End Set
        End Property

        Public Property UEingangsspannungMinimalMPP As Decimal
            Get
                ' This writes UmppMin_V, which UmppMinbeiUacNenn_V also reads and writes;
                ' UmppMinbeiUacMax_V is a separate stored value.
                Return UmppMin_V
            End Get
            Set(value As Decimal)
                UmppMin_V = value
            End Set
        End Property

        Public Property UEingangsspannungMaximalMPP As Decimal
            Get
                Return UmppMax_V
            End Get
            Set(value As Decimal)
                UmppMax_V = value
            End Set
        End Property

        ''' <summary>Kleinste MPP-Spannung bei AC-Nennspannung in V.</summary>
        Public Property UmppMinbeiUacNenn_V As Decimal
            Get
                Return UmppMin_V
            End Get
            Set(value As Decimal)
                UmppMin_V = value
            End Set
        End Property

        Public ReadOnly Property MaxDCSpannung As Decimal
            Get
                ' MaxDCSpannung and UdcMax are read-only views of UdcMax_V, which only
                ' UEingangsspannungMaximal writes from here.
                Return UdcMax_V
            End Get
        End Property

        Public ReadOnly Property UdcMax As Decimal
            Get
                Return UdcMax_V
            End Get
        End Property

        Public ReadOnly Property UdcMin As Decimal
            Get
                Return UdcMin_V
            End Get
        End Property

        Public ReadOnly Property UdcNom As Decimal
            Get
                Return SpannungNenn
            End Get
        End Property

        Public ReadOnly Property UdcStart As Decimal
            Get
                Return SpannungStart
            End Get
        End Property

        ''' <summary>DC-Nennspannung in V.</summary>
        Public Property Nennspannung As Decimal
            Get
                Return SpannungNenn
            End Get
            Set(value As Decimal)
                SpannungNenn = value
            End Set
        End Property

        Public Property UNennspannungMax As Decimal
            Get
                ' This reads and writes UMaxAC, not the DC voltage members above.
                Return UMaxAC
            End Get
            Set(value As Decimal)
                UMaxAC = value
            End Set
        End Property

        Public Property IEingangsstromMaximum As Decimal
            Get
                Return MaxStromDC
            End Get
            Set(value As Decimal)
                MaxStromDC = value
            End Set
        End Property

        Public ReadOnly Property IdcMax As Decimal
            Get
                ' This reads through getIdcMax_A rather than the MaxStromDC member that
                ' IEingangsstromMaximum sets.
                Return getIdcMax_A()
            End Get
        End Property

        Public Property IAusgangsstromMaximal As Decimal
            Get
                Return MaxStromAC
            End Get
            Set(value As Decimal)
                MaxStromAC = value
            End Set
        End Property

        Public Property PEigenverbrauchNacht As Decimal
            Get
                Return Nachtverbrauch
            End Get
            Set(value As Decimal)
                Nachtverbrauch = value
            End Set
        End Property

        Public Property Wirkungsgradmaximum As Decimal
            Get
                Return WirkungsgradMax
            End Get
            Set(value As Decimal)
                WirkungsgradMax = value
            End Set
        End Property

        Public ReadOnly Property cosPhiNenn As Double
            Get
                ' The value is returned as Double, while the other electrical values here are
                ' Decimal.
                Return CosPhi
            End Get
        End Property

        Public Property Technologie As Galnelio.Typ.WechselrichterTechnologie
            Get
                Return WechselrichterTechnologie
            End Get
            Set(value As Galnelio.Typ.WechselrichterTechnologie)
                WechselrichterTechnologie = value
            End Set
        End Property

        Public Property Freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
            Get
                Return Laenderfreigabe
            End Get
            Set(value As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe)
                Laenderfreigabe = value
            End Set
        End Property

        Public Property Typenbezeichnung As String
            Get
                ' Typenbezeichnung is the only writable name among the five aliases of Bezeichnung
                ' that follow; the others only read it.
                Return Bezeichnung
            End Get
            Set(value As String)
                Bezeichnung = value
            End Set
        End Property

        Public ReadOnly Property Typbezeichnung As String
            Get
                Return Bezeichnung
            End Get
        End Property

        Public ReadOnly Property Artikelkurzname As String
            Get
                Return Bezeichnung
            End Get
        End Property

        Public ReadOnly Property artikelName As String
            Get
                Return Bezeichnung
            End Get
        End Property

        Public ReadOnly Property modell As String
            Get
                Return Bezeichnung
            End Get
        End Property

        Public ReadOnly Property Wechselrichtertype As String
            Get
                ' This reads Typ, not Bezeichnung like the type-name aliases above.
                Return Typ
            End Get
        End Property

        Public Property HerstellerMarke As String
            Get
                ' HerstellerMarke and BezHersteller both write Hersteller, so whichever is set
                ' last wins.
                Return Hersteller
            End Get
            Set(value As String)
                Hersteller = value
            End Set
        End Property

        Public Property BezHersteller As String
            Get
                Return Hersteller
            End Get
            Set(value As String)
                Hersteller = value
            End Set
        End Property

        Public Property GarantiePeriod As Integer
            Get
                Return Garantie
            End Get
            Set(value As Integer)
                Garantie = value
            End Set
        End Property

        Public Property Gewicht_kg As Decimal
            Get
                Return Gewicht
            End Get
            Set(value As Decimal)
                Gewicht = value
            End Set
        End Property

        Public ReadOnly Property Gewicht1 As Decimal
            Get
                ' Gewicht1 mirrors Gewicht, which Gewicht_kg writes; Gewicht2 is a separate stored
                ' value.
                Return Gewicht
            End Get
        End Property

        ''' <summary>
        ''' Die Zahl der MPP-Tracker, wie die Maske sie einträgt: setzen legt so viele Tracker an
        ''' (ListMPPTracker), lesen zählt sie; hält die Liste schon so viele (die Maske legt sie mit
        ''' ihren Werten an), bleibt sie.
        ''' </summary>
        Public Property MPPTrackerMPPI As Integer
            Get
                ' The getter reads AnzahlMppTracker, while the setter works on ListMPPTracker.
                Return AnzahlMppTracker
            End Get
            Set(value As Integer)
                ' If the list already holds the requested number of trackers, it is kept with its
                ' values. For example, with two trackers, setting 2 changes nothing, which keeps
                ' trackers the form built with its own values.
                If ListMPPTracker IsNot Nothing AndAlso ListMPPTracker.Count = value Then Return
                ' Otherwise the old list is replaced, and all tracker values are lost, including
                ' any PdcMax_W set through MPPTrackerMaxMPP. A value of 0 or less leaves an empty
                ' list, because the loop does not run.
                ListMPPTracker = New List(Of Galnelio.Interface.Elektrik.IMPPTracker)
                For i As Integer = 1 To value
                    ListMPPTracker.Add(New Galnelio.Datentypen.MPPTracker())
                Next
            End Set
        End Property

        ''' <summary>Die größte DC-Leistung je MPP-Tracker in W: gilt für jeden Tracker.</summary>
        Public Property MPPTrackerMaxMPP As Decimal
            Get
                ' Only the first tracker is read, since the setter gives every tracker the same
                ' value. A missing list, an empty list or a null first entry gives 0.
                If ListMPPTracker Is Nothing OrElse ListMPPTracker.Count = 0 OrElse ListMPPTracker(0) Is Nothing Then Return 0D
                Return ListMPPTracker(0).PdcMax_W
            End Get
            Set(value As Decimal)
                ' With no list, nothing is stored. With an empty list, nothing is stored either,
                ' so the getter then reports 0. Null entries are skipped.
                If ListMPPTracker Is Nothing Then Return
                For Each l_Tracker As Galnelio.Interface.Elektrik.IMPPTracker In ListMPPTracker
                    If l_Tracker IsNot Nothing Then l_Tracker.PdcMax_W = value
                Next
            End Set
        End Property

        Public ReadOnly Property Einspeisephasen As Integer
            Get
                Return AnzahlEinspeisephasen
            End Get
        End Property

        ''' <summary>Anzahl der Phasen am AC-Ausgang.</summary>
        Public ReadOnly Property ACAusgangLines As Integer
            Get
                ' ACAusgangLines and Einspeisephasen both read AnzahlEinspeisephasen.
                Return AnzahlEinspeisephasen
            End Get
        End Property

        ''' <summary>Anzahl der DC-Eingänge (MPP-Tracker).</summary>
        Public ReadOnly Property Eingangsphasen As Integer
            Get
                ' This reads AnzahlMppTracker, the same value as AnzahlMPPT.
                Return AnzahlMppTracker
            End Get
        End Property

        Public ReadOnly Property AnzahlMPPT As Integer
            Get
                Return AnzahlMppTracker
            End Get
        End Property

        ''' <summary>Ein Multistring-Wechselrichter hat mehrere MPP-Tracker.</summary>
        Public ReadOnly Property Multistring As Boolean
            Get
                ' True only for two or more trackers; zero or one gives False.
                Return AnzahlMppTracker > 1
            End Get
        End Property

        Public ReadOnly Property AnzahlAnschluesse As Integer
            Get
                ' This calls the parameterless getAnzahlAnschlussklemmen, whereas
                ' AnzahlECklemmenproMPPT calls the overload that takes a tracker index.
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        ''' <summary>Anschlussklemmen (Stringeingänge) je MPP-Tracker.</summary>
        Public ReadOnly Property AnzahlECklemmenproMPPT As Integer()
            Get
                ' The array always has at least one element. With zero (or a negative number of)
                ' trackers, Math.Max(0, 1) - 1 = 0 gives a one-element array holding 0. With three
                ' trackers, indices 0 to 2 are filled.
                Dim l_Anzahl(Math.Max(AnzahlMppTracker, 1) - 1) As Integer
                For i As Integer = 0 To AnzahlMppTracker - 1
                    ' Each element holds the terminal count for the tracker at the same zero-based
                    ' index.
                    l_Anzahl(i) = getAnzahlAnschlussklemmen(i)
                Next
                Return l_Anzahl
            End Get
        End Property

        Public ReadOnly Property MaxStringsJeMPPTracker As Integer()
            Get
                ' Each read builds a new array, so changing the returned array does not change the
                ' inverter.
                Return AnzahlECklemmenproMPPT
            End Get
        End Property

        Public ReadOnly Property Anschlussart As Galnelio.Typ.Anschluss
            Get
                Return Anschluss
            End Get
        End Property

        Public ReadOnly Property Anschlusstyp As Galnelio.Typ.Anschluss
            Get
                Return Anschluss
            End Get
        End Property

        Public ReadOnly Property MitDCFreischalter As Boolean
            Get
                Return DCFreischalter
            End Get
        End Property

        Public ReadOnly Property IstSpeicherWechselrichter As Boolean
            Get
                Return WrMitPvSpeicher
            End Get
        End Property

        Public ReadOnly Property Akkumodell As Boolean
            Get
                Return WrMitPvSpeicher
            End Get
        End Property

        Public ReadOnly Property IstModulWechselrichter As Boolean
            Get
                Return Kleinwechselrichter
            End Get
        End Property

        ''' <summary>Mit Transformator: die Bauart (WechselrichterTechnologie) ist TRAFO.</summary>
        Public ReadOnly Property MitTrafo As Boolean
            Get
                ' The check against Nothing comes before the comparison. The stored Transformator
                ' flag is not consulted, so MitTrafo, Trafo and Transformator can disagree.
                Return WechselrichterTechnologie IsNot Nothing AndAlso WechselrichterTechnologie = Galnelio.Typ.WechselrichterTechnologie.TRAFO
            End Get
        End Property

        Public ReadOnly Property Trafo As Boolean
            Get
                Return MitTrafo
            End Get
        End Property

        ''' <summary>Blindleistungsfähig ist, wer mit einem Leistungsfaktor unter 1 einspeisen kann.</summary>
        Public ReadOnly Property Blindleistungsfaehig As Boolean
            Get
                ' Both bounds are strict: 0.9 gives True, while exactly 1 or 0 (no minimum given)
                ' gives False.
                Return LeistungsfaktorCosPhiMin_absolut > 0 AndAlso LeistungsfaktorCosPhiMin_absolut < 1D
            End Get
        End Property

#End Region

#Region "Werte, die die Maske und der Import setzen"

        Public Property Transformator As Boolean
        Public Property EigenverbrauchNachtAusschalten As Boolean
        Public Property UAusgangsspannung As Decimal
        Public Property FrequenzNenn As Decimal
        Public Property ML As Decimal
        Public Property UmppMinbeiUacMax_V As Decimal
        Public Property SchutzartIP As Integer
        ''' <summary>
        ''' String properties start as String.Empty, so readers see an empty string rather than
        ''' Nothing unless Nothing is assigned explicitly.
        ''' </summary>
        Public Property Artikelnummer_EigeneNummer As String = String.Empty
        Public Property BezeichnungEN As String = String.Empty
        Public Property BezeichnungFileName As String = String.Empty
        Public Property EigenschaftIDs As String = String.Empty
        ''' <summary>Der Benutzer, dem eine Kopie gehört (PVscout/FrmWechselrichter.2 setzt ihn beim Kopieren).</summary>
        Public Property hst As String = String.Empty
        Public Property ObjectID As Integer?
        Public Property Variante As String = String.Empty
        Public Property isLeistungsStufen As Boolean
        Public Property PruefeUmppMin As Boolean
        Public Property PruefeUmppMinFehler As Boolean
        Public Property Einzelstranganschluss As Boolean
        ''' <summary>
        ''' This starts as an empty array, not Nothing.
        ''' </summary>
        Public Property AnzahlMaxModuleProString As Integer() = New Integer() {}
        Public Property IstAuslaufmodell As Boolean
        Public Property IstWRGerechnet As Boolean
        ''' <summary>Mit dem PV-Speicher, den die Speichermaske bearbeitet, kombinierbar (FrmPVSpeicher setzt es mit dem Häkchen).</summary>
        Public Property Kompatibel As Boolean
        Public Property AnzahlProWR As Integer
        Public Property Ausgangsart As String = String.Empty
        Public Property Netzeinspeisetyp As String = String.Empty
        Public Property ACAusgang As String = String.Empty
        Public Property PacAusgangLineName As String = String.Empty
        Public Property Spannungsversorgung As Boolean

        ''' <summary>
        ''' Each inverter starts with its own empty lists, so callers can add to them without a null
        ''' check.
        ''' </summary>
        Public Property ListeLeistungskurvePacNenn As New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
        Public Property ListeLeistungskurve1IPN As New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
        Public Property ListeLeistungskurvePdcmax As New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)

        ' Datenblattwerte der älteren Maske (FrmWechselrichter.5) und des CSV-Exports (ModPVscout.7)
        Public Property Trafowandler_RC_Gleichrichter As Boolean
        Public Property Drehstrom As Boolean
        Public Property Schieflast As Boolean
        ''' <summary>
        ''' New Decimal(2) creates three elements, indices 0 to 2, all zero, and each inverter gets
        ''' its own arrays.
        ''' </summary>
        Public Property Minimale_Eingangsspannung_Vac As Decimal() = New Decimal(2) {}
        Public Property Maximale_Eingangsspannung_Vdc As Decimal() = New Decimal(2) {}
        Public Property Nennausgangsspannung As Decimal() = New Decimal(2) {}
        Public Property Maximaler_Ausgangsstrom As Decimal() = New Decimal(2) {}
        Public Property Nennleistung As Decimal() = New Decimal(2) {}
        Public Property WirkungsgradCec As Decimal() = New Decimal(2) {}
        Public Property WirkungsgradMPPT As Decimal() = New Decimal(2) {}
        Public Property Leistungsfaktor As Decimal() = New Decimal(2) {}
        ''' <summary>
        ''' Each inverter gets its own Bereich and Abmessungen objects, with every value at 0.
        ''' </summary>
        Public Property Frequenzbereich As New Bereich
        Public Property Abmessungen_mm As New Abmessungen
        Public Property Leerlaufverbrauch As Decimal
        Public Property Netzfreischaltung As Decimal
        Public Property VDE_126_1_1_Schutzeinrichtungen As Boolean
        Public Property VDE_AR_N_4105_Schutzeinrichtungen As Boolean
        Public Property VDE_126_1_1_Netzueberwachung As Boolean
        Public Property VDE_AR_N_4105_Netzueberwachung As Boolean
        Public Property Energiemanagement As Boolean
        Public Property Bindend_mit_DC_seitigen_Eingriff As Boolean
        Public Property Betriebsmittelzaehlung As Boolean
        Public Property Internetservice_Internetportal As Boolean
        Public Property Zusammenschaltbar As Boolean
        Public Property Kickstart As Boolean
        Public Property Firewire As Boolean
        Public Property USB As Boolean
        Public Property Bluetooth As Boolean
        Public Property PCMCIA As Boolean
        Public Property EMCProdukNorm As String = String.Empty
        Public Property Bemerkung As String = String.Empty
        Public Property Verpolschutz As Boolean
        Public Property IacGes As Decimal
        Public Property Iac As Decimal
        Public Property fNenn As Decimal
        Public Property Temp As Decimal
        Public Property RAC As Decimal
        Public Property Rdc As Decimal
        Public Property Ruhestrom As Decimal
        Public Property Netzform As String = String.Empty
        Public Property Gewicht2 As Decimal
        Public Property WattproEuro As Decimal
        Public Property TestTemp As Decimal
        Public Property TestPin As Decimal
        Public Property ImaxBat As Decimal
        Public Property HerkunftStufe As String = String.Empty
        Public Property Sondermodell As Boolean
        Public Property Beginn As String = String.Empty
        Public Property Ende As String = String.Empty
        Public Property EingangskonfigurationNote As String = String.Empty
        Public Property WichtigNote As String = String.Empty

        ''' <summary>
        ''' Die Wirkungsgradkurven, die die Maske bei kleinster und größter Eingangsspannung einträgt
        ''' (PVscout/FrmWechselrichter.3): jede hinzugefügte Kurve kommt zu den Kurven je Eingangsspannung
        ''' (ArrWechselrichterWirkungsgradkurven), mit denen die Auslegung rechnet.
        ''' </summary>
        Public ReadOnly Property ListeWirkungsgradkurve1 As Wirkungsgradkurven
            Get
                ' Each read returns a new wrapper that stores nothing itself;
                ' ListeWirkungsgradkurve1 and ListeWirkungsgradkurve2 behave identically.
                Return New Wirkungsgradkurven(Me)
            End Get
        End Property

        Public ReadOnly Property ListeWirkungsgradkurve2 As Wirkungsgradkurven
            Get
                Return New Wirkungsgradkurven(Me)
            End Get
        End Property

        Public Class Wirkungsgradkurven
            Private ReadOnly m_Wechselrichter As Wechselrichter

            Public Sub New(ByVal p_Wechselrichter As Wechselrichter)
                m_Wechselrichter = p_Wechselrichter
            End Sub

            Public Sub Add(ByVal p_Kurve As Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
                ' Add forwards the curve to the inverter's Wirkungsgradkurve property. The wrapper
                ' keeps no list of its own, so whatever that property does decides what is kept.
                m_Wechselrichter.Wirkungsgradkurve = p_Kurve
            End Sub
        End Class

        ''' <summary>Deutsche und englische Bezeichnung (bez.de ist die Bezeichnung, bez.en BezeichnungEN).</summary>
        Public ReadOnly Property bez As Bezeichnungstexte
            Get
                ' The wrapper is new on each read and works directly on the inverter, so bez.de =
                ' x has the same effect as Typenbezeichnung = x.
                Return New Bezeichnungstexte(Me)
            End Get
        End Property

        Public Class Bezeichnungstexte
            Private ReadOnly m_Wechselrichter As Wechselrichter

            Public Sub New(ByVal p_Wechselrichter As Wechselrichter)
                m_Wechselrichter = p_Wechselrichter
            End Sub

            Public Property de As String
                Get
                    Return m_Wechselrichter.Bezeichnung
                End Get
                Set(value As String)
                    m_Wechselrichter.Bezeichnung = value
                End Set
            End Property

            Public Property en As String
                Get
                    Return m_Wechselrichter.BezeichnungEN
                End Get
                Set(value As String)
                    m_Wechselrichter.BezeichnungEN = value
                End Set
            End Property
        End Class

        ''' <summary>Eigenschaften, nach denen die Verschaltung Stringzahlen auswählt.</summary>
        Public Property Eigenschaften As New WechselrichterEigenschaften

        ''' <summary>
        ''' The flag defaults to False, so any number of strings is allowed unless it is set.
        ''' </summary>
        Public Class WechselrichterEigenschaften
            ''' <summary>Nur eine gerade Zahl von Strings ist zulässig (2, 4, 6 ...).</summary>
            Public Property GeradeStringanzahl As Boolean
        End Class

        ''' <summary>Einstellungen des Wechselrichters, wie die Verschaltung sie liest.</summary>
        Public ReadOnly Property Einstellungen As WechselrichterEinstellungen
            Get
                ' The wrapper is new on each read, so EinzelanschlussMoeglich always reflects the
                ' current Einzelstranganschluss value.
                Return New WechselrichterEinstellungen(Me)
            End Get
        End Property

        Public Class WechselrichterEinstellungen
            Private ReadOnly m_Wechselrichter As Wechselrichter

            Public Sub New(ByVal p_Wechselrichter As Wechselrichter)
                m_Wechselrichter = p_Wechselrichter
            End Sub

            ''' <summary>Jeder Strang darf einen eigenen Eingang bekommen (Einzelstranganschluss).</summary>
            Public ReadOnly Property EinzelanschlussMoeglich As Boolean
                Get
                    Return m_Wechselrichter.Einzelstranganschluss
                End Get
            End Property
        End Class

        ''' <summary>Kleinster und größter Wert eines Bereichs (Frequenzbereich in Hz).</summary>
        Public Class Bereich
            Public Property Min As Decimal
            Public Property Max As Decimal
        End Class

        ''' <summary>Größte Abmessungen des Geräts in mm.</summary>
        Public Class Abmessungen
            Public Property Max_Hoehe As Decimal
            Public Property Max_Breite As Decimal
            Public Property Max_Tiefe As Decimal
        End Class

        ''' <summary>Typkennungen, unter denen die Datenbank besondere Einträge führt (der Wert ist der Name).</summary>
        Public Class Typen
            ''' <summary>
            ''' The constant's value is the same text as its name.
            ''' </summary>
            Public Const WR_ID_HALTER As String = "WR_ID_HALTER"
        End Class

#End Region

#Region "Rechnungen"

        ''' <summary>
        ''' Wirkungsgrad in % bei der Auslastung p_Auslastung_Prozent (% der Nennleistung) und der
        ''' MPP-Spannung p_Umpp_V: aus der Wirkungsgradkurve, deren Eingangsspannung der MPP-Spannung
        ''' am nächsten liegt; ohne Kurve der europäische Wirkungsgrad.
        ''' </summary>
        Public Function calcWirkungsgrad_Prozent(ByVal p_Auslastung_Prozent As Decimal, ByVal p_Umpp_V As Decimal, ByVal p_AnzahlPVModule As Integer) As Decimal
            Dim l_Kurve As Galnelio.Datentypen.WechselrichterWirkungsgradkurve = Nothing
            ' This keeps the curve whose Spannung is closest to p_Umpp_V, skipping null entries.
            ' With curves at 400 V and 600 V and 480 V given, the differences are 80 and 120, so
            ' the 400 V curve wins. With 500 V both differences are 100, and because the
            ' comparison is strict, the earlier curve stays.
            For Each k As Galnelio.Datentypen.WechselrichterWirkungsgradkurve In ListWirkungsgradkurve
                If k Is Nothing Then Continue For
                If l_Kurve Is Nothing OrElse Math.Abs(k.Spannung - p_Umpp_V) < Math.Abs(l_Kurve.Spannung - p_Umpp_V) Then l_Kurve = k
            Next
            If l_Kurve IsNot Nothing Then
                Dim l_Eta As Decimal = l_Kurve.getWirkungsgrad(p_Auslastung_Prozent)
                ' Only a positive curve value is used; 0 or less falls through to the European
                ' efficiency.
                If l_Eta > 0 Then Return l_Eta
            End If
            ' EtaEuro_Absolute is taken as a fraction and scaled to percent, so 0.965 returns
            ' 96.5.
            Return EtaEuro_Absolute * 100D
        End Function

        ''' <summary>Reihenfolge nach Hersteller, dann nach Bezeichnung.</summary>
        Public Shared Function CompareHerstellerUndTyp(ByVal p_WR1 As Wechselrichter, ByVal p_WR2 As Wechselrichter) As Integer
            ' The comparison is culture-aware and ignores case, and a Nothing maker or name sorts
            ' before any text. The signature matches Comparison(Of Wechselrichter), so the method
            ' can be passed to List.Sort.
            Dim l_Ergebnis As Integer = String.Compare(p_WR1.Hersteller, p_WR2.Hersteller, StringComparison.CurrentCultureIgnoreCase)
            If l_Ergebnis <> 0 Then Return l_Ergebnis
            Return String.Compare(p_WR1.Bezeichnung, p_WR2.Bezeichnung, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>
        ''' Gleich für die Verkabelung: beide fehlen, oder gleiche Zahl der MPP-Tracker, gleiche
        ''' Anschlussklemmen je Tracker und beide mit bzw. ohne DC-Freischalter.
        ''' </summary>
        Public Shared Function EqualsVerkabelung(ByVal p_WR1 As Wechselrichter, ByVal p_WR2 As Wechselrichter) As Boolean
            ' Two missing inverters count as equal; exactly one missing gives False.
            If p_WR1 Is Nothing OrElse p_WR2 Is Nothing Then Return p_WR1 Is p_WR2
            ' Checking the tracker count first ensures that the loop below indexes the same range
            ' on both inverters.
            If p_WR1.AnzahlMppTracker <> p_WR2.AnzahlMppTracker OrElse p_WR1.DCFreischalter <> p_WR2.DCFreischalter Then Return False
            For i As Integer = 0 To p_WR1.AnzahlMppTracker - 1
                ' Trackers are compared pairwise by index. For example, terminals {2, 1} against
                ' {1, 2} differ, even though the totals match.
                If p_WR1.getAnzahlAnschlussklemmen(i) <> p_WR2.getAnzahlAnschlussklemmen(i) Then Return False
            Next
            Return True
        End Function

#End Region

    End Class

End Namespace
