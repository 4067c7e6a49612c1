' Plans an east-west racking system on supports for PV modules. It fixes the tilt at 15 degrees,
' works out each module's effective footprint from that tilt and the roof slope, and builds
' generator units of two modules that face opposite directions. The roof editor calls
' platziereModule to fill an area or lay a field of fixed size, and addModul to extend selected
' units. Both build units with getEinheit, move them to absolute positions with
' korrigiere_Positionen_und_Ausrichtung_der_PV_Module, and keep only the units that einheit_passt
' accepts. The support chosen for the current module sets the horizontal pitch between units and
' is the only item in the bill of materials.
Imports Galnelio.Dachzeichnung
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.[Interface].BillOfMaterials

Namespace PVscout.Gestellsystem.SelraRio

Partial Public Class Miralux3AufstaenderungOstWest
    Inherits BasisGestellSelraRio
    Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Sets no support and no sun angle itself, so both keep whatever the base construction or a
    ''' later Modul set or ReadXmlSelect gives them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the physical loads and the roof slope to the base and keeps the sun angle. This
    ''' constructor does not assign the support itself.
    ''' </summary>
    Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_SonnenEinfallswinkel_Grad As Integer)
        MyBase.New(p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad)
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy. The template's support is assigned after base construction,
    ''' so the template's support is the one kept, not a support looked up again for the module.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As Miralux3AufstaenderungOstWest)
        MyBase.New(p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad)
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_Stuetze = p_Vorlage.m_Stuetze
    End Sub




#Region "Properties"

    ''' <summary>
    ''' Sun incidence angle in whole degrees. In this class only Equals, WriteXml and ReadXmlSelect
    ''' read it; no placement or size is computed from it.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer

    ''' <summary>
    ''' Plain accessor for the sun angle, using the property name as it stands. Equals compares two
    ''' instances through it.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad() As Integer
        Get
            Return Me.m_SonnenEinfallswinkel_Grad
        End Get
        Set(ByVal value As Integer)
            Me.m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Support article. Its RastermassVonReiheZuReihe_mm sets the x pitch of units in
    ''' platziereModule and addModul, and getStueckliste lists it. Both placement methods read it
    ''' without a Nothing check, so it must be set before modules are placed.
    ''' </summary>
    Private m_Stuetze As Global.SelraRio.Artikel.Stuetze

    Public Property Stuetze() As Global.SelraRio.Artikel.Stuetze
        Get
            Return Me.m_Stuetze
        End Get
        Set(ByVal value As Global.SelraRio.Artikel.Stuetze)
            Me.m_Stuetze = value
        End Set
    End Property

    Public Overrides Property Modul() As Galnelio.Artikel.PVModul
        Get
            Return MyBase.Modul
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            ' The base check routine first accepts or replaces the module. The support is then
            ' looked up for the module actually stored, so each module change replaces any support
            ' set earlier.
            MyBase.Modul = pruefeObPvModulMoeglichUndGibPassendesZurueck(value, True)
            Me.Stuetze = ModDatenbankSelraRio.getStuetzeZuPvModul(MyBase.Modul)
        End Set
    End Property

    ''' <summary>
    ''' Gibt den Abstand bzw. Freilauf zwischen zwei Anstellwinkeln an
    ''' </summary>
    Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Row pitch is the 1 mm vertical gap plus the effective module height. Example:
            ' landscape, Laenge 1650 mm, flat roof gives 1.65 + 0.001 = 1.651 m.
            Return Me.VertikalAbstand_m(p_Hochkant) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
        Get
            ' Fixed tilt. ModulAbmessungEffektiv_m, getLaengeRueckblech_m and getEinheit all take
            ' it from here.
            Return 15
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty list when the drawing has no demand list. Otherwise it returns one item:
    ''' this system's support, in the quantity the demand list gives for supports, tagged with the
    ''' drawing's ID.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)
        Dim list As New List(Of IBillOfMaterialsItem)
        ' p_Dachzeichung is converted to a Dachzeichnung without a type check, so callers must
        ' pass one.
        Dim dachZeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachZeichnung.BedarfsListe

        If bedarf Is Nothing Then Return list

        list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarf.AnzahlAufstaenderungsStuetzen_St, 1, Me.Stuetze, dachZeichnung.ID))

        Return list
    End Function

    ''' <summary>
    ''' Abstand der Endklemme zur Seite des Moduls
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            ' Returns the constant 99999, as do both overloads of the maximum fastener distance
            ' and the maximum rail length below, whatever the module or orientation.
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Maximaler Befestigungsmittelabstand der sich ergibt aus Tragrohrdimension, Gewicht der Module, Steifigkeit der Module etc.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Maximaler Befestigungsmittelabstand der sich ergibt aus Tragrohrdimension, Gewicht der Module, Steifigkeit der Module etc.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Diese Eigenschaft besagt wie groß die Profilschinen maximal sein können.
    ''' </summary>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Länge einen Profilschiene
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property

    ''' <summary>
    ''' Toleranz, denn die Bauteileparameter Länge etc könten abweichen.
    ''' </summary>
    Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property

    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Portrait mounting is refused for every roof construction. getEinheit likewise always
            ' builds its units with ist_Hochkant False.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Fields may be at most 15 m by 15 m here and must be at least 2 m by 2 m in
            ' MinimaleFelddimension_m.
            Dim groesse_m As New SizeF(15, 15)
            Return groesse_m
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim groesse_m As New SizeF(2, 2)
            Return groesse_m
        End Get
    End Property

    ''' <summary>
    ''' Gibt an ob eine Querverlegung überhaupt möglich ist.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gibt das Feld zurück, welches festlegt wie eine Reihenverlegung auf dem Dach bzw. in der Gestellbelegung aussieht.
    ''' Z.B.: (False, True, True, False),(True, True, True, True),(True, True, True, True), (False, True, True, False) => 2 Reihen und 3 Sparten bei Hochkant-Verlegung.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
        Get
            ' Each call returns a new Modulfeld object of the same-named class in the SelraRio
            ' namespace; nothing is cached.
            Return New Global.SelraRio.Modulfeld.Miralux3AufstaenderungOstWest()
        End Get
    End Property

#End Region




    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' The 1 mm reported here is not what the placement methods use between units side by
            ' side. They derive that gap from the support pitch instead.
            Dim abstand_m As Decimal = 0.001D
            Return abstand_m
        End Get
    End Property

    ''' <summary>
    ''' Modulgröße (Mit den effektiv im Querschnitt wirkenden Flächen wenn das Modul aufgeständert ist.)
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Width is the module's horizontal side shortened by the cosine of the 15 degree tilt.
            ' Height is the side running down the slope, shortened by the cosine of the roof
            ' slope. Example: landscape, Breite 1000 mm, Laenge 1650 mm, slope 10 degrees gives
            ' width 1.0 × 0.966 ≈ 0.966 m and height 1.65 × 0.985 ≈ 1.625 m.
            Dim groesse_m As New SizeF(CSng(CDbl(Me.getModulBreite_m(p_Hochkant)) * Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180)), CSng(CDbl(Me.getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Me.Dachneigung_Grad) * Math.PI / 180)))
            Return groesse_m
        End Get
    End Property


    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' platziereModule and addModul also use this value as abstand_y_mm, so rows of units
            ' sit 1 mm apart.
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' Rechnet den übergebenen winkel in Radiant um.
    ''' </summary>
    Private Overloads Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        ' Degrees to radians through Double Math.PI, returned as Decimal. Example: 15 degrees
        ' gives about 0.2618.
        Return anstellwinkel_grad * Math.PI / 180
    End Function

    Private Overloads Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return neigung_grad * Math.PI / 180
    End Function

    ''' <summary>
    ''' Rechnet den übergebenen winkel in Radiant um.
    ''' </summary>
    Private Overloads Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * Math.PI / 180
    End Function

    ''' <summary>
    ''' Die Länge in Z-Richtung des Geräts 
    ''' </summary>
    Public Overloads Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
        Dim grad_in_rad As Double = Math.PI / 180
        ' Effective height times tan 15°, rounded to 5 decimals. The height already includes the
        ' roof-slope cosine. Example: 1.65 m × 0.26795 ≈ 0.44211 m.
        Return Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * grad_in_rad), 5)
    End Function

    ''' <summary>
    ''' Abstand zwischen den beiden Modulen einer Einheit.
    ''' </summary>
    Private ReadOnly Property AbstandZwischenModulen_m() As Double
        Get
            ' Gap of 120 mm inside one unit. getEinheit places the second module at the first
            ' module's width plus this gap.
            Return 0.12
        End Get
    End Property

    ''' <summary>
    ''' Converts the marked area to millimetres. It then picks a start, an end and a signed step on
    ''' each axis from the mode and StartPosition, and walks the grid column by column, adding each
    ''' unit that fits. Returns True on every path, including when p_roofelemente is no RoofElemente
    ''' and nothing is placed.
    ''' </summary>
    Public Overrides Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef p_roofelemente As Object) As Boolean
        Try
            If TypeOf p_roofelemente Is RoofElemente Then

                Dim roofelemente As RoofElemente = p_roofelemente

                ' Abstände zwischen den Einheiten
                Dim abstand_x_mm As Integer = CInt(Me.Stuetze.RastermassVonReiheZuReihe_mm - Me.getEinheit(p_roofelemente, False).Width_cm * 10)
                Dim abstand_y_mm As Integer = CInt(Me.VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)

                ' Subtracting the offset and dividing by this factor gives centimetres; ×10 gives
                ' millimetres. korrigiere_Positionen_und_Ausrichtung_der_PV_Module applies the
                ' inverse when it sets Location.
                Dim factor As Double = roofelemente.GetFactor

                ' Der markierte Bereich in mm
                Dim bereich_links_mm As Integer = CInt((addModulparameter.Bereich.Location.X - roofelemente.OffsetXTemp_cm) / factor * 10)
                Dim bereich_oben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - roofelemente.OffsetYTemp_cm) / factor * 10)
                Dim bereich_rechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - roofelemente.OffsetXTemp_cm + addModulparameter.Bereich.Width) / factor * 10)
                Dim bereich_unten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - roofelemente.OffsetYTemp_cm + addModulparameter.Bereich.Height) / factor * 10)
                ' Size of the marked area in mm. Only the ZENTRIERT cases use these two values.
                Dim bereich_breite_mm As Integer = bereich_rechts_mm - bereich_links_mm
                Dim bereich_hoehe_mm As Integer = bereich_unten_mm - bereich_oben_mm

                Dim einheit As Controls.IGeneratorEinheit = Me.getEinheit(roofelemente, False)

                Dim schritt_x_mm As Integer = CInt(einheit.Width_cm * 10 + abstand_x_mm)
                Dim schritt_y_mm As Integer = CInt(einheit.Height_cm * 10 + abstand_y_mm)

                ' schritt_x_vorher_mm and versatz_y_mm shift each unit back by one positive step
                ' when the walk runs leftward or upward, so the unit lands inside the start edge
                ' rather than beyond it. Both stay 0 for starts at the left and top.
                Dim schritt_x_vorher_mm As Integer = 0
                Dim versatz_y_mm As Integer = 0
                Dim start_x_mm As Integer = 0
                Dim start_y_mm As Integer = 0
                Dim ende_x_mm As Integer = 0
                Dim ende_y_mm As Integer = 0

                ' Each margin is raised to at least 100 cm. Only the start positions measured from
                ' the roof edges use these margins.
                Dim rand_links_cm As Double = Math.Max(roofelemente.RandLinks_cm, 100.0F)
                Dim rand_oben_cm As Double = Math.Max(roofelemente.RandOben_cm, 100.0F)
                Dim rand_rechts_cm As Double = Math.Max(roofelemente.RandRechts_cm, 100.0F)
                Dim rand_unten_cm As Double = Math.Max(roofelemente.RandUnten_cm, 100.0F)

                ' Explicit lower-left corner with fixed counts. Both corner coordinates must be
                ' strictly positive, there must be no StartPosition, and DachVoll must be off.
                If addModulparameter.StartPosition Is Nothing AndAlso addModulparameter.DachVoll = False AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    ' Der Generator wird an der angegebenen linken unteren Ecke begonnen.
                    start_x_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                    ' Moves up by one unit height so that the first unit's bottom edge sits on the
                    ' given corner. The negated y step below then stacks further rows upward.
                    start_y_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - einheit.Height_cm * 10)
                    ' Spalten counts modules and a unit holds two side by side, so ceil(Spalten /
                    ' 2) units are laid; Spalten 5 gives 3 units. The end is that many steps past
                    ' the start minus the trailing gap, which is the right edge of the last unit.
                    ende_x_mm = CInt(start_x_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + abstand_x_mm)) - abstand_x_mm
                    ' Reihen − 1 steps above the start, minus the 1 mm gap. The loop stepping
                    ' upward therefore visits Reihen rows.
                    ende_y_mm = CInt(start_y_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + abstand_y_mm)) - abstand_y_mm
                    schritt_y_mm = schritt_y_mm * -1

                ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso addModulparameter.DachVoll = False AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    ' Feste Anzahl Reihen und Spalten, ausgehend vom Dachrand
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            start_x_mm = CInt(rand_links_cm * 10)
                            start_y_mm = CInt(rand_oben_cm * 10)
                            ende_x_mm = CInt(start_x_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + abstand_x_mm)) - abstand_x_mm
                            ' Rows run downward Reihen − 1 steps from the top margin, so the loop
                            ' visits Reihen rows.
                            ende_y_mm = CInt(start_y_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + abstand_y_mm))

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            start_x_mm = CInt(rand_links_cm * 10)
                            ' The bottom start is the lower margin measured up from RoofBottom_mm.
                            ' versatz_y_mm below lifts each unit one step, so its bottom edge ends
                            ' 1 mm above the current line.
                            start_y_mm = CInt(roofelemente.RoofBottom_mm - rand_unten_cm * 10)
                            ende_x_mm = CInt(start_x_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + abstand_x_mm)) - abstand_x_mm
                            ende_y_mm = CInt(start_y_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + abstand_y_mm)) - abstand_y_mm
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            start_x_mm = CInt(roofelemente.Roofright_mm - rand_rechts_cm * 10)
                            start_y_mm = CInt(rand_oben_cm * 10)
                            ' The x range runs leftward from the right margin. With the negated
                            ' step and schritt_x_vorher_mm, each unit's right edge lies one gap to
                            ' the left of its grid line.
                            ende_x_mm = CInt(roofelemente.Roofright_mm - rand_rechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + abstand_x_mm))
                            ende_y_mm = CInt(start_y_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + abstand_y_mm))
                            schritt_x_vorher_mm = schritt_x_mm
                            schritt_x_mm = schritt_x_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            start_x_mm = CInt(roofelemente.Roofright_mm - rand_rechts_cm * 10)
                            start_y_mm = CInt(roofelemente.RoofBottom_mm - rand_unten_cm * 10)
                            ende_x_mm = CInt(roofelemente.Roofright_mm - rand_rechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + abstand_x_mm))
                            ende_y_mm = CInt(start_y_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + abstand_y_mm)) - abstand_y_mm
                            schritt_x_vorher_mm = schritt_x_mm
                            schritt_x_mm = schritt_x_mm * -1
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' Die Einheiten werden im markierten Bereich zentriert.
                            Dim anzahl_x As Integer = CInt(Math.Floor((bereich_breite_mm + abstand_x_mm) / schritt_x_mm))
                            Dim anzahl_y As Integer = CInt(Math.Floor((bereich_hoehe_mm + abstand_y_mm) / schritt_y_mm))
                            Dim belegt_x_mm As Integer = anzahl_x * schritt_x_mm - abstand_x_mm
                            Dim belegt_y_mm As Integer = anzahl_y * schritt_y_mm - abstand_y_mm
                            Dim rest_x_mm As Integer = bereich_breite_mm - belegt_x_mm
                            Dim rest_y_mm As Integer = bereich_hoehe_mm - belegt_y_mm
                            start_x_mm = bereich_links_mm + CInt(rest_x_mm / 2)
                            start_y_mm = bereich_oben_mm + CInt(rest_y_mm / 2)
                            ende_x_mm = bereich_rechts_mm - CInt(rest_x_mm / 2)
                            ende_y_mm = bereich_unten_mm - CInt(rest_y_mm / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            ' Starts at the given millimetre coordinate and walks right to the
                            ' area's right edge and upward to its top. versatz_y_mm lifts each
                            ' unit one step.
                            start_x_mm = addModulparameter.StartKoordinate_mm.X
                            start_y_mm = addModulparameter.StartKoordinate_mm.Y
                            ende_x_mm = bereich_rechts_mm
                            ende_y_mm = bereich_oben_mm
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                    End Select

                Else

                    ' Der markierte Bereich wird gefüllt.
                    Select Case addModulparameter.StartPosition
                        ' Fill mode starts at the chosen corner of the marked area and runs to the
                        ' opposite corner. The steps are negated for walks that go left or up.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            start_x_mm = bereich_links_mm
                            start_y_mm = bereich_oben_mm
                            ende_x_mm = bereich_rechts_mm
                            ende_y_mm = bereich_unten_mm

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            start_x_mm = bereich_links_mm
                            start_y_mm = bereich_unten_mm
                            ende_x_mm = bereich_rechts_mm
                            ende_y_mm = bereich_oben_mm
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            start_x_mm = bereich_rechts_mm
                            start_y_mm = bereich_oben_mm
                            ende_x_mm = bereich_links_mm
                            ende_y_mm = bereich_unten_mm
                            schritt_x_vorher_mm = schritt_x_mm
                            schritt_x_mm = schritt_x_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            start_x_mm = bereich_rechts_mm
                            start_y_mm = bereich_unten_mm
                            ende_x_mm = bereich_links_mm
                            ende_y_mm = bereich_oben_mm
                            schritt_x_vorher_mm = schritt_x_mm
                            schritt_x_mm = schritt_x_mm * -1
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' Die Einheiten werden im markierten Bereich zentriert.
                            Dim anzahl_x As Integer = CInt(Math.Floor((bereich_breite_mm + abstand_x_mm) / schritt_x_mm))
                            Dim anzahl_y As Integer = CInt(Math.Floor((bereich_hoehe_mm + abstand_y_mm) / schritt_y_mm))
                            Dim belegt_x_mm As Integer = anzahl_x * schritt_x_mm - abstand_x_mm
                            Dim belegt_y_mm As Integer = anzahl_y * schritt_y_mm - abstand_y_mm
                            Dim rest_x_mm As Integer = bereich_breite_mm - belegt_x_mm
                            Dim rest_y_mm As Integer = bereich_hoehe_mm - belegt_y_mm
                            start_x_mm = bereich_links_mm + CInt(rest_x_mm / 2)
                            start_y_mm = bereich_oben_mm + CInt(rest_y_mm / 2)
                            ende_x_mm = bereich_rechts_mm - CInt(rest_x_mm / 2)
                            ende_y_mm = bereich_unten_mm - CInt(rest_y_mm / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            ' Same as the fixed-count UNBEKANNT case: from the given coordinate to
                            ' the area's right edge and its top.
                            start_x_mm = addModulparameter.StartKoordinate_mm.X
                            start_y_mm = addModulparameter.StartKoordinate_mm.Y
                            ende_x_mm = bereich_rechts_mm
                            ende_y_mm = bereich_oben_mm
                            versatz_y_mm = schritt_y_mm
                            schritt_y_mm = schritt_y_mm * -1

                    End Select

                End If

                Dim modulliste As New List(Of Controls.PVModul)
                ' Count of modules before this call, so that the stop test counts only modules
                ' this call adds.
                Dim anzahlModuleVorher As Integer = roofelemente.ListePVModule.Count

                ' A VB For loop with a negative Step counts down and includes the end value. If
                ' the start is already past the end in the step's direction, the body does not run
                ' at all.
                For pos_x_mm As Integer = start_x_mm To ende_x_mm Step schritt_x_mm

                    For pos_y_mm As Integer = start_y_mm To ende_y_mm Step schritt_y_mm

                        Dim factor_vorher As Single = roofelemente.GetFactor
                        Dim factor_aktuell As Single = roofelemente.GetFactor

                        ' A new unit is built for each grid position, because the positioning call
                        ' changes the module positions inside the unit it gets.
                        Dim neue_einheit As Controls.IGeneratorEinheit = Me.getEinheit(roofelemente, False)
                        ' Passes the grid position minus the back-shifts, plus the roof point
                        ' size. The roof point size is subtracted from each module's stored
                        ' PositionInMM.
                        neue_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_einheit, pos_x_mm - schritt_x_vorher_mm, pos_y_mm - versatz_y_mm, factor, roofelemente.OffsetXTemp_cm, roofelemente.OffsetYTemp_cm, roofelemente, roofelemente.RoofpointSize_cm)
                        ' Units that fail the fit check are dropped without notice, and the walk
                        ' moves on to the next position.
                        fuege_Einheit_und_Module_hinzu(neue_einheit, roofelemente)

                        ' AnzModul below Integer.MaxValue limits the count. Only modules this
                        ' call added count against Reihen * Spalten * 2. If Reihen or Spalten is
                        ' 0, the product is 0, and placement stops only once AnzModul <= Count.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso roofelemente.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 Then
                            If (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= roofelemente.ListePVModule.Count Then
                                Exit For
                            End If
                        End If

                    Next

                    ' Repeats the inner test so that reaching the limit ends the column loop as
                    ' well.
                    If addModulparameter.AnzModul < Integer.MaxValue AndAlso roofelemente.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 Then
                        If (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= roofelemente.ListePVModule.Count Then
                            Exit For
                        End If
                    End If

                Next

                ' Rescales the roof once after placement; the error path below does the same.
                roofelemente.RoofScale(1)

            End If

            Return True
        Catch ex As Exception
            Trace.TraceError("SelraRio.Miralux3AufstaenderungOstWest: platziereModule: " & ex.ToString())
            ' The units placed so far stay; True keeps the roof from laying its own grid beside them.
            If TypeOf p_roofelemente Is RoofElemente Then CType(p_roofelemente, RoofElemente).RoofScale(1)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Moves a unit's modules from unit-relative to absolute positions. Location is set in drawing
    ''' units as (mm × factor / 10) + offset, the inverse of the conversion of the marked area.
    ''' PositionInMM is set in mm, minus the roof point size converted from cm. Location must be
    ''' computed before PositionInMM is overwritten. The unit is changed in place and returned, so
    ''' each unit must pass through here only once.
    ''' </summary>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object, ByVal x_Pos_mm As Integer, ByVal y_Pos_mm As Integer, ByVal factor As Double, ByVal offset_X_cm As Integer, ByVal offset_y_cm As Integer, ByVal re As Object, ByVal roofpointsize_cm As Single) As Controls.IGeneratorEinheit

        Dim pv_modul As Controls.PVModul
        Dim grad As Integer


        For Each pv_modul In DirectCast(einheit, Controls.IGeneratorEinheit).PV_Module

            pv_modul.Location = New Point(CInt((pv_modul.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((pv_modul.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))

            Dim r As Controls.PVModul = pv_modul
            r.PositionInMM = New Point(CInt(pv_modul.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(pv_modul.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

            If DirectCast(re, RoofElemente).parentRoof.Dachparallel = False Then
                ' On roofs not marked Dachparallel, 180 minus the roof orientation is added to
                ' each module. Example: a roof at 200 degrees adds −20, which turns 270 and 90
                ' into 250 and 70.
                grad = 180 - DirectCast(re, RoofElemente).parentRoof.Ausrichtung_grad

                ' Ausrichtung korrigiert
                pv_modul.Ausrichtung_Grad += grad
            End If

        Next

        Return einheit

    End Function

    Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As RoofElemente)

        ' Nothing is added unless the unit passes einheit_passt with both field flags False.
        ' ListePVModule.Count is the value the stop test in platziereModule reads.
        If einheit_passt(einheit, re, False, False) = False Then Return

        re.PvGeneratorEinheiten.Add(einheit)

        For Each pv_modul As Controls.PVModul In DirectCast(einheit, Controls.IGeneratorEinheit).PV_Module

            re.ListePVModule.Add(pv_modul)

        Next


        If re.PvGeneratorEinheiten.Contains(einheit) = True Then

        Else
            re.PvGeneratorEinheiten.Add(einheit)


        End If


    End Sub


    ''' <summary>
    ''' For each selected unit, lays p_anZahlAnzubauenderModule new two-module units in a line in
    ''' the given direction. The i-th unit sits i steps of unit size plus gap from the selected
    ''' unit. Units that do not fit are skipped. Any direction outside the four cases adds nothing,
    ''' and the method returns True once it finishes.
    ''' </summary>
    Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean
        Dim dachElemente As RoofElemente
        Dim einheiten As List(Of Controls.IGeneratorEinheit)
        Dim factor As Double
        Dim abstand_x_mm As Integer
        Dim abstand_y_mm As Integer
        Dim neue_einheit As Controls.IGeneratorEinheit
        Dim pos_x_mm As Integer
        Dim pos_y_mm As Integer


        dachElemente = roofElemente
        einheiten = dachElemente.getSelectedPvGeneratorEinheiten()

        Dim moduleliste As New List(Of Controls.PVModul)

        factor = dachElemente.GetFactor


        For Each einheit As Controls.IGeneratorEinheit In einheiten

            ' Same gap as in platziereModule: support pitch minus unit width. It is recomputed for
            ' each selected unit but comes out the same each time.
            abstand_x_mm = CInt(Me.Stuetze.RastermassVonReiheZuReihe_mm - Me.getEinheit(roofElemente, False).Width_cm * 10)
            abstand_y_mm = CInt(Me.VertikalAbstand_m(False) * 1000)

            Select Case p_richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        neue_einheit = Me.getEinheit(dachElemente, False)
                        ' Example: Left 500 cm, unit width 200 cm, gap 500 mm. i = 1 gives 5000 −
                        ' 500 − 2000 = 2500 mm, and i = 2 gives 0 mm.
                        pos_x_mm = CInt(einheit.Left_cm * 10 - i * abstand_x_mm - i * neue_einheit.Width_cm * 10)
                        pos_y_mm = CInt(einheit.Top_cm * 10)
                        ' Roof point size 0, unlike platziereModule, so PositionInMM gets no roof
                        ' point offset here.
                        neue_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_einheit, pos_x_mm, pos_y_mm, factor, dachElemente.OffsetXTemp_cm, dachElemente.OffsetYTemp_cm, dachElemente, 0)
                        fuege_Einheit_und_Module_hinzu(neue_einheit, dachElemente)
                    Next

                Case Galnelio.Typ.Richtung.RECHTS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        neue_einheit = Me.getEinheit(dachElemente, False)
                        pos_x_mm = CInt(einheit.Left_cm * 10 + i * abstand_x_mm + i * neue_einheit.Width_cm * 10)
                        pos_y_mm = CInt(einheit.Top_cm * 10)
                        neue_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_einheit, pos_x_mm, pos_y_mm, factor, dachElemente.OffsetXTemp_cm, dachElemente.OffsetYTemp_cm, dachElemente, 0)
                        fuege_Einheit_und_Module_hinzu(neue_einheit, dachElemente)
                    Next

                Case Galnelio.Typ.Richtung.OBEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        neue_einheit = Me.getEinheit(dachElemente, False)
                        pos_x_mm = CInt(einheit.Left_cm * 10)
                        ' The vertical step is the unit height plus the 1 mm gap, repeated i times
                        ' above the selected unit.
                        pos_y_mm = CInt(einheit.Top_cm * 10 - i * abstand_y_mm - i * neue_einheit.Height_cm * 10)
                        neue_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_einheit, pos_x_mm, pos_y_mm, factor, dachElemente.OffsetXTemp_cm, dachElemente.OffsetYTemp_cm, dachElemente, 0)
                        fuege_Einheit_und_Module_hinzu(neue_einheit, dachElemente)
                    Next

                Case Galnelio.Typ.Richtung.UNTEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        neue_einheit = Me.getEinheit(dachElemente, False)
                        pos_x_mm = CInt(einheit.Left_cm * 10)
                        pos_y_mm = CInt(einheit.Top_cm * 10 + i * abstand_y_mm + i * neue_einheit.Height_cm * 10)
                        neue_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_einheit, pos_x_mm, pos_y_mm, factor, dachElemente.OffsetXTemp_cm, dachElemente.OffsetYTemp_cm, dachElemente, 0)
                        fuege_Einheit_und_Module_hinzu(neue_einheit, dachElemente)
                    Next

            End Select

        Next einheit

        ' After all units are added, the roof and the project monitor are refreshed and the roof
        ' is rescaled.
        dachElemente.UpdateRoof()
        dachElemente.UpdateProjektMonitor12(True, False, False)
        dachElemente.RoofScale(1)

        Return True

    End Function


    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        ' Portrait swaps the sides. Height is Breite in portrait and Laenge in landscape;
        ' getModulBreite_m uses the other side. Example: 1000 × 1650 mm in landscape gives width
        ' 1.0 m and height 1.65 m.
        If p_Hochkant = True Then
            Return Me.Modul.Breite_mm / 1000
        Else
            Return Me.Modul.Laenge_mm / 1000
        End If
    End Function


    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant = True Then
            Return Me.Modul.Laenge_mm / 1000
        Else
            Return Me.Modul.Breite_mm / 1000
        End If
    End Function


    ''' <summary>
    ''' Diese Prozedure gibt die Generatoreinheit für Miralux3 zurück. Dazu zählen zwei nebeneinander liegende Module,
    ''' die entgegengesetzt (Ost-West) ausgerichtet sind.
    ''' </summary>
    Public Function getEinheit(ByVal re As RoofElemente, ByVal mitRoofPointVersatz As Boolean) As Controls.IGeneratorEinheit

        ' Always landscape, matching HochkantmontageMoeglich, which refuses portrait.
        Dim ist_Hochkant As Boolean
        ist_Hochkant = False

        ' Effective footprint rounded to whole millimetres. Example: 0.966 × 1.625 m gives 966 ×
        ' 1625 mm.
        Dim modulabmessung_mm As New Size(CInt(Me.ModulAbmessungEffektiv_m(ist_Hochkant).Width * 1000), CInt(Me.ModulAbmessungEffektiv_m(ist_Hochkant).Height * 1000))

        'Für das erste Modul
        Dim positionLinksOben1_mm As New Point(0, 0)
        Dim pvModul1 As Controls.PVModul = Me.erzeugeModulAnLocationUndPosition(re, ist_Hochkant, positionLinksOben1_mm, modulabmessung_mm, mitRoofPointVersatz)
        ' The two modules get opposite orientations, 270 and 90 degrees, and both get the fixed 15
        ' degree tilt.
        pvModul1.Ausrichtung_Grad = 270
        pvModul1.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

        'pvModul2 ist das modul, welches 180 Grad zum Pv-Modul1 gedreht ist.
        Dim positionLinksOben2_mm As New Point(CInt(pvModul1.sizeInMM.Width + Me.AbstandZwischenModulen_m * 1000), 0)
        Dim pvModul2 As Controls.PVModul = Me.erzeugeModulAnLocationUndPosition(re, ist_Hochkant, positionLinksOben2_mm, modulabmessung_mm, mitRoofPointVersatz)
        pvModul2.Ausrichtung_Grad = 90
        pvModul2.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

        Dim pv_feld(1) As Controls.PVModul
        pv_feld(0) = pvModul1
        pv_feld(1) = pvModul2

        ' Both modules go into one list. It is passed as the unit's module list and also as its
        ' only row.
        Dim pv_feld1_hoch As New List(Of Controls.PVModul)(pv_feld)

        Dim darf_reihen_tmp As New List(Of IList(Of Controls.PVModul))
        darf_reihen_tmp.Add(pv_feld1_hoch)

        Dim pv_generator_einheit As Controls.IGeneratorEinheit = Nothing
        pv_generator_einheit = New GeneratorEinheitControl(pv_feld1_hoch, darf_reihen_tmp)
        Return pv_generator_einheit


    End Function


    ''' <summary>
    ''' A unit is accepted only if it fits on the roof and is not blocked. The blocking check
    ''' returns True in every case, so the roof fit alone decides.
    ''' </summary>
    Private Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

        ' Die Einheit muss in dem Bereich platziert werden können.
        If einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) = False Then Return False

        If einheit_wird_nicht_blockiert(einheit, re) = False Then Return False

        Return True

    End Function

    Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

        Dim r As Boolean = True

        Dim pv_modul As Controls.PVModul

        ' Every module must pass ModulPasst against the free virtual region and the valid real
        ' region. The first failing module stops the loop and gives False.
        For Each pv_modul In DirectCast(einheit, Controls.IGeneratorEinheit).PV_Module
            If DirectCast(re, RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pv_modul, DirectCast(re, RoofElemente).GetRegionFreeVirtual, DirectCast(re, RoofElemente).GetRegionValidReal(0, False)) = False Then
                r = False
                Exit For
            End If
        Next

        Return r

    End Function

    Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean

        Return True

    End Function

    Public Overrides Function Copy() As Object
        ' Copies through the copy constructor, which keeps the support and the sun angle.
        Return New Miralux3AufstaenderungOstWest(Me)
    End Function

#Region " Serialize & Deserialize "

    ''' <summary>
    ''' Handles one child element. "BasisGestell" carries the support with its type name,
    ''' "Sonneneinfallswinkel_Grad" carries the angle, and every other element goes to the base.
    ''' True means the element was handled.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim o As Global.SelraRio.Artikel.Stuetze
        Dim t As Type
        Dim s As String
        Dim s2 As String

        s = p_reader.LocalName

        Select Case s
            Case "BasisGestell"
                s2 = p_reader.GetAttribute("Type")
                ' Resolves the assembly-qualified name written by WriteXml. An unknown type is
                ' logged and its element skipped, so the current support stays. A type that is not
                ' a support throws InvalidCastException.
                t = Type.GetType(s2)
                If t Is Nothing Then
                    Trace.TraceError("SelraRio.Miralux3AufstaenderungOstWest: konnte folgenden Typ nicht erzeugen: " & s2)
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Global.SelraRio.Artikel.Stuetze).IsAssignableFrom(t) Then
                    Trace.TraceError("SelraRio.Miralux3AufstaenderungOstWest: folgender Typ ist keine Stuetze: " & s2)
                    Throw New InvalidCastException("SelraRio.Miralux3AufstaenderungOstWest: folgender Typ ist keine Stuetze: " & s2)
                End If
                ' Creates the support through its parameterless constructor by reflection and
                ' assigns it directly, bypassing the Modul setter's lookup. The support then reads
                ' its own content from the same reader.
                o = CType(t.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.SelraRio.Artikel.Stuetze)
                Me.Stuetze = o
                Me.Stuetze.ReadXml(p_reader)
            Case "Sonneneinfallswinkel_Grad"
                ' ReadElementString reads the text and moves past the element. XmlConvert parses
                ' it without regard to culture.
                Me.m_SonnenEinfallswinkel_Grad = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function


    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' Writes the base data first, then the support element only when a support is set, then
        ' the angle. The element names must match the cases in ReadXmlSelect.
        MyBase.WriteXml(writer)

        If Not Me.Stuetze Is Nothing Then
            writer.WriteStartElement("BasisGestell")
            ' The assembly-qualified name lets Type.GetType find the support type again when
            ' reading.
            writer.WriteAttributeString("Type", Me.Stuetze.GetType().AssemblyQualifiedName)
            Me.Stuetze.WriteXml(writer)
            writer.WriteEndElement()
        End If

        writer.WriteElementString("Sonneneinfallswinkel_Grad", System.Xml.XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))

    End Sub


#End Region

#Region " Gleichheit "


    ''' <summary>
    ''' Zwei Gestellsysteme sind gleich, wenn sie als Basisgestell gleich sind und den gleichen Sonneneinfallswinkel haben.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        Dim g1 As Miralux3AufstaenderungOstWest
        Dim g2 As Miralux3AufstaenderungOstWest

        ' The base comparison comes first. If p1 is of this class, the sun angles must also match,
        ' and p2 is then converted to this class without a check. If p1 is another type, the base
        ' result stands.
        If BasisGestellSelraRio.Equals(p1, p2) = False Then
            Return False
        End If

        If TypeOf p1 Is Miralux3AufstaenderungOstWest Then
            g1 = p1
            g2 = p2

            If g1.Sonneneinfallswinkwel_Grad = g2.Sonneneinfallswinkwel_Grad Then
                Return True
            Else
                Return False
            End If
        End If

        Return True


    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Instance equality delegates to the shared overload with Me as the first argument.
        Return Miralux3AufstaenderungOstWest.Equals(Me, obj)

    End Function


#End Region

End Class
End Namespace
