' Models a raised mounting rack in which each unit pairs two modules, both tilted by the raising
' angle and oriented at 270 and 90 degrees, and separated from neighbouring units by a service
' aisle. The sizes the placement code uses (effective module size, aisle width, the fixed 20 mm
' row gap, the 100 mm gap inside a unit) are all derived from the module dimensions and the stored
' angles. Placement always runs the same chain: getEinheit builds a fresh unit at the origin,
' korrigiere_Positionen_und_Ausrichtung_der_PV_Module moves it to roof coordinates, and
' fuege_Einheit_und_Module_hinzu adds it only if every module passes the roof's fit test.
' platziereModule drives that chain over a grid, while addModul drives it outward from the
' selected units. The bill of materials counts parts from the drawing's module list, and Copy,
' Equals and the XML methods carry the three fields this class adds on top of the base rack.
Option Explicit On
Option Strict On

Imports MiveTro.Typ
Imports Galnelio.Typ
Imports Galnelio.Interface.Gestellsystem

Namespace PVscout.Gestellsystem.MiveTro

Partial Public Class AufstaenderungOstWest

    Inherits BasisGestellMiveTro

    Implements IEindimensionalesGestellsystem

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The base class receives every argument except the raising angle, the sun incidence angle and
    ''' the aisle width, which are stored here.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Holzschraube As Global.MiveTro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_jedeXteDk As Integer, ByVal p_AufstaenderungWinkel As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_Bautenschutz As Global.MiveTro.Typ.Bautenschutz, ByVal p_BreiteRevisionsgang_mm As Double)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_jedeXteDk, p_Bautenschutz)
        m_AufstaenderungWinkel = p_AufstaenderungWinkel
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
        m_BreiteRevisionsgang_mm = p_BreiteRevisionsgang_mm
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy. The base copies its own state, and the three fields of this
    ''' class are taken directly from the template.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As AufstaenderungOstWest)
        MyBase.New(p_Vorlage)
        m_AufstaenderungWinkel = p_Vorlage.m_AufstaenderungWinkel
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_BreiteRevisionsgang_mm = p_Vorlage.m_BreiteRevisionsgang_mm
    End Sub


    ''' <summary>
    ''' Persisted through WriteXml and ReadXmlSelect and compared in Equals. No calculation in this
    ''' class reads it.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' Whole degrees. Exposed as Decimal through Aufstaenderungswinkel_Grad, which the geometry
    ''' uses to shorten the effective module height and to set each module's tilt.
    ''' </summary>
    Private m_AufstaenderungWinkel As Integer
    ''' <summary>
    ''' Aisle width in millimetres. HorizontalAbstand_m converts it to metres, so it sets the
    ''' horizontal gap between neighbouring units in both platziereModule and addModul.
    ''' </summary>
    Private m_BreiteRevisionsgang_mm As Double

#Region "Properties"

    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(ByVal value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this value changes the horizontal grid pitch the next time modules are placed or
    ''' added.
    ''' </summary>
    Public Property BreiteRevisionsgang_mm As Double
        Get
            Return m_BreiteRevisionsgang_mm
        End Get
        Set(ByVal value As Double)
            m_BreiteRevisionsgang_mm = value
        End Set
    End Property

    Public ReadOnly Property SchienenTyp As Global.MiveTro.Typ.Schienentyp
        Get
            ' Reads the MiveTro rail-type table on each access and takes its first entry. If the
            ' table is empty, the index fails.
            Return ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp()(0)
        End Get
    End Property

    ''' <summary>
    ''' Vertical pitch of the rows in metres: the 0.02 m row gap plus the effective module height.
    ''' Example: a 1.7 m module raised 10° has an effective height of about 1.674 m, which gives
    ''' about 1.694 m.
    ''' </summary>
    Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return CType(VertikalAbstand_m(p_Hochkant) + ModulAbmessungEffektiv_m(p_Hochkant).Height, Decimal)
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            ' The stored angle is an Integer, so this value never has a fractional part.
            Return CType(m_AufstaenderungWinkel, Decimal)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Builds the parts list for one roof drawing. The rail count comes from getSchienen, and the
    ''' other items are per-module multiples of the drawing's ListePVModule count. Example: with 10
    ''' modules the list holds 20 triangle screws, 10 middle clamps, 40 end clamps, 40 combination
    ''' nuts and 9 T-bolts.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        Dim l_listeStueckliste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        ' CType throws if the argument is not a Dachzeichnung. It is not checked beforehand.
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        Dim l_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichnung.BedarfsListe
        ' With no demand list, an empty parts list is returned and no article lookups are made.
        If l_bedarfsListe Is Nothing Then Return l_listeStueckliste

        'Schienen
        Dim l_anzahlSchienen As Integer = getSchienen(l_listeStueckliste, l_bedarfsListe.ListeGrundMontageSchienen, SchienenTyp, l_Dachzeichnung.ID)
        ' getSchienen is handed the output list and returns the number of rails. That count is
        ' used again below as the quantity of the Bautenschutz article.
        Dim l_anzahlAlleSchienen As Integer = l_anzahlSchienen

        Dim l_artikel As Galnelio.Artikel.Artikel = Nothing

        'Bautenschutz
        l_artikel = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(Bautenschutz.Artikelnummer)
        ' Each article is looked up by its article number. If it is not found in the database, its
        ' line is left out rather than failing the whole list.
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_anzahlAlleSchienen), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        'Dreieckschraube M6x25
        l_artikel = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro(Resources.SchraubeDreieckM6x25)
        ' Two screws per module.
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Dachzeichnung.ListePVModule.Count * 2), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        'Mittelklemme Aufständerung OW
        l_artikel = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(Resources.MittelKlemmeOstWest)
        ' One middle clamp per module. Every unit holds two modules, so this is two clamps per
        ' unit.
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Dachzeichnung.ListePVModule.Count), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        'Endklemme Aufständerung OW
        l_artikel = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(Resources.EndKlemmeOstWest)
        ' End clamps and the combination nuts below are both four per module, so these two
        ' quantities always match.
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Dachzeichnung.ListePVModule.Count * 4), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        'Kombimutter M10
        l_artikel = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro(Resources.Kombimutter10)
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Dachzeichnung.ListePVModule.Count * 4), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        'T-Schraube M10x90
        l_artikel = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro(Resources.TSchraube10X90)
        ' One fewer than the module count, never below zero.
        If (Not l_artikel Is Nothing) Then l_listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Max(0, l_Dachzeichnung.ListePVModule.Count - 1)), Decimal.One, l_artikel, l_Dachzeichnung.ID))

        ' Items are returned in the order they were added: rails first, then the fixed sequence of
        ' hardware.
        Return l_listeStueckliste

    End Function

#Region "MaximaleAbmessung & Co"

    ''' <summary>
    ''' This and the following members answer the one-dimensional rack interface with fixed values
    ''' that do not depend on the rack's state or on the arguments.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    Public Overloads ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            ' The same constant is returned whether the overload takes one argument or three.
            Return 99999
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            ' Rail width in metres: 0.1 m, that is 100 mm.
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
            ' Tolerance of 0.001 m, that is 1 mm.
            Return 0.001D
        End Get
    End Property

    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Always False. This is consistent with getEinheit, which builds every unit with the
            ' portrait flag set to False.
            Return False
        End Get
    End Property

#End Region

#Region "Fühlbare Ausmaße"

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF

        Get
            ' Field limits are fixed and independent of the roof and of the module.
            Dim l_sizeF As System.Drawing.SizeF = New System.Drawing.SizeF(9999, 9999)
            Return l_sizeF
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF

        Get
            Dim l_sizeF As System.Drawing.SizeF = New System.Drawing.SizeF(0, 0)
            Return l_sizeF
        End Get

    End Property

#End Region

#Region "Montage"

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Always True, whatever roof construction is passed in.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld

        Get
            ' A new module-field object is created on every access. Callers do not share one
            ' instance.
            Return New Global.MiveTro.Modulfeld.AufstaenderungOstWest
        End Get

    End Property

#End Region


#Region "Aufstaenderung"

    ''' <summary>
    ''' Gibt den horizontalen Abstand in Meter an
    ''' </summary>
    ''' <param name="p_Hochkant">Ist der Abstand für hochkant-Montage bestimmt</param>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

        Get
            ' Ignores p_Hochkant and converts the aisle width from millimetres to metres. Example:
            ' 600 mm gives 0.6 m.
            Dim l_abstand As Decimal = CType(BreiteRevisionsgang_mm / 1000, Decimal)
            Return l_abstand
        End Get

    End Property

    ''' <summary>
    ''' Die imaginäre Modulgröße bestehend aus Modulgröße und Aufständerung
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Width is scaled by the cosine of the roof pitch and height by the cosine of the
            ' raising angle, so the footprint is the module's projection. Example: a 1000 x 1700
            ' mm module in landscape, with a 0° pitch and a 10° raise, gives about 1.0 x 1.674 m.
            Dim l_sizeF As System.Drawing.SizeF = New System.Drawing.SizeF(CSng(getModulBreite_m(p_Hochkant) * Math.Cos(Dachneigung_Grad * Math.PI / 180)), CSng(getModulHoehe_m(p_Hochkant) * Math.Cos(Aufstaenderungswinkel_Grad * Math.PI / 180)))
            Return l_sizeF
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' A fixed row gap of 20 mm, independent of orientation. platziereModule and addModul
            ' use it as the vertical spacing between units.
            Return 0.02D
        End Get
    End Property

    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return CType(anstellwinkel_grad * Math.PI / 180, Decimal)
    End Function

    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return CType(neigung_grad * Math.PI / 180, Decimal)
    End Function

    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return CType(einfallwinkel_grad * Math.PI / 180, Decimal)
    End Function

    ''' <summary>
    ''' Effective height times tan(angle). Because the effective height already contains cos(angle),
    ''' this equals the module height times sin(angle). Example: 1.7 m at 10° gives 1.674 × 0.1763 ≈
    ''' 0.2952 m, rounded to five decimals.
    ''' </summary>
    Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
        Dim l_grad_zu_bogenmass As Double = 1 / 180 * Math.PI
        Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Aufstaenderungswinkel_Grad * l_grad_zu_bogenmass), 5)
    End Function

#End Region

#Region "Platziere Module"

    ''' <summary>
    ''' Gap of 100 mm between the two modules inside one unit. The aisle between units is separate
    ''' from this gap.
    ''' </summary>
    Private ReadOnly Property AbstandZwischenModulen_m As Double
        Get
            Return 0.1
        End Get

    End Property

    ''' <summary>
    ''' Platziert die Aufständerungseinheiten im gewählten Bereich.
    ''' Fehler bei der Platzierung werden abgefangen, die Platzierung gilt dann trotzdem als erfolgt.
    ''' </summary>
    ''' <param name="addModulparameter">Parameter des Bereichs und der Startposition</param>
    ''' <param name="p_roofelemente">Die Dachelemente</param>
    Public Overrides Function platziereModule( _
                               ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, _
                               ByRef p_roofelemente As Object) As Boolean

        ' Any exception ends the placement early. Units added before the failure stay on the roof,
        ' and the call still reports success.
        Try

            ' If the roof object is of any other type, nothing is placed and True is returned.
            If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then

                Dim l_re As Galnelio.Dachzeichnung.RoofElemente = CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)

                'Abstände zwischen den Einheiten
                Dim l_horizontalAbstand_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                Dim l_vertikalAbstand_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                ' The factor converts roof millimetres to display units. The area conversion below
                ' reverses korrigiere_Positionen_und_Ausrichtung_der_PV_Module: (display − offset)
                ' / factor × 10. Example: X 250, offset 50, factor 0.5 gives 4000 mm.
                Dim l_factor As Double = l_re.GetFactor()

                'Der gewählte Bereich in mm
                Dim l_bereichLinks_mm As Integer = CInt((addModulparameter.Bereich.Location.X - l_re.OffsetXTemp_cm) / l_factor * 10)
                Dim l_bereichOben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - l_re.OffsetYTemp_cm) / l_factor * 10)
                Dim l_bereichRechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - l_re.OffsetXTemp_cm + addModulparameter.Bereich.Width) / l_factor * 10)
                Dim l_bereichUnten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - l_re.OffsetYTemp_cm + addModulparameter.Bereich.Height) / l_factor * 10)
                ' Width and height are taken as differences of the rounded edges, so they stay
                ' consistent with the edges used as loop bounds.
                Dim l_bereichBreite_mm As Integer = l_bereichRechts_mm - l_bereichLinks_mm
                Dim l_bereichHoehe_mm As Integer = l_bereichUnten_mm - l_bereichOben_mm

                'Raster aus der Basiseinheit
                Dim l_einheitBasis As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                Dim l_rasterBreite_mm As Integer = CInt(l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm)
                Dim l_rasterHoehe_mm As Integer = CInt(l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm)
                Dim l_versatzY_mm As Integer = 0
                Dim l_startX_mm As Integer = 0
                Dim l_startY_mm As Integer = 0
                Dim l_endeX_mm As Integer = 0
                Dim l_endeY_mm As Integer = 0

                ' This branch runs when no start position is set, the roof is not to be filled, a
                ' lower-left corner is given and rows and columns are positive. It builds upward
                ' from that corner, and startY is the corner minus one unit height, so the first
                ' unit's bottom edge sits on the corner.
                If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    'von der linken unteren Generatorecke nach oben aufbauen
                    l_startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                    l_startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - l_einheitBasis.Height_cm * 10)
                    ' Each unit holds two modules side by side, so the number of units is the
                    ' column count halved and rounded up. Example: 5 columns give 3 units. The end
                    ' is then start + 3 pitches − aisle, so the last start position falls inside
                    ' the loop bound.
                    l_endeX_mm = CInt(l_startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm)) - l_horizontalAbstand_mm
                    ' The extra 20 mm subtracted beyond the last row start lets the downward loop
                    ' reach that row and stop there. The negated height then makes the loop step
                    ' upward on the roof.
                    l_endeY_mm = CInt(l_startY_mm - (addModulparameter.Reihen - 1) * (l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm)) - l_vertikalAbstand_mm
                    l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    'Reihen und Spalten sind vorgegeben
                    Select Case CType(addModulparameter.StartPosition, Galnelio.Dachzeichnung.Typ.StartPosition)

                        ' Rows and columns are given. Each case chooses a start corner inside the
                        ' roof margins and an end computed from the counts, and it flips the sign
                        ' of a pitch so the loops step away from that corner.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            l_startX_mm = CInt(l_re.RandLinks_cm * 10)
                            l_startY_mm = CInt(l_re.RandOben_cm * 10)
                            l_endeX_mm = CInt(l_startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm)) - l_horizontalAbstand_mm
                            ' Rows step downward from the top margin. The end lands exactly on the
                            ' last row start, so a positive step still includes it.
                            l_endeY_mm = CInt(l_startY_mm + (addModulparameter.Reihen - 1) * (l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm))

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            l_startX_mm = CInt(l_re.RandLinks_cm * 10)
                            l_startY_mm = CInt(l_re.RoofBottom_mm - l_re.RandUnten_cm * 10)
                            l_endeX_mm = CInt(l_startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm)) - l_horizontalAbstand_mm
                            l_endeY_mm = CInt(l_startY_mm - (addModulparameter.Reihen - 1) * (l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm)) - l_vertikalAbstand_mm
                            ' The offset is one positive pitch, subtracted from y at placement.
                            ' This shifts every unit up so that its lower edge ends 20 mm above
                            ' the bottom margin instead of the unit hanging below it.
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            l_startX_mm = CInt(l_re.Roofright_mm - l_re.RandRechts_cm * 10)
                            l_startY_mm = CInt(l_re.RandOben_cm * 10)
                            ' X steps leftward from the right margin with the negated width pitch.
                            ' The end is the right margin minus the combined pitch of ceil(columns
                            ' / 2) units.
                            l_endeX_mm = CInt(l_re.Roofright_mm - l_re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm))
                            l_endeY_mm = CInt(l_startY_mm + (addModulparameter.Reihen - 1) * (l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm))
                            l_rasterBreite_mm = l_rasterBreite_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            l_startX_mm = CInt(l_re.Roofright_mm - l_re.RandRechts_cm * 10)
                            l_startY_mm = CInt(l_re.RoofBottom_mm - l_re.RandUnten_cm * 10)
                            l_endeX_mm = CInt(l_re.Roofright_mm - l_re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (l_einheitBasis.Width_cm * 10 + l_horizontalAbstand_mm))
                            l_endeY_mm = CInt(l_startY_mm - (addModulparameter.Reihen - 1) * (l_einheitBasis.Height_cm * 10 + l_vertikalAbstand_mm)) - l_vertikalAbstand_mm
                            l_rasterBreite_mm = l_rasterBreite_mm * -1
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                        ' Ignores the row and column counts and centres as many whole units as fit
                        ' in the selected area, in the same way as the area-filling case below.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            Dim l_anzahlSpalten As Integer = CInt(Math.Floor((l_bereichBreite_mm + l_horizontalAbstand_mm) / l_rasterBreite_mm))
                            ' Example: an area 5000 mm high with a 1694 mm pitch gives floor(5020
                            ' / 1694) = 2 rows. These occupy 2 × 1694 − 20 = 3368 mm, leaving 1632
                            ' mm, so the first row starts 816 mm below the area's top.
                            Dim l_anzahlReihen As Integer = CInt(Math.Floor((l_bereichHoehe_mm + l_vertikalAbstand_mm) / l_rasterHoehe_mm))
                            Dim l_belegteBreite_mm As Integer = l_anzahlSpalten * l_rasterBreite_mm - l_horizontalAbstand_mm
                            Dim l_belegteHoehe_mm As Integer = l_anzahlReihen * l_rasterHoehe_mm - l_vertikalAbstand_mm
                            Dim l_restBreite_mm As Integer = l_bereichBreite_mm - l_belegteBreite_mm
                            Dim l_restHoehe_mm As Integer = l_bereichHoehe_mm - l_belegteHoehe_mm
                            l_startX_mm = l_bereichLinks_mm + CInt(l_restBreite_mm / 2)
                            l_startY_mm = l_bereichOben_mm + CInt(l_restHoehe_mm / 2)
                            ' The end bounds are pulled in by the same half-remainder as the start
                            ' bounds, so the loop covers only the centred block.
                            l_endeX_mm = l_bereichRechts_mm - CInt(l_restBreite_mm / 2)
                            l_endeY_mm = l_bereichUnten_mm - CInt(l_restHoehe_mm / 2)

                        ' Starts at the explicit start coordinate and steps upward until the top
                        ' of the area, with the same one-pitch offset as the bottom-based cases.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            l_startX_mm = addModulparameter.StartKoordinate_mm.X
                            l_startY_mm = addModulparameter.StartKoordinate_mm.Y
                            l_endeX_mm = l_bereichRechts_mm
                            l_endeY_mm = l_bereichOben_mm
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                    End Select

                Else

                    'den gewählten Bereich füllen
                    Select Case CType(addModulparameter.StartPosition, Galnelio.Dachzeichnung.Typ.StartPosition)

                        ' No counts apply here. The selected area is filled from the corner named
                        ' by StartPosition toward the opposite corner, and the pitch signs are set
                        ' so each loop moves in that direction.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            l_startX_mm = l_bereichLinks_mm
                            l_startY_mm = l_bereichOben_mm
                            l_endeX_mm = l_bereichRechts_mm
                            l_endeY_mm = l_bereichUnten_mm

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            l_startX_mm = l_bereichLinks_mm
                            l_startY_mm = l_bereichUnten_mm
                            l_endeX_mm = l_bereichRechts_mm
                            l_endeY_mm = l_bereichOben_mm
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            l_startX_mm = l_bereichRechts_mm
                            l_startY_mm = l_bereichOben_mm
                            l_endeX_mm = l_bereichLinks_mm
                            l_endeY_mm = l_bereichUnten_mm
                            l_rasterBreite_mm = l_rasterBreite_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            l_startX_mm = l_bereichRechts_mm
                            l_startY_mm = l_bereichUnten_mm
                            l_endeX_mm = l_bereichLinks_mm
                            l_endeY_mm = l_bereichOben_mm
                            l_rasterBreite_mm = l_rasterBreite_mm * -1
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' The aisle is added once because the last unit has no aisle after it.
                            ' Example: width 4300 mm and grid 1100 mm give 4 units, occupying
                            ' 4300 mm with nothing left over.
                            Dim l_anzahlSpalten As Integer = CInt(Math.Floor((l_bereichBreite_mm + l_horizontalAbstand_mm) / l_rasterBreite_mm))
                            ' The vertical count uses the same rule with the 20 mm row gap in
                            ' place of the aisle.
                            Dim l_anzahlReihen As Integer = CInt(Math.Floor((l_bereichHoehe_mm + l_vertikalAbstand_mm) / l_rasterHoehe_mm))
                            Dim l_belegteBreite_mm As Integer = l_anzahlSpalten * l_rasterBreite_mm - l_horizontalAbstand_mm
                            Dim l_belegteHoehe_mm As Integer = l_anzahlReihen * l_rasterHoehe_mm - l_vertikalAbstand_mm
                            Dim l_restBreite_mm As Integer = l_bereichBreite_mm - l_belegteBreite_mm
                            Dim l_restHoehe_mm As Integer = l_bereichHoehe_mm - l_belegteHoehe_mm
                            l_startX_mm = l_bereichLinks_mm + CInt(l_restBreite_mm / 2)
                            l_startY_mm = l_bereichOben_mm + CInt(l_restHoehe_mm / 2)
                            l_endeX_mm = l_bereichRechts_mm - CInt(l_restBreite_mm / 2)
                            l_endeY_mm = l_bereichUnten_mm - CInt(l_restHoehe_mm / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            l_startX_mm = addModulparameter.StartKoordinate_mm.X
                            l_startY_mm = addModulparameter.StartKoordinate_mm.Y
                            l_endeX_mm = l_bereichRechts_mm
                            l_endeY_mm = l_bereichOben_mm
                            l_versatzY_mm = l_rasterHoehe_mm
                            l_rasterHoehe_mm = l_rasterHoehe_mm * -1

                    End Select

                End If

                'Einheiten im Raster erzeugen und hinzufügen
                Dim l_anzahlModuleVorher As Integer = l_re.ListePVModule.Count
                ' VB evaluates the bounds and the step once. With a negative step the loop counts
                ' down and stops after passing the end, and if the start is already past the end
                ' it does not run.
                For l_x_mm As Integer = l_startX_mm To l_endeX_mm Step l_rasterBreite_mm

                    ' The requested module count is compared with the modules placed in this
                    ' call. The same test runs again after the inner loop so
                    ' that the outer loop stops as well. A negative step makes VB's For count
                    ' downward until it passes the end value.
                    For l_y_mm As Integer = l_startY_mm To l_endeY_mm Step l_rasterHoehe_mm

                        ' A new unit is built for every grid cell, because the next call shifts
                        ' the unit's module positions in place.
                        Dim l_generatorEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                        ' Unlike addModul, this passes the roof-point size, so the stored
                        ' millimetre positions are shifted by it.
                        l_generatorEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(l_generatorEinheit, l_x_mm, l_y_mm - l_versatzY_mm, l_factor, l_re.OffsetXTemp_cm, l_re.OffsetYTemp_cm, l_re, l_re.RoofpointSize_cm)

                        ' A unit that fails the fit test is dropped without notice, so the grid
                        ' can have gaps where obstacles or edges are.
                        fuege_Einheit_und_Module_hinzu(l_generatorEinheit, l_re)

                        ' Integer.MaxValue means there is no limit. Units add two modules at a
                        ' time, so an odd limit is exceeded by one. Example: a limit of 5 stops
                        ' after 3 units, which is 6 modules.
                        If addModulparameter.AnzModul < Integer.MaxValue Then
                            If l_re.ListePVModule.Count - l_anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                        End If

                    Next

                    If addModulparameter.AnzModul < Integer.MaxValue Then
                        If l_re.ListePVModule.Count - l_anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                    End If

                Next

                ' The roof scale is reset to 1 after placement. The error path below does the
                ' same.
                l_re.RoofScale(1)

            End If

            Return True

        Catch ex As Exception
            ' Per the summary, an error during placement still counts as a completed placement;
            ' only the roof scale is reset.
            If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1)
            Return True
        End Try
    End Function

#Region "Correct RoofPoint movement"

    ''' <summary>
    ''' Moves a unit's modules from unit-local millimetres to roof coordinates and returns the same
    ''' unit object. The display location must be computed first, because it reads PositionInMM
    ''' before that property is overwritten. Example: local X 1100 plus 4000, at factor 0.5 and
    ''' offset 50, gives 5100 × 0.5 / 10 + 50 = 305.
    ''' </summary>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object, _
                                                                                ByVal x_Pos_mm As Integer, _
                                                                                ByVal y_Pos_mm As Integer, _
                                                                                ByVal factor As Double, _
                                                                                ByVal offset_X_cm As Integer, _
                                                                                ByVal offset_y_cm As Integer, _
                                                                                ByVal re As Object, _
                                                                                ByVal roofpointsize_cm As Single) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

        For Each l_pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module

            'Anzeigeposition verschieben und skalieren
            l_pvModul.Location = New System.Drawing.Point(CInt((l_pvModul.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), _
                                                          CInt((l_pvModul.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))

            'Position in mm verschieben und um den Roofpoint versetzen
            l_pvModul.PositionInMM = New System.Drawing.Point(CInt(l_pvModul.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), _
                                                              CInt(l_pvModul.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

            'Bei nicht dachparalleler Montage die Ausrichtung des Daches berücksichtigen
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel Then

                ' Adds 180 minus the roof's orientation to each module. Example: on a roof at 90°
                ' the modules set to 270 and 90 become 360 and 180. The result is not wrapped into
                ' 0–360.
                Dim alpha As Integer = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad
                l_pvModul.Ausrichtung_Grad = l_pvModul.Ausrichtung_Grad + alpha

            End If

        Next
        Return CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
    End Function

#End Region

    ''' <summary>
    ''' Adds the unit and its modules to the roof only when every module passes the fit check. The
    ''' fit check runs with both the module-field flag and the module-column flag set to False.
    ''' </summary>
    Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)

        If einheit_passt(einheit, re, False, False) Then

            re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))

            For Each l_pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                re.ListePVModule.Add(l_pvModul)
            Next

            If Not re.PvGeneratorEinheiten.Contains(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) Then
                re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
            End If

        End If

    End Sub

#End Region

#Region "Einheiten hinzufügen"

    ''' <summary>
    ''' For each selected unit, builds the requested number of new units in one direction. Unit i is
    ''' offset by i times (aisle + unit width), or by i times (20 mm + unit height) vertically.
    ''' Example: Left 300 cm, a 600 mm aisle and a 2100 mm unit give X = 3000 − 2700 = 300 mm for i
    ''' = 1 to the left.
    ''' </summary>
    Public Overrides Function addModul( _
                                ByVal p_richtung As Galnelio.Typ.Richtung, _
                                ByVal p_anZahlAnzubauenderModule As Integer, _
                                ByVal roofElemente As Object) As Boolean

        ' CType throws if the object is not a RoofElemente. Unlike platziereModule, this method
        ' has no Try block, so such an exception reaches the caller.
        Dim l_re As Galnelio.Dachzeichnung.RoofElemente = CType(roofElemente, Galnelio.Dachzeichnung.RoofElemente)
        Dim l_aktuelleEinheiten_Liste As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = l_re.getSelectedPvGeneratorEinheiten()
        Dim l_factor As Double = l_re.GetFactor()

        'an jede ausgewählte Einheit in der gewünschten Richtung anbauen
        For Each l_e As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In l_aktuelleEinheiten_Liste

            ' Spacing is always taken for landscape orientation, which matches the units
            ' getEinheit builds.
            Dim l_horizontalAbstand_mm As Integer = CInt(HorizontalAbstand_m(False) * 1000)
            Dim l_vertikalAbstand_mm As Integer = CInt(VertikalAbstand_m(False) * 1000)

            ' A direction other than the four handled here adds nothing for that selected unit.
            Select Case p_richtung

                Case Galnelio.Typ.Richtung.LINKS
                    For l_anzahlModulIterator As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim l_einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                        Dim l_x_mm As Integer = CInt(l_e.Left_cm * 10 - l_anzahlModulIterator * l_horizontalAbstand_mm - l_anzahlModulIterator * l_einheit.Width_cm * 10)
                        Dim l_y_mm As Integer = CInt(l_e.Top_cm * 10)
                        ' The roof-point size is passed as 0, so positions are not shifted the way
                        ' they are in platziereModule.
                        l_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(l_einheit, l_x_mm, l_y_mm, l_factor, l_re.OffsetXTemp_cm, l_re.OffsetYTemp_cm, l_re, 0)
                        fuege_Einheit_und_Module_hinzu(l_einheit, l_re)
                    Next

                Case Galnelio.Typ.Richtung.RECHTS
                    For l_anzahlModulIterator As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim l_einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                        Dim l_x_mm As Integer = CInt(l_e.Left_cm * 10 + l_anzahlModulIterator * l_horizontalAbstand_mm + l_anzahlModulIterator * l_einheit.Width_cm * 10)
                        Dim l_y_mm As Integer = CInt(l_e.Top_cm * 10)
                        l_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(l_einheit, l_x_mm, l_y_mm, l_factor, l_re.OffsetXTemp_cm, l_re.OffsetYTemp_cm, l_re, 0)
                        fuege_Einheit_und_Module_hinzu(l_einheit, l_re)
                    Next

                Case Galnelio.Typ.Richtung.OBEN
                    For l_anzahlModulIterator As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim l_einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                        Dim l_x_mm As Integer = CInt(l_e.Left_cm * 10)
                        Dim l_y_mm As Integer = CInt(l_e.Top_cm * 10 - l_anzahlModulIterator * l_vertikalAbstand_mm - l_anzahlModulIterator * l_einheit.Height_cm * 10)
                        l_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(l_einheit, l_x_mm, l_y_mm, l_factor, l_re.OffsetXTemp_cm, l_re.OffsetYTemp_cm, l_re, 0)
                        fuege_Einheit_und_Module_hinzu(l_einheit, l_re)
                    Next

                Case Galnelio.Typ.Richtung.UNTEN
                    For l_anzahlModulIterator As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim l_einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(l_re, False)
                        Dim l_x_mm As Integer = CInt(l_e.Left_cm * 10)
                        Dim l_y_mm As Integer = CInt(l_e.Top_cm * 10 + l_anzahlModulIterator * l_vertikalAbstand_mm + l_anzahlModulIterator * l_einheit.Height_cm * 10)
                        l_einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(l_einheit, l_x_mm, l_y_mm, l_factor, l_re.OffsetXTemp_cm, l_re.OffsetYTemp_cm, l_re, 0)
                        fuege_Einheit_und_Module_hinzu(l_einheit, l_re)
                    Next

            End Select

        Next

        ' After all the additions, the roof is refreshed, the project monitor is updated and the
        ' scale is reset. True is returned even if every new unit was rejected.
        l_re.UpdateRoof()
        l_re.UpdateProjektMonitor12(True, False, False)
        l_re.RoofScale(1)

        Return True

    End Function

#End Region

#Region "E/A"

    ''' <summary>
    ''' In landscape the height is the module's length, and in portrait it is its width.
    ''' getModulBreite_m is the mirror image of this.
    ''' </summary>
    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant Then
            Return CType(Modul.Breite_mm / 1000, Decimal)
        Else
            Return CType(Modul.Laenge_mm / 1000, Decimal)
        End If
    End Function

    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant Then
            Return CType(Modul.Laenge_mm / 1000, Decimal)
        Else
            Return CType(Modul.Breite_mm / 1000, Decimal)
        End If
    End Function

    ''' <summary>
    ''' Fertigt eine Einheit an, die oben links anfängt. RandLinks randOben sind dabei auf 0,0
    ''' positioniert.
    ''' </summary>
    Public Function getEinheit(ByVal re As Galnelio.Dachzeichnung.RoofElemente, ByVal mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

        Dim l_hochkant As Boolean = False

        Dim l_size_mm As System.Drawing.Size = New System.Drawing.Size(CInt(ModulAbmessungEffektiv_m(l_hochkant).Width * 1000), CInt(ModulAbmessungEffektiv_m(l_hochkant).Height * 1000))
        Dim l_position_LinksOben_mm As System.Drawing.Point = New System.Drawing.Point(0, 0)
        Dim l_einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Nothing

        'Die Einheit besteht aus zwei gegeneinander geneigten Modulen
        Dim l_pvModul As Galnelio.Dachzeichnung.Controls.PVModul = CType(erzeugeModulAnLocationUndPosition(re, l_hochkant, l_position_LinksOben_mm, l_size_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        l_pvModul.Ausrichtung_Grad = 270
        ' Both modules receive the same tilt. Only their orientation differs, 270 here and 90 for
        ' the second.
        l_pvModul.NeigungGrad = CDbl(Aufstaenderungswinkel_Grad)

        Dim l_pvModul_1 As Galnelio.Dachzeichnung.Controls.PVModul = CType(erzeugeModulAnLocationUndPosition(re, l_hochkant, New System.Drawing.Point(CInt(l_pvModul.sizeInMM.Width + AbstandZwischenModulen_m * 1000), 0), l_size_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        l_pvModul_1.Ausrichtung_Grad = 90
        l_pvModul_1.NeigungGrad = CDbl(Aufstaenderungswinkel_Grad)

        Dim l_arrayModul As Galnelio.Dachzeichnung.Controls.PVModul()
        ReDim l_arrayModul(1)

        l_arrayModul(0) = l_pvModul
        l_arrayModul(1) = l_pvModul_1

        Dim l_listePVModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(l_arrayModul)

        ' The unit is given a single row holding both modules, in addition to the flat module
        ' list.
        Dim l_listeListes As New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
        l_listeListes.Add(l_listePVModule)

        l_einheit = New GeneratorEinheitControl(l_listePVModule, l_listeListes)
        Return l_einheit

    End Function

#End Region

    ''' <summary>
    ''' The unit fits only if the roof check accepts every module and the blocking check also
    ''' passes. The roof check runs first, so a unit that fails it is never tested for blocking.
    ''' </summary>
    Private Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

        'Passen alle Module der Einheit aufs Dach
        If Not einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) Then Return False

        'Ist etwas der Einheit im Weg
        If Not einheit_wird_nicht_blockiert(einheit, re) Then Return False

        Return True

    End Function

    Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

        ' The free and valid regions are requested again for each module. The first module that
        ' does not fit rejects the whole unit, so no unit is ever added with only one of its
        ' modules.
        For Each l_pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst( _
                                                    modulfeld_passt, _
                                                    modulspalte_passt, _
                                                    l_pvModul, _
                                                    CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual(), _
                                                    CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(0, False)) Then
                Return False
            End If
        Next

        Return True

    End Function

    Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean
        Return True
    End Function

#Region "Copy,equals"

    Public Overrides Function Copy() As Object
        ' Copy uses the copy constructor, which duplicates the base state and the three fields of
        ' this class.
        Copy = New AufstaenderungOstWest(Me)
    End Function

    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        ' The base comparison comes first. If it finds a difference, the fields of this class are
        ' not looked at.
        If Not BasisGestellMiveTro.Equals(p1, p2) Then Return False

        ' If either object is not of this type, the result rests on the base comparison alone.
        If Not TypeOf p1 Is AufstaenderungOstWest OrElse Not TypeOf p2 Is AufstaenderungOstWest Then Return True

        Dim aufstaenderung1 As AufstaenderungOstWest = CType(p1, AufstaenderungOstWest)
        Dim aufstaenderung2 As AufstaenderungOstWest = CType(p2, AufstaenderungOstWest)

        If aufstaenderung1.Aufstaenderungswinkel_Grad <> aufstaenderung2.Aufstaenderungswinkel_Grad Then Return False
        If aufstaenderung1.Sonneneinfallswinkwel_Grad <> aufstaenderung2.Sonneneinfallswinkwel_Grad Then Return False
        ' The aisle width is a Double and is compared exactly, so values that differ only by
        ' rounding count as different.
        If aufstaenderung1.BreiteRevisionsgang_mm <> aufstaenderung2.BreiteRevisionsgang_mm Then Return False
        Return True

    End Function

    ''' <summary>
    ''' The normal Equals function
    ''' </summary>
    ''' <param name="obj">Das zu vergleichende Objekt</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' The call resolves to the shared two-argument overload above, with this instance as the
        ' first argument.
        Return Equals(Me, obj)

    End Function

#End Region

#Region "IXmlSerialsable"

    ''' <summary>
    ''' Handles the three elements of this class and passes every other element to the base. The
    ''' element names come from Resources and must match those used in WriteXml. Non-numeric text
    ''' makes XmlConvert throw.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case Resources.AufstaenderungWinkel
                m_AufstaenderungWinkel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Resources.Winkel_Grad
                m_SonnenEinfallswinkel_Grad = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Resources.RevisionsgangBreite_mm
                m_BreiteRevisionsgang_mm = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' The base elements are written first and the three fields of this class after them. Reading
    ''' dispatches on element name, so this order only affects how the written document looks.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
        writer.WriteElementString(Resources.AufstaenderungWinkel, System.Xml.XmlConvert.ToString(m_AufstaenderungWinkel))
        writer.WriteElementString(Resources.Winkel_Grad, System.Xml.XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString(Resources.RevisionsgangBreite_mm, System.Xml.XmlConvert.ToString(m_BreiteRevisionsgang_mm))
    End Sub

#End Region


End Class

End Namespace
