' Models a box-ballasted, south-facing Aufständerung for the Zenlalio frame system. It supplies
' row geometry, fixed interface limits, a bill of materials and the wind and ballast calculation.
' Geometry starts from the Aufständerung angle and Reihenabstand_m: the module height is projected
' by the cosine of the angle, and the row gap is what is left of the spacing. The load path runs
' from the gust pressure and the per-Bereich coefficient tables through getWindsog into
' getErfBallastProModul, whose result feeds the per-box ballast, the additional roof load and the
' surface pressure. The private fields are copied by the copy constructor, written and read by the
' XML methods and compared in Equals, so a new field needs all four.
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Practices
Imports Galnelio.Standort.Typ
Imports Galnelio.Stueckliste
Imports Galnelio.Typ
Imports Zenlalio.Typ

Namespace PVscout.Gestellsystem.Zenlalio

Partial Public Class TRICFboxSuedAufstaenderung
    Inherits BasisGestellZenlalio
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Der größte Ballast je Bereich (ohne/mit Rückwand) in kg, den das Modulfeld beim Belegen der Module hochsetzt.
    ''' </summary>
    Public Property MaxBallastRandOhne_kg As Double
    Public Property MaxBallastRandMit_kg As Double
    Public Property MaxBallastNormalOhne_kg As Double
    Public Property MaxBallastNormalMit_kg As Double
    Public Property MaxBallastStoerOhne_kg As Double
    Public Property MaxBallastStoerMit_kg As Double
    Public Property MaxBallastEckOhne_kg As Double
    Public Property MaxBallastEckMit_kg As Double

    ''' <summary>
    ''' Leaves every field of this class at its default (0, False), so Reihenabstand_m starts at 0.
    ''' VertikalAbstand_m then falls to its 0.001 m floor, and the area used by
    ''' getZusaetzlicheDachlast becomes zero until a spacing is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands the shared site, module and load parameters to the base class and keeps the angle,
    ''' shading, row spacing and Bautenschutz choices here. The eight per-box ballast fields stay 0
    ''' until they are set through their properties or read from XML. The Integer angle is widened
    ''' into the Decimal field that Aufstaenderungswinkel_Grad returns.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_Verschattungswickel_Grad As Double, ByVal p_Reihenabstand_m As Double, ByVal p_BautenschutzAlu As Boolean, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
        m_TRICFBoxSuedAufstaenderungsWinkel = p_Aufstaenderungswinkel_Grad
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
        m_Verschattungswickel_Grad = p_Verschattungswickel_Grad
        m_Reihenabstand_m = p_Reihenabstand_m
        m_BautenschutzAlu = p_BautenschutzAlu
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy. The base part comes from the base copy constructor, and each
    ''' of the thirteen private fields of this class is copied by value. A field added later must
    ''' also be added here, as well as to WriteXml, ReadXmlSelect and Equals; otherwise copies and
    ''' reloaded objects silently lose it.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As TRICFboxSuedAufstaenderung)
        MyBase.New(p_Vorlage)
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_Verschattungswickel_Grad = p_Vorlage.m_Verschattungswickel_Grad
        m_Reihenabstand_m = p_Vorlage.m_Reihenabstand_m
        m_BautenschutzAlu = p_Vorlage.m_BautenschutzAlu
        m_BallastProBoxEckKlein = p_Vorlage.m_BallastProBoxEckKlein
        m_BallastProBoxRandKlein = p_Vorlage.m_BallastProBoxRandKlein
        m_BallastProBoxStoerKlein = p_Vorlage.m_BallastProBoxStoerKlein
        m_BallastProBoxNormalKlein = p_Vorlage.m_BallastProBoxNormalKlein
        m_BallastProBoxEckGross = p_Vorlage.m_BallastProBoxEckGross
        m_BallastProBoxRandGross = p_Vorlage.m_BallastProBoxRandGross
        m_BallastProBoxStoerGross = p_Vorlage.m_BallastProBoxStoerGross
        m_BallastProBoxNormalGross = p_Vorlage.m_BallastProBoxNormalGross
        m_TRICFBoxSuedAufstaenderungsWinkel = p_Vorlage.m_TRICFBoxSuedAufstaenderungsWinkel
    End Sub

    Private m_SonnenEinfallswinkel_Grad As Integer
    Private m_Verschattungswickel_Grad As Double
    ''' <summary>
    ''' Drives the row gap in VertikalAbstand_m and the area divisor in getZusaetzlicheDachlast.
    ''' </summary>
    Private m_Reihenabstand_m As Double
    ''' <summary>
    ''' Chooses between the two Bautenschutz article numbers in getStueckliste and is passed to
    ''' getMyWert in the ballast force balance.
    ''' </summary>
    Private m_BautenschutzAlu As Boolean
    Private m_BallastProBoxEckKlein As Double
    Private m_BallastProBoxRandKlein As Double
    Private m_BallastProBoxStoerKlein As Double
    Private m_BallastProBoxNormalKlein As Double
    Private m_BallastProBoxEckGross As Double
    Private m_BallastProBoxRandGross As Double
    Private m_BallastProBoxStoerGross As Double
    Private m_BallastProBoxNormalGross As Double
    ''' <summary>
    ''' Stored as Decimal although the main constructor takes an Integer. It has no setter of its
    ''' own and is exposed through the Aufstaenderungswinkel_Grad override.
    ''' </summary>
    Private m_TRICFBoxSuedAufstaenderungsWinkel As Decimal


#Region "Properties"

#Region "Allgemein"

    ''' <summary>
    ''' A plain wrapper over the field. Equals compares the sun angle through this property.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(ByVal value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    Public Property Verschattungswickel_Grad As Double
        Get
            Return m_Verschattungswickel_Grad
        End Get
        Set(ByVal value As Double)
            m_Verschattungswickel_Grad = value
        End Set
    End Property

    Public Property Reihenabstand_m As Double
        Get
            Return m_Reihenabstand_m
        End Get
        Set(ByVal value As Double)
            m_Reihenabstand_m = value
        End Set
    End Property

    ''' <summary>
    ''' Ist Bautenschutz alu gewählt?
    ''' </summary>
    ''' <value>get, set</value>
    ''' <returns>True: Bautenschutz alu wird verwendet.</returns>
    Public Property BautenschutzAlu As Boolean
        Get
            Return m_BautenschutzAlu
        End Get
        Set(ByVal value As Boolean)
            m_BautenschutzAlu = value
        End Set
    End Property
#End Region

#Region "Properties für Ballast"

    ''' <summary>
    ''' The eight BallastProBox values are kept per Bereich (Eck, Rand, Stoer, Normal), each in a
    ''' Klein and a Gross variant. This class copies, persists and compares them, but none of the
    ''' calculation methods below writes them.
    ''' </summary>
    Public Property BallastProBoxEckKlein As Double
        Get
            Return m_BallastProBoxEckKlein
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxEckKlein = value
        End Set
    End Property

    Public Property BallastProBoxRandKlein As Double
        Get
            Return m_BallastProBoxRandKlein
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxRandKlein = value
        End Set
    End Property

    Public Property BallastProBoxStoerKlein As Double
        Get
            Return m_BallastProBoxStoerKlein
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxStoerKlein = value
        End Set
    End Property

    Public Property BallastProBoxNormalKlein As Double
        Get
            Return m_BallastProBoxNormalKlein
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxNormalKlein = value
        End Set
    End Property

    Public Property BallastProBoxEckGross As Double
        Get
            Return m_BallastProBoxEckGross
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxEckGross = value
        End Set
    End Property

    Public Property BallastProBoxRandGross As Double
        Get
            Return m_BallastProBoxRandGross
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxRandGross = value
        End Set
    End Property

    Public Property BallastProBoxStoerGross As Double
        Get
            Return m_BallastProBoxStoerGross
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxStoerGross = value
        End Set
    End Property

    Public Property BallastProBoxNormalGross As Double
        Get
            Return m_BallastProBoxNormalGross
        End Get
        Set(ByVal value As Double)
            m_BallastProBoxNormalGross = value
        End Set
    End Property
#End Region

#End Region


    ''' <summary>
    ''' Takes the first entry of the Zenlalio rail-type table. getStueckliste instead looks the rail
    ''' type up by the name "Rigold Z", so the two agree only when that is the first entry.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Global.Zenlalio.Typ.Schienentyp
        Get
            Return ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp()(0)
        End Get
    End Property
#Region "Overrides"

    ''' <summary>
    ''' Gives the pitch from one module tip to the next: the row gap plus the projected module
    ''' height. While Reihenabstand_m exceeds the projected height the two terms add back up to
    ''' Reihenabstand_m. For example, 2.0 m spacing and 1.625 m projected height give 0.375 + 1.625
    ''' = 2.0 m. CSng narrows the gap to Single before the sum.
    ''' </summary>
    Public Overrides ReadOnly Property [AbstandModulspitzeZuModulspitze]( _
                                                        ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return CSng(VertikalAbstand_m(p_Hochkant)) + _
                   ModulAbmessungEffektiv_m(p_Hochkant).Height
        End Get
    End Property

    ''' <summary>
    ''' Returns the angle given to the constructor or read from the XML element named
    ''' Sonneneinfallswinkel_Grad. ModulAbmessungEffektiv_m, getLaengeRueckblech_m and the wind
    ''' formulas all take their angle from here.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return m_TRICFBoxSuedAufstaenderungsWinkel
        End Get
    End Property

    ''' <summary>
    ''' Builds the bill of materials from the BedarfsListe of the drawing. p_Dachzeichung is
    ''' converted implicitly to a Dachzeichnung, so any other object type fails at that assignment.
    ''' Counts come from the demand list, and each article is looked up by its article number. A
    ''' line is added only when the lookup returns an article, so a missing catalogue entry drops
    ''' that line without an error.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
        Dim List As New List(Of IBillOfMaterialsItem)
        Dim _Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim Klemme As Galnelio.Artikel.Artikel

        _Dachzeichnung = p_Dachzeichung
        Dim Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe

        Bedarf = _Dachzeichnung.BedarfsListe

        ' Without a demand list nothing can be counted, so an empty list is returned instead of a
        ' partial one.
        If Bedarf Is Nothing Then Return List

        ' Both rail calls use the rail type named "Rigold Z" and the same rail length. The first
        ' takes the Grundmontage list; the second takes the Quermontage list and differs only in
        ' passing True for the first Boolean flag.
        getSchienen(List, Bedarf.ListeGrundMontageSchienen, ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("Rigold Z"), _
                    Me.Schienenlaenge_mm, Klemmsystem, _Dachzeichnung.ID, False, False, 0)

        getSchienen(List, Bedarf.ListeQuerMontageSchienen, ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("Rigold Z"), _
                    Schienenlaenge_mm, Klemmsystem, _Dachzeichnung.ID, True, False, 0)

        Dim m_AnzahlModule As Integer
        m_AnzahlModule = _Dachzeichnung.getAnzahlModule

        ' Konsolen

        ' Konsole erstellen
        Dim Konsole As Galnelio.Artikel.Artikel = Nothing

        ' One console article of this number is ordered per Aufständerungsstütze.
        Konsole = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("5151110")
        ' Konsolenstuecklistenitem erstellen
        If Not Konsole Is Nothing Then
            List.Add(New BillOfMaterialsItem(-1, _
                                         Bedarf.AnzahlAufstaenderungsStuetzen_St, _
                                         1, _
                                         Konsole, _
                                         _Dachzeichnung.ID))
        End If

        ' The second console article is counted by AnzahlConsolenElemente_St and not by the number
        ' of Stützen.
        Konsole = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("5151400")
        ' Konsolenstuecklistenitem erstellen
        If Not Konsole Is Nothing Then
            List.Add(New BillOfMaterialsItem(-1, _
                                         Bedarf.AnzahlConsolenElemente_St, _
                                         1, _
                                         Konsole, _
                                         _Dachzeichnung.ID))
        End If

        Dim BautenschutzKuerzel As Galnelio.Artikel.Artikel
        ' The article number depends only on BautenschutzAlu. Either way two pieces are ordered
        ' per Aufständerungsstütze, so 40 Stützen give 80 pieces.
        If BautenschutzAlu Then

            BautenschutzKuerzel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("5153210")
        Else
            BautenschutzKuerzel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("5153211")
        End If

        ' bautenschutz erstellen
        If Not BautenschutzKuerzel Is Nothing Then
            List.Add(New BillOfMaterialsItem(-1, _
                                         Bedarf.AnzahlAufstaenderungsStuetzen_St * 2, _
                                         1, _
                                         BautenschutzKuerzel, _
                                         _Dachzeichnung.ID))
        End If


        ' Klemmsystem is set to ALUMINIUM before the clamp lookups below when none is chosen. The
        ' default is assigned to the property, so it stays on this object after the call.
        If Klemmsystem Is Nothing Then Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM
        ' Endklemmen hinzufügen
        Klemme = getEndKlemme(Modul)
        ' End clamps are counted by AnzahlEndklemmen_St and centre clamps, below, by
        ' AnzahlMittelklemmen_St. A module without a matching clamp article simply gets no clamp
        ' line.
        If Not Klemme Is Nothing Then
            List.Add(New BillOfMaterialsItem(-1, _
                                             Bedarf.AnzahlEndklemmen_St, _
                                             1, _
                                             Klemme, _
                                             _Dachzeichnung.ID))

        End If


        ' Mittelklemmen hinzufügen
        Klemme = getMittelKlemme(Modul)
        If Not Klemme Is Nothing Then
            List.Add(New BillOfMaterialsItem(-1, _
                                             Bedarf.AnzahlMittelklemmen_St, _
                                             1, _
                                             Klemme, _
                                             _Dachzeichnung.ID))

        End If

        ' Unterkonstruktion hinzufügen
        Dim Unterkonstruktion As Galnelio.Artikel.Artikel
        ' The substructure comes from a separate lookup table
        ' (getDatabaseUnterkonstruktionZenlalio) rather than the general article table used above.
        Unterkonstruktion = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio("5900400")

        ' Added once per module field, so the count is ListeModulfelder.Count. When the drawing
        ' has no field list or an empty one, no substructure line is added.
        If Not Unterkonstruktion Is Nothing AndAlso Not _Dachzeichnung Is Nothing AndAlso _
            Not _Dachzeichnung.ListeModulfelder Is Nothing AndAlso _Dachzeichnung.ListeModulfelder.Count > 0 Then
            ' pro feld einmal
            List.Add(New BillOfMaterialsItem(-1, _
                                         _Dachzeichnung.ListeModulfelder.Count, _
                                         1, _
                                         Unterkonstruktion, _
                                         _Dachzeichnung.ID))
        End If

        Return List
    End Function

    ''' <summary>
    ''' The end clamp spacing is reported as 0 for this system, independent of any field.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    '''  Anzahl der Haken pro Quadratmeter PV-Anlage.
    ''' </summary>
    ''' <value>Anzahl der Haken pro Quadratmeter PV-Anlage.</value>
    ''' <returns>Anzahl der Haken pro Quadratmeter PV-Anlage.</returns>
    ''' <remarks>Für die Berechnung der Elektrischen Schutzmaßnahmen</remarks>
    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            ' Bei Aufständerung auf betonplatten KEINE Haken einplanen!
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' KragarmEindimensional_m, both MaximalerBefestigungsMittelabstandErsteDimension_m overloads
    ''' and MaximaleSchienenlaenge_m all return the same 99999, whatever their arguments.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m( _
                                                                     ByVal p_Hochkant As Boolean) _
                                                                        As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m( _
                                                                     ByVal p_Hochkant As Boolean, _
                                                                     ByVal p_MaxDKAbstand_m As Decimal, _
                                                                     ByVal p_DK_Vertikal As Boolean) _
                                                               As Decimal _
                   Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal _
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' A fixed rail width of 0.1 m, independent of the rail type chosen in SchienenTyp.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal _
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property

    ''' <summary>
    ''' Toleranz bei kauf z.B. von schrauben oder schienen
    ''' </summary>
    Public ReadOnly Property Toleranz_m As Decimal _
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' Upright mounting is allowed and cross mounting refused for every Dachkonstruktion, because
    ''' neither property reads its argument.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich _
        (ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The field size is bounded only by 0×0 and 9999×9999 m, so a drawing's field size never
    ''' depends on the module or angle.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get

            Return New SizeF(9999, 9999)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New SizeF(0, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich( _
         ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each read creates a new, empty Zenlalio Modulfeld.TRICFboxSuedAufstaenderung. Callers get no
    ''' shared field state and must hold on to the instance they work with.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Dim Feld As Global.Zenlalio.Modulfeld.TRICFboxSuedAufstaenderung

            Feld = New Global.Zenlalio.Modulfeld.TRICFboxSuedAufstaenderung

            Return Feld
        End Get
    End Property

    ''' <summary>
    ''' Converts the clamp gap from mm to metres, so 20 mm gives 0.02 m. When no centre clamp exists
    ''' for the module, a fixed 0.01 m is used.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

        Get
            If getMittelKlemme(Modul) Is Nothing = False Then
                ' getMittelKlemme is called a second time for the value, and the result must be a
                ' Zenlalio Klemme for the cast to succeed.
                Return Decimal.Divide(CType(getMittelKlemme(Modul), Global.Zenlalio.Artikel.Klemme).AbstandPVModule_mm, 1000)
            End If
            Return 0.01D
        End Get

    End Property
    ''' <summary>
    ''' The width stays the module width. The height is the module height projected onto the roof by
    ''' the cosine of the Aufständerung angle: 1.65 m at 10° gives 1.65 × 0.9848 ≈ 1.625 m, and at
    ''' 0° the full height is kept.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF

        Get
            Return New SizeF(CSng(getModulBreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant) * Math.Cos(CDbl(Aufstaenderungswinkel_Grad) * Math.PI / 180)))
        End Get
    End Property

    ''' <summary>
    ''' The gap between rows is the row spacing minus the projected module height, so 2.0 − 1.625
    ''' gives 0.375 m. When the rows would touch or overlap, 0.001 m is returned, so overlap never
    ''' gives a zero or negative gap. Any exception while evaluating returns 0.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Dim Modulhoehe_m As Double = getModulHoehe_m(p_Hochkant)

            Try

                If Reihenabstand_m - ModulAbmessungEffektiv_m(p_Hochkant).Height > 0 Then
                    Return Reihenabstand_m - ModulAbmessungEffektiv_m(p_Hochkant).Height
                Else
                    Return 0.001D
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="anstellwinkel_grad"></param>
    ''' <returns>Anstellwinkel in Bogenmass</returns>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return anstellwinkel_grad * Math.PI / 180
    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="neigung_grad"></param>
    ''' <returns>Neigungswinkel in Bogenmass</returns>
    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return neigung_grad * Math.PI / 180
    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="einfallwinkel_grad"></param>
    ''' <returns>Einfallswinkel in Bogenmass</returns>
    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * Math.PI / 180
    End Function

    ''' <summary>
    ''' Length of the back sheet: the projected module height times the tangent of the Aufständerung
    ''' angle, rounded to five decimals. winkel is the factor from degrees to radians. For example,
    ''' 1.625 m at 10° gives 1.625 × 0.17633 ≈ 0.28653 m.
    ''' </summary>
    Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
        Dim winkel As Double = Math.PI / 180 * 1
        Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Aufstaenderungswinkel_Grad) * winkel), 5)
    End Function
    ''' <summary>
    ''' Ermittelt die erforderliche Last an Ballast bei einem Teilbereich, einem Gebäude, Modul bzw. einer Reihe.
    ''' </summary>
    ''' <param name="p_Bereich"></param>
    ''' <param name="p_Groesser10mal10"></param>
    Public Function getErfBallastProModul(ByVal p_Bereich As BasisGestellZenlalio.Bereich, _
                                          ByVal p_Groesser10mal10 As Boolean, _
                                          ByVal p_GebaeudeHoehe As Double, _
                                          ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, _
                                          ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, _
                                          ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim erfBallastProModul As Double
        Dim BallastKg As Double
        Dim Horizontallast As Double
        Dim Mindestballast As Double
        Dim Windsog As Double

        erfBallastProModul = 0
        ' Windsog is negative when the module suction term, whose coefficients are negative,
        ' outweighs the positive back-wall pressure term. Negating it below turns that uplift into
        ' a positive ballast demand.
        Windsog = getWindsog(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        Horizontallast = getHorizontallastAufModulUeberall(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        ' Force balance per module. The uplift plus the horizontal load divided by
        ' getMyWert(BautenschutzAlu) is factored by 1.35, the module and frame weights are
        ' subtracted, and the remainder is divided by 0.9. For example, Windsog −0.2,
        ' Horizontallast 0.1 and a getMyWert of 0.5 give 1.35 × 0.4 = 0.54. Subtracting weights of
        ' 0.2 and 0.055917 leaves 0.284083, and dividing by 0.9 gives about 0.3156.
        BallastKg = (1.35 * (-Windsog + Horizontallast / Me.getMyWert(BautenschutzAlu)) - getModulgewichtskraft_kN() - getGestellgewichtskraftProModul()) / 0.9
        ' The base-class minimum divided by 100 acts as a floor. When the weights outweigh the
        ' wind, BallastKg turns negative and is replaced by this floor, so the result is never
        ' below it.
        Mindestballast = getMindestballast_kg() / 100

        erfBallastProModul = Math.Max(BallastKg, Mindestballast)

        Return erfBallastProModul
    End Function

    ''' <summary>
    ''' Liefert den Ballast für eine Ballastbox.
    ''' </summary>
    Public Function getErfBallastProBox(ByVal p_Bereich As BasisGestellZenlalio.Bereich, _
                                        ByVal p_Groesser10mal10 As Boolean, _
                                        ByVal p_GebaeudeHoehe As Double, _
                                        ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, _
                                        ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, _
                                        ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, _
                                        ByVal p_AnzahlBoxenProReihen_St As Integer, _
                                        ByVal p_AnzahlBoxenProModulreihen_St As Integer) As Double

        ' With zero boxes per row the division would fail, so 0 is returned instead. Otherwise a
        ' demand of 0.3 per module with 4 boxes per row and 2 per module row gives 0.3 / 4 × 2 =
        ' 0.15.
        If p_AnzahlBoxenProReihen_St = 0 Then Return 0
        ' erfBallastProModul / AnzahlBoxenProReihe * AnzahlBoxenProModulreihe
        Return Me.getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) / p_AnzahlBoxenProReihen_St * p_AnzahlBoxenProModulreihen_St


    End Function
    ''' <summary>
    '''  Berechnet die Eigenlast, Ballastlast und die Belastung der PV-Anlage auf einen Quadratmeter.
    ''' </summary>
    ''' <param name="p_Bereich">Bereich welcher momentan berechnet werden soll.</param>
    ''' <param name="p_Groesser10mal10">True wenn das Gebaeude groesser als 10 auf 10.</param>
    ''' <returns>Zusätzliche Dachlast in kPa.</returns>
    ''' <remarks>true, wenn das Gebäude größer als 10 auf 10 ist.</remarks>
    Public Function getZusaetzlicheDachlast(ByVal p_Bereich As BasisGestellZenlalio.Bereich, _
                                            ByVal p_Groesser10mal10 As Boolean, _
                                            ByVal p_GebaeudeHoehe As Double, _
                                            ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, _
                                            ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, _
                                            ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double

        ' Zusätzliche Dachlast =
        '   ( Moduleigenlast + Gestelleigenlast + Ballastlast )     /     (( Modulbreite + 2,2 cm ) * Reihenabstand )
        Return (Me.getModulgewichtskraft_kN + getGestellgewichtskraftProModul() + Me.getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)) _
                / ((CDbl(Me.Modul.Breite_mm / 1000) + 0.022) * Me.Reihenabstand_m)
    End Function
    ''' <summary>
    ''' Ermittelt die Flächenpressung (Die Belastung der PV-Anlage auf einen Quadratmeter.
    ''' </summary>
    ''' <returns>Belastung auf einen qm in kN/m² (inkl. Ballast).</returns>
    Public Function Flaechenpressung(ByVal p_Bereich As BasisGestellZenlalio.Bereich, _
                                     ByVal p_Groesser10mal10 As Boolean, _
                                     ByVal p_inclSchneelast As Boolean, _
                                     ByVal p_GebaeudeHoehe As Double, _
                                     ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, _
                                     ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, _
                                     ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim ballastlast As Double
        Dim modulgewichtskraft As Double
        Dim gestellgewichtskraft As Double
        Dim modulbreite As Double
        Dim pressung As Double
        Dim schneelast As Double

        pressung = 0.0
        ' Recomputes the full wind and ballast chain on every call; nothing is cached between
        ' calls.
        ballastlast = Me.getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        modulbreite = CDbl(Me.Modul.Breite_mm / 1000)
        modulgewichtskraft = Me.getModulgewichtskraft_kN
        gestellgewichtskraft = Me.getGestellgewichtskraftProModul
        ' IIf is an ordinary function, so getSchneelastProModul is evaluated even when
        ' p_inclSchneelast is False; only its result is then discarded.
        schneelast = CDbl(IIf(p_inclSchneelast, Me.getSchneelastProModul, 0))
        ' Multiplies the load per module by the maximum box spacing and divides by the module
        ' width and by 0.299. For example, 0.6 kN, 1.68 m spacing and a 1.0 m width give 0.6 ×
        ' 1.68 / 1.0 / 0.299 ≈ 3.371.
        pressung = (ballastlast + modulgewichtskraft + gestellgewichtskraft + schneelast) * Me.getMaximalabstandDerBoxen / modulbreite / 0.29900000000000004

        Return pressung
    End Function
    ''' <summary>
    ''' Ermittelt den maximalen Abstand der einzelenen Boxen.
    ''' </summary>
    ''' <returns>Abstand in Metern.</returns>
    Public Function getMaximalabstandDerBoxen() As Double
        ' Shares the row width per module (module width plus 22 mm) among the boxes per module and
        ' caps the result at 1.68 m. For example, a 1000 mm module with 0.606 boxes gives 1.022 /
        ' 0.606 ≈ 1.686, so the cap of 1.68 applies.
        Return Math.Min(CDbl((Me.Modul.Breite_mm + 22) / 1000) / Me.getAnzahlBoxenProModul, 1.68)
    End Function
    ''' <summary>
    ''' Anzahl der Boxen, welche für ein Modul benötigt werden.
    ''' </summary>
    Public Function getAnzahlBoxenProModul() As Double

        ' Returns a fractional count: the larger of a load criterion (factored load / 3.57) and a
        ' width criterion (width in m / 1.65). For example, 1.0 kN and 1000 mm give max(0.280,
        ' 0.606) = 0.606. Because the count is not rounded, it can be below 1, and the spacing
        ' above can then exceed the module width.
        Return Math.Max(Me.getGesamtlastProModul / 3.57, (Me.Modul.Breite_mm / 1000) / 1.65)
    End Function
    ''' <summary>
    '''  Anzahl der Boxen pro Reihe.
    ''' </summary>
    ''' <returns>Anzahl der Boxen.</returns>
    ''' <remarks>Anzahl der Boxen pro Reihe.</remarks>
    Public Function getAnzahlBoxenProModulReihe(ByVal p_ReihenLaenge As Double) As Integer
        ' One box per maximum spacing over the row length less 0.5 m, plus one, rounded up. For
        ' example, 10 m and 1.68 m give ceiling(9.5 / 1.68 + 1) = ceiling(6.655) = 7. A row of 0.5
        ' m gets 1 box.
        Return CInt(Math.Ceiling((p_ReihenLaenge - 0.5) / Me.getMaximalabstandDerBoxen + 1))
    End Function
    ''' <summary>
    '''  Gemittelter Boxenabstand pro Reihe.
    ''' </summary>
    ''' <returns>Abstand der Boxen in Metern.</returns>
    ''' <remarks>Berücksichtigt auch den halben Boxenabstand zum Modulanfang und Modulende.</remarks>
    Public Function getBoxenabstandGemittelt(ByVal p_ReihenLaenge As Double) As Double
        ' Spreads the row length less 0.25 m over the gaps between boxes, so 10 m with 7 boxes
        ' gives 9.75 / 6 = 1.625 m. When only one box results, the divisor is 0, and Double
        ' division returns Infinity or NaN instead of throwing.
        Return (p_ReihenLaenge - 0.25) / (Me.getAnzahlBoxenProModulReihe(p_ReihenLaenge) - 1)
    End Function
    ''' <summary>
    ''' Ermittelt die Windangriffsfläche einer Rückwand pro Modul.
    ''' </summary>
    ''' <returns>Windangriffsfläche der Rückwand in qm.</returns>
    Private Function getRueckwandflaecheProModul() As Double
        ' Back-wall area per module: the module width plus 22 mm times a fixed 0.32 m. A 1000 mm
        ' module gives 1.022 × 0.32 = 0.32704 m².
        Return CDbl((Me.Modul.Breite_mm + 22) / 1000) * 0.32
    End Function


    ''' <summary>
    ''' Returns the cosine of the module angle, with 3.1415 used for π; getWindsog applies it to the
    ''' module suction term. At 10° it gives about 0.9848.
    ''' </summary>
    Private Function getAnstellwinkelModulSin() As Double
        Return Math.Cos(getAnstellwinkelModul() * 3.1415 / 180)
    End Function

    Private Function getAnstellwinkelModulCos() As Double
        Return Math.Sin(getAnstellwinkelModul() * 3.1415 / 180)
    End Function
    ''' <summary>
    ''' Ermittelt den Anstellwinkel eine PV Moduls.
    ''' </summary>
    ''' <returns>Anstellwinkel des PV Moduls in Grad.</returns>
    Private Function getAnstellwinkelModul() As Double
        ' The module angle is simply Aufstaenderungswinkel_Grad converted to Double.
        Return Aufstaenderungswinkel_Grad()
    End Function
    ''' <summary>
    ''' Ermittelt den Sinus des Anstellwinkel der Rückwand.
    ''' </summary>
    Private Function getAnstellwinkelRueckwandSin() As Double
        Return Math.Sin(getAnstellwinkelRueckwand() * 3.1415 / 180)
    End Function
    ''' <summary>
    ''' Ermittelt den Cosinus des Anstellwinkel der Rückwand.
    ''' </summary>
    Private Function getAnstellwinkelRueckwandCos() As Double
        ' The cosine of the fixed 75°, about 0.2588, scales the back-wall term in getWindsog.
        Return Math.Cos(getAnstellwinkelRueckwand() * 3.1415 / 180)
    End Function
    ''' <summary>
    ''' Durchschnittlicher Anstellwinkel.
    ''' </summary>
    ''' <returns>Anstellwinkel in Grad.</returns>
    Private Function getAnstellwinkelRueckwand() As Double
        ' The back-wall angle is fixed and does not follow the Aufständerung angle.
        Return 75
    End Function
    ''' <summary>
    ''' Gewichtskraft des Gestells pro Modul.
    ''' </summary>
    Private Function getGestellgewichtskraftProModul() As Double
        ' A constant frame weight per module, used alike in the ballast demand, the roof load and
        ' the surface pressure.
        Return 0.055917 ' in kN
    End Function

    ''' <summary>
    ''' Berechnet den Windsog auf die PV-Anlage.
    ''' </summary>
    ''' <param name="p_Bereich"></param>
    ''' <param name="p_Groesser10mal10"></param>
    ''' <remarks>Formel des SEI Teil 2 für das Gestellsystem 5178XX.
    ''' Verwendet die Variablen des Flachdach tool 2010 FT_2010_6_7_11_XLS_DE_V1.xls</remarks>
    Public Function getWindsog(ByVal p_Bereich As BasisGestellZenlalio.Bereich, _
                               ByVal p_Groesser10mal10 As Boolean, _
                               ByVal p_GebaeudeHoehe As Double, _
                               ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, _
                               ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, _
                               ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim Boeengeschwindigkeitsdruck As Double
        Dim Windsog As Double

        Windsog = 0
        'parameter buchstaben entsprechen deinem flachdachtool 2010
        Boeengeschwindigkeitsdruck = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        ' Eck always uses the instantaneous coefficients, even for large buildings; the other
        ' areas use the row-averaged coefficients only when p_Groesser10mal10 is True. Each branch
        ' adds two terms: q × module area × cos(angle) × suction coefficient, and q × back-wall
        ' area × cos 75° × pressure coefficient.
        If p_Bereich = BasisGestellZenlalio.Bereich.Eck Then
            Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul(p_Bereich) + Boeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand(p_Bereich)
        Else
            If p_Groesser10mal10 = True Then
                ' With averaged Normal coefficients the module factor becomes −0.1875 and the
                ' back-wall factor 0.25 × 0.5 + 0.75 × 0.25 = 0.3125.
                Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulSin * Me.getGemSogbeiwertModul(p_Bereich) + Boeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getGemDruckbeiwertRueckwand(p_Bereich)
            Else
                ' Example for Normal: q 0.5, module area 1.6 m² and 10° give 0.5 × 1.6 × 0.9848 ×
                ' −0.3 ≈ −0.2364. Adding 0.5 × 0.32704 × 0.2588 × 0.5 ≈ 0.0212 gives about −0.215.
                Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul(p_Bereich) + Boeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand(p_Bereich)
            End If
        End If

        Return Windsog
    End Function
    ''' <summary>
    ''' Gesamtlast pro Modul aus Modulgewicht und Schneelast.
    ''' </summary>
    Public Function getGesamtlastProModul() As Double
        ' Factored load per module, used for the load criterion in getAnzahlBoxenProModul. A
        ' module weight of 0.2 and a snow load of 0.4 kN give 0.27 + 0.6 = 0.87 kN.
        Return 1.35 * Me.getModulgewichtskraft_kN + 1.5 * Me.getSchneelastProModul
    End Function

    ''' <summary>
    ''' Sogbeiwert ψinst. bei Modulen um Erddruck zu entgegnen. 
    ''' </summary>
    ''' <returns>Sogbeiwert vom aufgeständerten Modul.</returns>
    Private Function getSogbeiwertInstatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte R148-R152)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return -0.55
            Case BasisGestellZenlalio.Bereich.Rand
                Return -0.41000000000000003
            Case BasisGestellZenlalio.Bereich.Stoer
                Return -0.35
            Case BasisGestellZenlalio.Bereich.Normal
                Return -0.3
        End Select

        ' A Bereich outside the four cases returns 0, which removes the matching term from
        ' getWindsog instead of failing; every coefficient table below behaves the same way.
        Return 0
    End Function

    ''' <summary>
    ''' Sogbeiwert ψstat: bei Modulen 
    ''' </summary>
    ''' <returns>Sogbeiwert des aufgeständerten Modul.</returns>
    Private Function getSogbeiwertStatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte R154-R157)
        Select Case p_bereich
            ' The static values are smaller in magnitude than the instantaneous ones and are only
            ' combined with them in getGemSogbeiwertModul.
            Case BasisGestellZenlalio.Bereich.Eck
                Return -0.42
            Case BasisGestellZenlalio.Bereich.Rand
                Return -0.24
            Case BasisGestellZenlalio.Bereich.Stoer
                Return -0.2
            Case BasisGestellZenlalio.Bereich.Normal
                Return -0.15
        End Select

        Return 0
    End Function


    Private Function getDruckbeiwertInstatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte R161-R166)
        Select Case p_bereich
            ' Positive pressure coefficients for the module, combined with the static ones in
            ' getGemDruckbeiwertModul.
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.555
            Case BasisGestellZenlalio.Bereich.Rand
                Return 0.45
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 0.45
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.4
        End Select

        Return 0
    End Function
    Private Function getDruckbeiwertStatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte R168-R172)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.35
            Case BasisGestellZenlalio.Bereich.Rand
                Return 0.275
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 0.25
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Back-wall suction coefficients, used only through the weighting in
    ''' getGemSogbeiwertRueckwand.
    ''' </summary>
    Private Function getSogbeiwertInstatRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte S148-S152)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return -0.9
            Case BasisGestellZenlalio.Bereich.Rand
                Return -0.7
            Case BasisGestellZenlalio.Bereich.Stoer
                Return -0.45
            Case BasisGestellZenlalio.Bereich.Normal
                Return -0.4
        End Select

        Return 0
    End Function

    Private Function getSogbeiwertStatRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte S154-S157)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return -0.8
            Case BasisGestellZenlalio.Bereich.Rand
                Return -0.25
            Case BasisGestellZenlalio.Bereich.Stoer
                Return -0.15
            Case BasisGestellZenlalio.Bereich.Normal
                Return -0.15
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' getWindsog uses these back-wall pressure values directly for Eck and for buildings not
    ''' larger than 10 by 10.
    ''' </summary>
    Private Function getDruckbeiwertInstatRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte 161-166)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.9
            Case BasisGestellZenlalio.Bereich.Rand
                Return 0.6
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 0.5
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.5
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Static back-wall pressures, averaged with the instantaneous ones in
    ''' getGemDruckbeiwertRueckwand.
    ''' </summary>
    Private Function getDruckbeiwertStatRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' (TRI_CF_S_F100_Suew_2012_MH_02_02.XLS Spalte 168-171)
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.7
            Case BasisGestellZenlalio.Bereich.Rand
                Return 0.5
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 0.25
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25
        End Select

        Return 0
    End Function
    ''' <summary>
    ''' Gemittelte Sogbeiwerte über die gesamte Reihe.
    ''' </summary>
    Private Function getGemSogbeiwertModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' Weights the instantaneous and static values: 0.4/0.6 for Eck, 0.25/0.75 for Normal, and
        ' one third/two thirds for Rand and Stoer. Each pair sums to 1, so the result lies between
        ' the two inputs. In VB, / is floating-point division, so 1 / 3 is 0.333…, not 0. For
        ' Normal: 0.25 × −0.3 + 0.75 × −0.15 = −0.1875.
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.4 * Me.getSogbeiwertInstatModul(p_bereich) + 0.6 * getSogbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25 * Me.getSogbeiwertInstatModul(p_bereich) + 0.75 * getSogbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Rand
                Return 1 / 3 * Me.getSogbeiwertInstatModul(p_bereich) + 2 / 3 * getSogbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 1 / 3 * Me.getSogbeiwertInstatModul(p_bereich) + 2 / 3 * getSogbeiwertStatModul(p_bereich)
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Gemittelte Druckbeiwerte über die gesamte Reihe. 
    ''' </summary>
    Private Function getGemDruckbeiwertModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' The same weighting for module pressure. For Rand: 1/3 × 0.45 + 2/3 × 0.275 ≈ 0.3333.
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.4 * Me.getDruckbeiwertInstatModul(p_bereich) + 0.6 * Me.getDruckbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25 * Me.getDruckbeiwertInstatModul(p_bereich) + 0.75 * Me.getDruckbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Rand
                Return 1 / 3 * Me.getDruckbeiwertInstatModul(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul(p_bereich)
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 1 / 3 * Me.getDruckbeiwertInstatModul(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul(p_bereich)
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Gemittelte Sogbeiwerte über die gesamte Reihe.
    ''' </summary>
    Private Function getGemSogbeiwertRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' The same weighting for back-wall suction. For Eck: 0.4 × −0.9 + 0.6 × −0.8 = −0.84.
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.4 * Me.getSogbeiwertInstatRueckwand(p_bereich) + 0.6 * Me.getSogbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25 * Me.getSogbeiwertInstatRueckwand(p_bereich) + 0.75 * Me.getSogbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Rand
                Return 1 / 3 * Me.getSogbeiwertInstatRueckwand(p_bereich) + 2 / 3 * Me.getSogbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 1 / 3 * Me.getSogbeiwertInstatRueckwand(p_bereich) + 2 / 3 * Me.getSogbeiwertStatRueckwand(p_bereich)
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Gemittelte Druckbeiwerte über die gesamte Reihe. 
    ''' </summary>
    Private Function getGemDruckbeiwertRueckwand(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double
        ' For Rand: 1/3 × 0.6 + 2/3 × 0.5 ≈ 0.5333. getWindsog takes this value for the back wall
        ' of large buildings outside Eck.
        Select Case p_bereich
            Case BasisGestellZenlalio.Bereich.Eck
                Return 0.4 * Me.getDruckbeiwertInstatRueckwand(p_bereich) + 0.6 * Me.getDruckbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Normal
                Return 0.25 * Me.getDruckbeiwertInstatRueckwand(p_bereich) + 0.75 * Me.getDruckbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Rand
                Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand(p_bereich)
            Case BasisGestellZenlalio.Bereich.Stoer
                Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand(p_bereich)
        End Select

        Return 0
    End Function
#End Region

#Region "Clone"

    ''' <summary>
    ''' Returns a new instance built by the copy constructor, so it carries exactly the fields that
    ''' constructor copies.
    ''' </summary>
    Public Overrides Function Copy() As Object

        Return New TRICFboxSuedAufstaenderung(Me)

    End Function


#End Region

#Region "XML"

    ''' <summary>
    ''' Handles one element per call. A known name is consumed with ReadElementString and the method
    ''' returns True; any other name goes to the base class, whose result is returned. The element
    ''' named Sonneneinfallswinkel_Grad fills the Aufständerung angle and Sonneneinfallswinkel fills
    ''' the sun angle, exactly as WriteXml names them.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Select Case CStr(p_reader.LocalName)

            Case "Sonneneinfallswinkel_Grad"
                m_TRICFBoxSuedAufstaenderungsWinkel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)

            Case "Sonneneinfallswinkel"
                m_SonnenEinfallswinkel_Grad = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)

            Case "Verschattungswickel"
                m_Verschattungswickel_Grad = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "Reihenabstand"
                m_Reihenabstand_m = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BautenschutzAlu"
                m_BautenschutzAlu = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

            Case "BallastProBoxEckKlein"
                m_BallastProBoxEckKlein = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxRandKlein"
                m_BallastProBoxRandKlein = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxStoerKlein"
                m_BallastProBoxStoerKlein = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxNormalKlein"
                m_BallastProBoxNormalKlein = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxEckGross"
                m_BallastProBoxEckGross = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxRandGross"
                m_BallastProBoxRandGross = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxStoerGross"
                m_BallastProBoxStoerGross = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case "BallastProBoxNormalGross"
                m_BallastProBoxNormalGross = CDbl(System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString))

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Writes the base elements first, then the elements of this class under the names
    ''' ReadXmlSelect expects. XmlConvert produces culture-independent text, so numbers read back
    ''' the same under any locale.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        writer.WriteElementString("Sonneneinfallswinkel_Grad", System.Xml.XmlConvert.ToString(m_TRICFBoxSuedAufstaenderungsWinkel))
        writer.WriteElementString("Sonneneinfallswinkel", System.Xml.XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("Verschattungswickel", System.Xml.XmlConvert.ToString(m_Verschattungswickel_Grad))
        writer.WriteElementString("Reihenabstand", System.Xml.XmlConvert.ToString(m_Reihenabstand_m))
        writer.WriteElementString("BautenschutzAlu", System.Xml.XmlConvert.ToString(m_BautenschutzAlu))

        writer.WriteElementString("BallastProBoxEckKlein", System.Xml.XmlConvert.ToString(m_BallastProBoxEckKlein))
        writer.WriteElementString("BallastProBoxRandKlein", System.Xml.XmlConvert.ToString(m_BallastProBoxRandKlein))
        writer.WriteElementString("BallastProBoxStoerKlein", System.Xml.XmlConvert.ToString(m_BallastProBoxStoerKlein))
        writer.WriteElementString("BallastProBoxNormalKlein", System.Xml.XmlConvert.ToString(m_BallastProBoxNormalKlein))
        writer.WriteElementString("BallastProBoxEckGross", System.Xml.XmlConvert.ToString(m_BallastProBoxEckGross))
        writer.WriteElementString("BallastProBoxRandGross", System.Xml.XmlConvert.ToString(m_BallastProBoxRandGross))
        writer.WriteElementString("BallastProBoxStoerGross", System.Xml.XmlConvert.ToString(m_BallastProBoxStoerGross))
        writer.WriteElementString("BallastProBoxNormalGross", System.Xml.XmlConvert.ToString(m_BallastProBoxNormalGross))

    End Sub


#End Region

#Region "Equals"

    ''' <summary>
    ''' The base data must match first. When p1 is not a TRICFboxSuedAufstaenderung, the base result
    ''' alone decides and True is returned. Otherwise both objects are cast and every field of this
    ''' class is compared through its property. Double values are compared with exact =, so values
    ''' that differ only by rounding count as different.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, _
                                  ByVal p2 As Object) _
                           As Boolean

        Dim s1 As TRICFboxSuedAufstaenderung
        Dim s2 As TRICFboxSuedAufstaenderung


        ' basisdaten unterschiedlich
        If Not BasisGestellZenlalio.Equals(p1, p2) Then Return False

        ' objekt 1 ist keine box-aufständerung
        If Not TypeOf p1 Is TRICFboxSuedAufstaenderung Then Return True

        s1 = CType(p1, TRICFboxSuedAufstaenderung)
        s2 = CType(p2, TRICFboxSuedAufstaenderung)

        ' unterschiedliche aufständerungswinkel
        If Not s1.Aufstaenderungswinkel_Grad = s2.Aufstaenderungswinkel_Grad Then Return False

        ' unterschiedliche anstellwinkel
        If Not s1.Sonneneinfallswinkwel_Grad = s2.Sonneneinfallswinkwel_Grad Then Return False

        ' unterschiedliche winkel
        If Not s1.Verschattungswickel_Grad = s2.Verschattungswickel_Grad Then Return False

        ' unterschiedlicher reihenabstand
        If Not s1.Reihenabstand_m = s2.Reihenabstand_m Then Return False

        If Not s1.BautenschutzAlu = s2.BautenschutzAlu Then Return False

        If Not s1.BallastProBoxEckKlein = s2.BallastProBoxEckKlein Then Return False
        If Not s1.BallastProBoxRandKlein = s2.BallastProBoxRandKlein Then Return False
        If Not s1.BallastProBoxStoerKlein = s2.BallastProBoxStoerKlein Then Return False
        If Not s1.BallastProBoxNormalKlein = s2.BallastProBoxNormalKlein Then Return False
        If Not s1.BallastProBoxEckGross = s2.BallastProBoxEckGross Then Return False
        If Not s1.BallastProBoxRandGross = s2.BallastProBoxRandGross Then Return False
        If Not s1.BallastProBoxStoerGross = s2.BallastProBoxStoerGross Then Return False
        If Not s1.BallastProBoxNormalGross = s2.BallastProBoxNormalGross Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Forwards to the shared overload with Me as the first argument, so the type of Me decides
    ''' whether the fields of this class are compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

#End Region

End Class
End Namespace
