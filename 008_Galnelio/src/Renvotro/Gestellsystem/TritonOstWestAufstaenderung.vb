' Models an east-west elevated PV mounting system. It holds site and wind-load parameters, derives
' unit spacing and projected module sizes from the elevation angle, lays out two-module units on a
' roof and builds a parts list. Each unit from getEinheit holds two modules with Hochkant False,
' facing 180° apart and sized through getModulBreite_m and getModulHoehe_m. platziereModule and
' addModul move such units with korrigiere_Positionen_und_Ausrichtung_der_PV_Module and keep only
' those that fuege_Einheit_und_Module_hinzu finds room for. Assigning a module whose width is
' outside 950–1000 mm triggers setPVModul, which asks the user and may swap it for a database
' module, while ReadXmlSelect and WriteXml store the m_ fields under fixed element names.
Imports System.Xml

Namespace Renvotro.Gestellsystem
Partial Public Class TritonOstWestAufstaenderung
    Inherits Basis
    Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem

#Region "Eigenschaften"
    ''' <summary>
    ''' Backs the XML element Grad_Sonneneinfallswinkel and is compared in Equals. The value is a
    ''' whole number of degrees, so a fractional angle cannot be kept.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Width in millimetres that HorizontalAbstand_m divides by 1000 to get the gap between units
    ''' in a row. Any value below 72 mm, including zero or a negative number, yields the 0.072 m
    ''' minimum. Saved as BreiteRevisionsgang and compared in Equals.
    ''' </summary>
    Public Property BreiteRevisionsgang_mm As Double
        Get
            Return m_BreiteRevisionsgang_mm
        End Get
        Set(value As Double)
            m_BreiteRevisionsgang_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as the XML element HangabtriebskraftVernachlaessigbar and compared in Equals.
    ''' </summary>
    Public Property HangabtriebskraftVernachlaessigbar As Boolean
        Get
            Return m_HangabtriebskraftVernachlaessigbar
        End Get
        Set(value As Boolean)
            m_HangabtriebskraftVernachlaessigbar = value
        End Set
    End Property

    ''' <summary>
    ''' Saved under the element name Wiederkehrintervall_a and compared in Equals.
    ''' </summary>
    Public Property Wiederkehrintervall As Double
        Get
            Return m_Wiederkehrintervall
        End Get
        Set(value As Double)
            m_Wiederkehrintervall = value
        End Set
    End Property

    ''' <summary>
    ''' Saved under the element name Topographiebeiwert, which is spelled differently from the
    ''' property, and compared in Equals.
    ''' </summary>
    Public Property Topograhiebeiwert As Double
        Get
            Return m_Topograhiebeiwert
        End Get
        Set(value As Double)
            m_Topograhiebeiwert = value
        End Set
    End Property

    Public Property Haftreibungsbeiwert As Double
        Get
            Return m_Haftreibungsbeiwert
        End Get
        Set(value As Double)
            m_Haftreibungsbeiwert = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as Referenzstaudruck_kN_pro_m2 and compared in Equals.
    ''' </summary>
    Public Property Referenzstaudruck As Double
        Get
            Return m_Referenzstaudruck
        End Get
        Set(value As Double)
            m_Referenzstaudruck = value
        End Set
    End Property

    ''' <summary>
    ''' Standort weniger als 10km von der Grenze Windlastzone 1 entfernt?
    ''' </summary>
    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean
        Get
            ' Stored under the element StandortWeniger10kmVonWindzonengrenzeEntfernt; not compared
            ' in Equals.
            Return m_StandortWeniger10kmVonGrenzeWz1u2Entfernt
        End Get
        Set(value As Boolean)
            m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = value
        End Set
    End Property

    ''' <summary>
    ''' Basiswindgeschwindigkeiten für Windlastzone 1 und 2 gemittelt?
    ''' </summary>
    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean
        Get
            Return m_BasiswindgeschwindigkeitenWz1u2Gemittelt
        End Get
        Set(value As Boolean)
            m_BasiswindgeschwindigkeitenWz1u2Gemittelt = value
        End Set
    End Property

    ''' <summary>
    ''' Richtungsfaktor für die Winddruck Berechnung aus der DIN EN 1991-1-4 mit NA-Vorgabe
    ''' </summary>
    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property Richtungsfaktor As Double
        Get
            ' Saved as the element Richtungsfaktor. Unlike the properties above the obsolete
            ' block, it is not part of Equals.
            Return m_Richtungsfaktor
        End Get
        Set(value As Double)
            m_Richtungsfaktor = value
        End Set
    End Property

    ''' <summary>
    ''' Entfernung des Standortes zu:
    ''' - Nordseeküste bis zum Abstand 300 km und bis zu einer Höhe von 150 m ü. NN 
    ''' - Ringkoebing Fjord bis zum Abstand 100 km und bis zu einer Höhe von 25 m ü. NN
    ''' </summary>
    Public Property EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double
        Get
            ' Saved under the short element name Entfernung; not compared in Equals.
            Return m_EntfernungStandortZuNordseeBzwRingkobingFjord_km
        End Get
        Set(value As Double)
            m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = value
        End Set
    End Property

    ''' <summary>
    ''' Grundwert der Basiswindgeschwindigkeit ohne Höhenabhängigkeit.
    ''' </summary>
    Public Property GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double
        Get
            ' Like the other wind parameters that follow, this value round-trips through
            ' ReadXmlSelect and WriteXml and is not compared in Equals.
            Return m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
        End Get
        Set(value As Double)
            m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt es in Meinem Umfeld 500 mal 500 m ein signifikanten Geländeeinfluss, 
    ''' wobei die Höhe der Hindernisse größer als der Mittelwert der umliegenden Geländehöhe
    ''' 1,5 mal ist und es liegt keine Küstenlage vor?
    ''' </summary>
    Public Property LiegtSignifikanterGelaendeeinflussVor As Boolean
        Get
            Return m_LiegtSignifikanterGelaendeeinflussVor
        End Get
        Set(value As Boolean)
            m_LiegtSignifikanterGelaendeeinflussVor = value
        End Set
    End Property

    ''' <summary>
    ''' Geländefaktor für Basiswindgeschwindigkeit mit Höhenabhängigkeit.
    ''' </summary>
    Public Property Gelaendefaktor As Double
        Get
            Return m_Gelaendefaktor
        End Get
        Set(value As Double)
            m_Gelaendefaktor = value
        End Set
    End Property

    ''' <summary>
    ''' Geländekorrekturfaktor für den Staudruck (Stadtgebiet).
    ''' </summary>
    Public Property GelaendeKorrekturfaktorStadtgebiet As Double
        Get
            Return m_GelaendeKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_GelaendeKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    ''' <summary>
    ''' Rauigkeitsfaktor für Staudruck.
    ''' </summary>
    Public Property Rauigkeitsfaktor As Double
        Get
            Return m_Rauigkeitsfaktor
        End Get
        Set(value As Double)
            m_Rauigkeitsfaktor = value
        End Set
    End Property

    ''' <summary>
    ''' Rauigkeitskorrekturfaktor für den Staudruck (Stadtgebiet).
    ''' </summary>
    Public Property RauigkeitsKorrekturfaktorStadtgebiet As Double
        Get
            Return m_RauigkeitsKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_RauigkeitsKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    ''' <summary>
    ''' Turbulenzintensität
    ''' </summary>
    Public Property Turbulenzintensitaet As Double
        Get
            ' Saved under Turbulenzintensität, a name with an umlaut; the Case in ReadXmlSelect
            ' must match that exact spelling.
            Return m_Turbulenzintensitaet
        End Get
        Set(value As Double)
            m_Turbulenzintensitaet = value
        End Set
    End Property

    ''' <summary>
    ''' Turbulenzkorrekturfaktor (Stadtgebiet) 
    ''' </summary>
    Public Property TurbulenzKorrekturfaktorStadtgebiet As Double
        Get
            Return m_TurbulenzKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_TurbulenzKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    Public ReadOnly Property SchienenTyp As Renvotro.Typ.Schienentyp
        Get
            ' Takes the element at index 0 of the rail-type list and calls GetDatabase_Schienentyp
            ' again on every read; nothing is cached here.
            Return Datenbank.ModDatenbank.GetDatabase_Schienentyp()(0)
        End Get
    End Property
#End Region

    Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Row pitch from one module tip to the next: the 0.02 m row gap plus the projected
            ' module height. With Hochkant False, a 1700 mm long module and a 10° angle, that is
            ' 0.02 + 1.7 · cos 10° ≈ 0.02 + 1.674 = 1.694 m. The sum passes through Single before
            ' it becomes Decimal, so only about seven significant digits survive.
            Return CSng(VertikalAbstand_m(p_Hochkant) + ModulAbmessungEffektiv_m(p_Hochkant).Height)
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            ' ModulAbmessungEffektiv_m, getModulBreite_m, getModulHoehe_m, getLaengeRueckblech_m,
            ' getEinheit and Equals all read the elevation angle through this property.
            Return c_AufstaenderungWinkel
        End Get
    End Property

    Public Overrides Property Modul As Galnelio.Artikel.PVModul
        Get
            Return MyBase.Modul
        End Get
        Set(value As Galnelio.Artikel.PVModul)
            ' The base value is set first, so setPVModul, which starts from MyBase.Modul, sees the
            ' module just assigned. If the user declines or no database module qualifies, that
            ' assigned module stays in place.
            MyBase.Modul = value
            If Not PVModulzugelassen(value) Then setPVModul()
        End Set
    End Property

    ''' <summary>
    ''' Builds four parts-list lines from the drawing. The substructure count comes from module
    ''' totals, the L-profiles from the support count, end clamps are one per module and middle
    ''' clamps come straight from the demand list. A null drawing returns Nothing while a drawing
    ''' without a BedarfsListe returns an empty list, so callers must handle both. Every line passes
    ''' -1 as its first argument and 1 as its third, and any article the lookup returns as Nothing
    ''' is left out.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)
        Dim l_Stueckliste As New List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)
        ' CType on an Object throws InvalidCastException if the argument is not a Dachzeichnung;
        ' only Nothing reaches the check below.
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        If l_Dachzeichnung Is Nothing Then Return Nothing
        Dim l_BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichnung.BedarfsListe
        If l_BedarfsListe Is Nothing Then Return l_Stueckliste

        Dim l_a As Galnelio.Artikel.Artikel = Nothing
        Dim l_AnzahlModule As Integer = 0
        Dim l_AnzahlModuleHorizontal As Integer = 0

        ' Anzahl der Module in x- und y-Richtung ermitteln
        If l_Dachzeichnung.ListePVModule IsNot Nothing Then
            ' Total modules in the drawing. The count stays 0 if the list is Nothing, so every
            ' module-based quantity below becomes 0.
            l_AnzahlModule = l_Dachzeichnung.ListePVModule.Count
        End If
        If l_Dachzeichnung.ListeModulfelder IsNot Nothing Then
            ' Sums PVModuleNebeneinander across all fields; fields 5 and 3 wide give 8.
            For Each l_mf In l_Dachzeichnung.ListeModulfelder
                l_AnzahlModuleHorizontal += l_mf.PVModuleNebeneinander
            Next
        End If

        ' Dreischienenunterkonstruktion
        l_a = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(485454)
        If l_a IsNot Nothing Then
            ' Quantity is modules plus modules side by side, halved and rounded up: 20 modules
            ' with 5 side by side give Ceiling(25 / 2) = 13.
            l_Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling((l_AnzahlModule + l_AnzahlModuleHorizontal) / 2), 1, l_a, l_Dachzeichnung.ID))
        End If

        ' Montageschiene Sicherungs-L-Profil
        l_a = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(485474)
        If l_a IsNot Nothing Then
            ' Four profiles per elevation support from the demand list; 12 supports give 48.
            l_Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_BedarfsListe.AnzahlAufstaenderungsStuetzen_St * 4, 1, l_a, l_Dachzeichnung.ID))
        End If

        ' Endklemme
        l_a = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(485494)
        If l_a IsNot Nothing Then
            ' One per module, taken from the module count above rather than from the demand list.
            l_Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_AnzahlModule, 1, l_a, l_Dachzeichnung.ID))
        End If

        ' Mittelklemme
        l_a = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(485514)
        If l_a IsNot Nothing Then
            ' Quantity copied unchanged from the demand list.
            l_Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_BedarfsListe.AnzahlMittelklemmen_St, 1, l_a, l_Dachzeichnung.ID))
        End If

        Return l_Stueckliste

    End Function

    ''' <summary>
    ''' Maps the frame height (Dicke_mm) of a framed module to a clamp label. 35, 42 and 45 mm use
    ''' localized texts and 40 mm a fixed text. 50 mm, any other height and frameless modules all
    ''' get the same fixed default. The comparison is exact Decimal equality, so 40.5 mm falls to
    ''' the default. A null module returns Nothing.
    ''' </summary>
    Public Function getKlemmeUnten(ByVal p_PVModul As Galnelio.Artikel.PVModul) As String
        Dim l_Klemme As String

        Dim l_Modulrahmenhoehe_mm As Decimal

        If p_PVModul Is Nothing Then Return Nothing

        l_Klemme = ""

        ' Modultyp festlegen
        If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
            ' Modulrahmenhöhe ermitteln
            l_Modulrahmenhoehe_mm = p_PVModul.Dicke_mm

            If l_Modulrahmenhoehe_mm = 35 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485534)
            ElseIf l_Modulrahmenhoehe_mm = 40 Then
                l_Klemme = "Endklemme für Schienentyp 20/50"
            ElseIf l_Modulrahmenhoehe_mm = 42 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485554)
            ElseIf l_Modulrahmenhoehe_mm = 45 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485574)
            ElseIf l_Modulrahmenhoehe_mm = 50 Then
                l_Klemme = "Endklemme ZMS-1005-NNN"
            Else
                l_Klemme = "Endklemme ZMS-1005-NNN"
            End If
        Else
            l_Klemme = "Endklemme ZMS-1005-NNN"
        End If

        Return l_Klemme

    End Function


    ''' <summary>
    ''' Same selection as getKlemmeUnten, by exact frame height, but every result, the default
    ''' included, comes from a localized text lookup. Nothing is returned only for a null module.
    ''' </summary>
    Public Function getKlemmeOben(ByVal p_PVModul As Galnelio.Artikel.PVModul) As String
        Dim l_Klemme As String

        Dim l_Modulrahmenhoehe_mm As Decimal

        If p_PVModul Is Nothing Then Return Nothing

        l_Klemme = ""

        ' Modultyp festlegen
        If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
            ' Modulrahmenhöhe ermitteln
            l_Modulrahmenhoehe_mm = p_PVModul.Dicke_mm

            If l_Modulrahmenhoehe_mm = 35 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485584)
            ElseIf l_Modulrahmenhoehe_mm = 40 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485544)
            ElseIf l_Modulrahmenhoehe_mm = 42 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485554)
            ElseIf l_Modulrahmenhoehe_mm = 45 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485564)
            ElseIf l_Modulrahmenhoehe_mm = 50 Then
                l_Klemme = Galnelio.Sprache.Sprache.getText(485536)
            Else
                l_Klemme = Galnelio.Sprache.Sprache.getText(485571)
            End If
        Else
            l_Klemme = Galnelio.Sprache.Sprache.getText(485571)
        End If

        Return l_Klemme
    End Function


    ''' <summary>
    ''' The rail values of the one-dimensional interface are fixed constants in this class and
    ''' ignore any argument. The rail width is 0.1 m and the tolerance 0.001 m, that is 1 mm.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Both overloads return the same constant whatever orientation, distance or direction is
    ''' passed.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property

    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' No roof construction allows upright mounting here. This matches getEinheit, which
            ' always builds units with Hochkant False.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            ' Field sizes are in metres: at most 9999 × 9999 and at least 2 × 2.
            Dim l_Feld As New System.Drawing.SizeF(9999, 9999)
            Return l_Feld
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim l_Feld As New System.Drawing.SizeF(2, 2)
            Return l_Feld
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld As Galnelio.[Interface].Gestellsystem.IModulfeld
        Get
            ' Each read creates a fresh modulfeld object, so state set on one result is not seen
            ' by the next read.
            Return New Renvotro.Modulfeld.TritonOstWestAufstaenderung()
        End Get
    End Property

    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            ' Gap between units in a row, in metres: the revision aisle converted from mm and
            ' never below 0.072. A 300 mm aisle gives 0.3 and a 50 mm aisle gives 0.072. The
            ' argument is ignored. Math.Max runs in Double because 0.072 is a Double literal, and
            ' the result is converted back to Decimal.
            Dim d As Decimal = BreiteRevisionsgang_mm / 1000
            Dim n = CDec(Math.Max(d, 0.072))
            Return n
        End Get
    End Property

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Footprint of a tilted module in plan view. With Hochkant False, getModulBreite_m
            ' already applies cos of the angle to the module width, and the height, here the
            ' module length, is multiplied by it in this line. A 1000 × 1700 mm module at 10°
            ' gives about 0.985 × 1.674 m; at angle 0 both stay at the raw dimensions.
            Dim l_Size As New System.Drawing.SizeF(CSng(getModulBreite_m(p_Hochkant)),
                                                   CSng(getModulHoehe_m(p_Hochkant) * Math.Cos(Aufstaenderungswinkel_Grad * System.Math.PI / 180.0)))
            Return l_Size
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            ' Fixed 20 mm gap between rows. platziereModule and addModul use it as delta_y_mm, and
            ' AbstandModulspitzeZuModulspitze adds it to the projected height.
            Return 0.02D
        End Get
    End Property

    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        ' Converts degrees to radians through Double and back to Decimal; 30° gives about 0.5236.
        ' getBeta and getGamma do the same for their angles.
        Dim alpha As Decimal = CDbl(anstellwinkel_grad) * System.Math.PI / 180
        Return alpha
    End Function

    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal

        Dim beta As Decimal = CDbl(neigung_grad) * System.Math.PI / 180
        Return beta
    End Function

    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal

        Dim gamma As Decimal = CDbl(einfallwinkel_grad) * System.Math.PI / 180
        Return gamma
    End Function

    Public Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double

        Dim PI_180 As Double = System.Math.PI / 180
        ' Height of the back panel: projected module height times the tangent of the elevation
        ' angle, rounded to five decimals. With 1.674 m and 10° that is 1.674 · 0.17633 ≈ 0.29517
        ' m; at angle 0 it is 0.
        Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * PI_180), 5)
    End Function

    Private ReadOnly Property AbstandZwischenModulen_m As Double
        Get
            ' Gap between the two modules inside one unit. getEinheit offsets the second module by
            ' the first module's width plus these 100 mm.
            Return 0.1
        End Get
    End Property

    Protected Overridable Function PVModulzugelassen(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        ' A missing module or an empty article number is accepted, so clearing the selection never
        ' opens the replacement dialog. Otherwise only widths from 950 to 1000 mm inclusive pass:
        ' 950 and 992 pass, 949 and 1001 fail. Derived classes may override this check.
        If p_PVModul Is Nothing Then
            Return True
        ElseIf String.IsNullOrEmpty(p_PVModul.Artikelnummer) Then
            Return True
        ElseIf p_PVModul.Breite_mm < 950 Then
            Return False
        ElseIf p_PVModul.Breite_mm <= 1000 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only a Yes answer leads on to the database search. The first available, permitted entry
    ''' replaces the current module and is then handed to
    ''' ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui.
    ''' </summary>
    Public Sub setPVModul()
        Try

            ' The dialog runs inside the Modul setter, so assigning a module that is not permitted
            ' blocks until the user answers.
            If ModMsgBox.MsgBox(Galnelio.Sprache.Sprache.getText(485534), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                Dim l_Module As List(Of Galnelio.Artikel.PVModul) = ModPVscout.getPVModulDatabase()

                ' A Nothing list skips the search and leaves the current module.
                If l_Module IsNot Nothing Then

                    Dim i As Integer = 0
                    ' Remembered so that the loop's trial assignments can be undone if no entry
                    ' qualifies.
                    Dim l_ModulVorher As Galnelio.Artikel.PVModul = MyBase.Modul

                    ' Walks the database list from index 0 until an available, allowed module is
                    ' set. Unavailable entries assign Nothing, which keeps the loop going. If no
                    ' entry qualifies, the module set before stays. MyBase.Modul is used so that the
                    ' overriding setter, and with it this dialog, is not entered again.
                    Do While (MyBase.Modul Is Nothing OrElse Not PVModulzugelassen(MyBase.Modul)) AndAlso i < l_Module.Count
                        ' IIf evaluates both branches and returns Object; the result is converted
                        ' back to PVModul for the assignment.
                        MyBase.Modul = IIf(l_Module(i).ArtikelIstVerfuegbar, l_Module(i), Nothing)
                        i = i + 1
                    Loop
                    If MyBase.Modul Is Nothing OrElse Not PVModulzugelassen(MyBase.Modul) Then
                        MyBase.Modul = l_ModulVorher
                        Exit Sub
                    End If

                    ' Reached only when the search found a permitted module; the second argument
                    ' is that module as now stored in the base class.
                    ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, MyBase.Modul)

                End If

            End If
        Catch exc As Exception
            ' Errors are only written to the console and never reach the caller.
            System.Console.WriteLine("Error in TritaliOstWestAufstaenderung@setPVModule")
            System.Console.WriteLine(exc.StackTrace)
            System.Console.WriteLine(exc.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lays out units in a rectangle of the roof and adds each one that fits. It first derives
    ''' start and end points and signed steps in roof millimetres for one of three cases: a
    ''' lower-left generator corner with row and column counts, a start position with counts, or
    ''' filling the given area from a start position. A nested For then steps x and y from start to
    ''' end and builds a fresh unit at each point. A parameter that is not a RoofElemente leaves the
    ''' roof untouched.
    ''' </summary>
    Public Overrides Function platziereModule(ByVal addModulparameter As Galnelio.[Interface].Gestellsystem.addModuleParameter, ByRef p_roofelemente As Object) As Boolean

        Try

            If TypeOf (p_roofelemente) Is Galnelio.Dachzeichnung.RoofElemente Then

                Dim roofElement As Galnelio.Dachzeichnung.RoofElemente = CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)

                ' Modulabstände in x- und y-Richtung
                Dim delta_x_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                ' Gaps in whole millimetres: a 300 mm aisle and the 20 mm row gap give delta_x_mm
                ' 300 and delta_y_mm 20.
                Dim delta_y_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)

                ' Drawing scale that turns the area, given in drawing units shifted by
                ' OffsetXTemp_cm and OffsetYTemp_cm, into roof millimetres.
                Dim factor As Double = roofElement.GetFactor

                ' Bereich auf Dachflächen-Maßstab umrechnen
                Dim x_bereich_start_mm As Integer = CInt((addModulparameter.Bereich.Location.X - roofElement.OffsetXTemp_cm) / factor * 10)
                ' Subtract the offset, divide by the factor and multiply by 10 to get mm: X 150,
                ' offset 50 and factor 2 give (150 − 50) / 2 · 10 = 500 mm.
                ' korrigiere_Positionen_und_Ausrichtung_der_PV_Module applies the reverse mapping.
                Dim y_bereich_start_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - roofElement.OffsetYTemp_cm) / factor * 10)
                Dim x_bereich_ende_mm As Integer = CInt((addModulparameter.Bereich.Location.X - roofElement.OffsetXTemp_cm + addModulparameter.Bereich.Width) / factor * 10)
                Dim y_bereich_ende_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - roofElement.OffsetYTemp_cm + addModulparameter.Bereich.Height) / factor * 10)

                Dim bereich_breite_mm As Integer = x_bereich_ende_mm - x_bereich_start_mm
                Dim bereich_hoehe_mm As Integer = y_bereich_ende_mm - y_bereich_start_mm

                ' Moduleinheit erzeugen
                Dim referenzeinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)

                ' One step is a unit plus its gap. A unit 200 cm wide with a 72 mm aisle steps
                ' 2072 mm, and a unit 170 cm high with the 20 mm gap steps 1720 mm. The cases
                ' below flip the signs when columns run leftward or rows run upward.
                Dim x_schritt_mm As Integer = CInt(referenzeinheit.Width_cm * 10 + delta_x_mm)
                Dim y_schritt_mm As Integer = CInt(referenzeinheit.Height_cm * 10 + delta_y_mm)

                ' Stays 0 unless y runs upward from a lower edge. In that case it holds the
                ' positive row step, and each unit is placed at y_mm minus this value, one full
                ' row above the loop coordinate: loop y 5000 with step 1720 places the unit at
                ' 3280.
                Dim y_schritt_vorher_mm As Integer = 0

                Dim x_start_mm As Integer = 0
                Dim y_start_mm As Integer = 0
                Dim x_ende_mm As Integer = 0
                Dim y_ende_mm As Integer = 0

                ' The corner case needs no StartPosition, no fill-roof request, a corner with
                ' positive coordinates and positive row and column counts; all of these must hold.
                If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll AndAlso
                   addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso
                   addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    ' Start an der linken unteren Generatorecke
                    x_start_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                    ' Rows grow upward from the corner, so the first row starts one unit height
                    ' above it.
                    y_start_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - referenzeinheit.Height_cm * 10)
                    ' Columns are halved and rounded up because each unit carries two modules side
                    ' by side, so 5 columns give 3 units. With a 2000 mm unit and a 72 mm gap,
                    ' x_ende is start + 3 · 2072 − 72 = start + 6144. The loop then hits start,
                    ' +2072 and +4144 and stops before +6216.
                    x_ende_mm = CInt(x_start_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (referenzeinheit.Width_cm * 10 + delta_x_mm)) - delta_x_mm
                    ' With 3 rows, 1700 mm units and a 20 mm gap, y_ende is start − 2 · 1720 − 20.
                    ' The downward loop visits start, −1720 and −3440 and then stops, and the
                    ' extra −20 keeps the last row inside the bound.
                    y_ende_mm = CInt(y_start_mm - (addModulparameter.Reihen - 1) * (referenzeinheit.Height_cm * 10 + delta_y_mm)) - delta_y_mm
                    y_schritt_mm = y_schritt_mm * -1

                ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll AndAlso
                       addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                    ' Module ausgehend vom Startfeld anordnen (Anzahl Reihen und Spalten vorgegeben)
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            ' LINKSOBEN starts at the roof's left and top margins, converted from
                            ' cm, and runs right and down.
                            x_start_mm = CInt(roofElement.RandLinks_cm * 10)
                            y_start_mm = CInt(roofElement.RandOben_cm * 10)
                            x_ende_mm = CInt(x_start_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (referenzeinheit.Width_cm * 10 + delta_x_mm)) - delta_x_mm
                            ' The bound equals the last row's position exactly, and For includes
                            ' its end value, so all rows are placed without a trailing gap term.
                            y_ende_mm = CInt(y_start_mm + (addModulparameter.Reihen - 1) * (referenzeinheit.Height_cm * 10 + delta_y_mm))

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            x_start_mm = CInt(roofElement.RandLinks_cm * 10)
                            ' Starts at the roof bottom minus the bottom margin and runs upward;
                            ' the saved positive step shifts each unit one row above the loop
                            ' coordinate.
                            y_start_mm = CInt(roofElement.RoofBottom_mm - roofElement.RandUnten_cm * 10)
                            x_ende_mm = CInt(x_start_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (referenzeinheit.Width_cm * 10 + delta_x_mm)) - delta_x_mm
                            y_ende_mm = CInt(y_start_mm - (addModulparameter.Reihen - 1) * (referenzeinheit.Height_cm * 10 + delta_y_mm)) - delta_y_mm
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            ' The right-hand cases start at the right roof edge minus the margin
                            ' and walk left with a negative x step.
                            x_start_mm = CInt(roofElement.Roofright_mm - roofElement.RandRechts_cm * 10)
                            y_start_mm = CInt(roofElement.RandOben_cm * 10)
                            x_ende_mm = CInt(roofElement.Roofright_mm - roofElement.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (referenzeinheit.Width_cm * 10 + delta_x_mm))
                            y_ende_mm = CInt(y_start_mm + (addModulparameter.Reihen - 1) * (referenzeinheit.Height_cm * 10 + delta_y_mm))
                            x_schritt_mm = x_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            x_start_mm = CInt(roofElement.Roofright_mm - roofElement.RandRechts_cm * 10)
                            y_start_mm = CInt(roofElement.RoofBottom_mm - roofElement.RandUnten_cm * 10)
                            x_ende_mm = CInt(roofElement.Roofright_mm - roofElement.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (referenzeinheit.Width_cm * 10 + delta_x_mm))
                            y_ende_mm = CInt(y_start_mm - (addModulparameter.Reihen - 1) * (referenzeinheit.Height_cm * 10 + delta_y_mm)) - delta_y_mm
                            x_schritt_mm = x_schritt_mm * -1
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' Zentriert im Bereich
                            Dim anzahl_spalten As Integer = CInt(Math.Floor((bereich_breite_mm + delta_x_mm) / x_schritt_mm))
                            Dim anzahl_zeilen As Integer = CInt(Math.Floor((bereich_hoehe_mm + delta_y_mm) / y_schritt_mm))
                            Dim belegte_breite_mm As Integer = anzahl_spalten * x_schritt_mm - delta_x_mm
                            Dim belegte_hoehe_mm As Integer = anzahl_zeilen * y_schritt_mm - delta_y_mm
                            Dim rest_breite_mm As Integer = bereich_breite_mm - belegte_breite_mm
                            Dim rest_hoehe_mm As Integer = bereich_hoehe_mm - belegte_hoehe_mm
                            ' Both start and end move inward by half the rest, so the loop stays
                            ' within the centred span; CInt rounds exact halves to the even
                            ' integer.
                            x_start_mm = x_bereich_start_mm + CInt(rest_breite_mm / 2)
                            y_start_mm = y_bereich_start_mm + CInt(rest_hoehe_mm / 2)
                            x_ende_mm = x_bereich_ende_mm - CInt(rest_breite_mm / 2)
                            y_ende_mm = y_bereich_ende_mm - CInt(rest_hoehe_mm / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            ' UNBEKANNT starts at the caller's coordinate, runs right to the
                            ' area's end and upward to the area's top edge.
                            x_start_mm = addModulparameter.StartKoordinate_mm.X
                            y_start_mm = addModulparameter.StartKoordinate_mm.Y
                            x_ende_mm = x_bereich_ende_mm
                            y_ende_mm = y_bereich_start_mm
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1
                    End Select

                Else

                    ' Bereich wird ausgehend von der Startposition gefüllt
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            x_start_mm = x_bereich_start_mm
                            y_start_mm = y_bereich_start_mm
                            x_ende_mm = x_bereich_ende_mm
                            y_ende_mm = y_bereich_ende_mm

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            x_start_mm = x_bereich_start_mm
                            ' Lower corners swap start and end in y, so the negative step walks
                            ' from the area's bottom edge up to its top.
                            y_start_mm = y_bereich_ende_mm
                            x_ende_mm = x_bereich_ende_mm
                            y_ende_mm = y_bereich_start_mm
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            ' Right corners likewise swap x and walk leftward from the area's
                            ' right edge.
                            x_start_mm = x_bereich_ende_mm
                            y_start_mm = y_bereich_start_mm
                            x_ende_mm = x_bereich_start_mm
                            y_ende_mm = y_bereich_ende_mm
                            x_schritt_mm = x_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            x_start_mm = x_bereich_ende_mm
                            y_start_mm = y_bereich_ende_mm
                            x_ende_mm = x_bereich_start_mm
                            y_ende_mm = y_bereich_start_mm
                            x_schritt_mm = x_schritt_mm * -1
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' Zentriert im Bereich
                            Dim anzahl_spalten As Integer = CInt(Math.Floor((bereich_breite_mm + delta_x_mm) / x_schritt_mm))
                            Dim anzahl_zeilen As Integer = CInt(Math.Floor((bereich_hoehe_mm + delta_y_mm) / y_schritt_mm))
                            Dim belegte_breite_mm As Integer = anzahl_spalten * x_schritt_mm - delta_x_mm
                            Dim belegte_hoehe_mm As Integer = anzahl_zeilen * y_schritt_mm - delta_y_mm
                            Dim rest_breite_mm As Integer = bereich_breite_mm - belegte_breite_mm
                            Dim rest_hoehe_mm As Integer = bereich_hoehe_mm - belegte_hoehe_mm
                            x_start_mm = x_bereich_start_mm + CInt(rest_breite_mm / 2)
                            y_start_mm = y_bereich_start_mm + CInt(rest_hoehe_mm / 2)
                            x_ende_mm = x_bereich_ende_mm - CInt(rest_breite_mm / 2)
                            y_ende_mm = y_bereich_ende_mm - CInt(rest_hoehe_mm / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            x_start_mm = addModulparameter.StartKoordinate_mm.X
                            y_start_mm = addModulparameter.StartKoordinate_mm.Y
                            x_ende_mm = x_bereich_ende_mm
                            y_ende_mm = y_bereich_start_mm
                            y_schritt_vorher_mm = y_schritt_mm
                            y_schritt_mm = y_schritt_mm * -1
                    End Select

                End If

                ' Moduleinheiten anordnen
                Dim anzahlModuleVorher As Integer = roofElement.ListePVModule.Count
                ' VB evaluates the bounds and the step once. With a negative step the loop runs
                ' while the value is at least the end, and if the start already lies past the end
                ' in the step direction, nothing is placed.
                For x_mm As Integer = x_start_mm To x_ende_mm Step x_schritt_mm

                    For y_mm As Integer = y_start_mm To y_ende_mm Step y_schritt_mm

                        Dim moduleinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)

                        ' Moduleinheit platzieren
                        moduleinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(moduleinheit, x_mm, y_mm - y_schritt_vorher_mm, factor, roofElement.OffsetXTemp_cm, roofElement.OffsetYTemp_cm, roofElement, roofElement.RoofpointSize_cm)
                        ' Units that do not fit are dropped silently, and the grid simply goes on
                        ' with the next point.
                        fuege_Einheit_und_Module_hinzu(moduleinheit, roofElement)

                        ' Maximale Anzahl an Modulen erreicht? Gezählt werden die Module dieses Aufrufs.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso roofElement.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then
                            Exit For
                        End If

                    Next

                    ' Exit For in the inner loop leaves only the y loop, so the same test is
                    ' repeated here to stop the x loop as well.
                    If addModulparameter.AnzModul < Integer.MaxValue AndAlso roofElement.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then
                        Exit For
                    End If

                Next

                ' Runs after the loops finish or stop at the limit.
                roofElement.RoofScale(1)

            End If

            ' Returns True on every path: after a failure the units placed so far stay, and True
            ' keeps the roof from laying its own grid beside them; the Catch resets the scale.
            Return True

        Catch exc As Exception
            If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1)
            Return True
        End Try

    End Function

#Region "Gestellposition positionieren"
    ''' <summary>
    ''' Moves every module of a unit from unit-local millimetres to the grid point. The display
    ''' Location is computed from the old PositionInMM before PositionInMM is overwritten, so the
    ''' two steps cannot swap: (pos + x) · factor / 10 + offset, so 500 mm with factor 2 and offset
    ''' 50 gives 150, the reverse of the area conversion in platziereModule. The stored mm position
    ''' also loses roofpointsize_cm · 10. The unit is changed in place and returned.
    ''' </summary>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit As Object, x_Pos_mm As Integer, y_Pos_mm As Integer, factor As Double, offset_X_cm As Integer, offset_y_cm As Integer, re As Object, roofpointsize_cm As Single) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

        Dim ausrichtung_korrektur_grad As Integer

        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            ' Darstellungsposition auf der Dachfläche
            modul.Location = New Point(CInt((modul.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((modul.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))

            ' Position der einzelnen Module müssen korrigiert werden.
            modul.PositionInMM = New Point(CInt(modul.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(modul.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

            ' Ausrichtung anpassen
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel Then
                ' On roofs that are not roof-parallel, each module turns by 180 minus the roof's
                ' orientation. At 200° that is −20, so modules at 270 and 90 become 250 and 70.
                ausrichtung_korrektur_grad = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad
                modul.Ausrichtung_Grad = modul.Ausrichtung_Grad + ausrichtung_korrektur_grad
            End If
        Next

        Return CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

    End Function

    Private Shared Sub fuege_Einheit_und_Module_hinzu(einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)
        ' Nothing is added unless einheit_passt accepts the unit; the unit and its modules then go
        ' onto the roof together.
        If Not einheit_passt(einheit, re, False, False) Then
            Exit Sub
        End If
        re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
        ' Modules also go into ListePVModule, which the limit check in platziereModule counts.
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            re.ListePVModule.Add(modul)
        Next
        If re.PvGeneratorEinheiten.Contains(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) Then
            Exit Sub
        End If
        re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))

    End Sub


#End Region

#Region "Modul anfügen"
    ''' <summary>
    ''' Extends each selected unit by p_anZahlAnzubauenderModule new units in one direction. The
    ''' i-th new unit sits i unit sizes plus i gaps away, the same pitch as platziereModule: with
    ''' Left_cm 1000 and a 2072 mm step, RECHTS places units at 10000 + 2072 and 10000 + 4144 mm.
    ''' Units that do not fit are skipped without closing the gap, so later ones keep their
    ''' positions. The roof is refreshed and rescaled once at the end, and True is returned in every
    ''' case.
    ''' </summary>
    Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean

        ' Precondition: the argument must be a RoofElemente, since CType throws otherwise.
        Dim roofElement As Galnelio.Dachzeichnung.RoofElemente = CType(roofElemente, Galnelio.Dachzeichnung.RoofElemente)

        ' Ausgewählte Einheiten
        Dim ausgewaehlteEinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = roofElement.getSelectedPvGeneratorEinheiten()

        Dim factor As Double = roofElement.GetFactor

        For Each einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In ausgewaehlteEinheiten

            ' Spacing always uses Hochkant False, matching getEinheit.
            Dim delta_x_mm As Integer = CInt(HorizontalAbstand_m(False) * 1000)
            Dim delta_y_mm As Integer = CInt(VertikalAbstand_m(False) * 1000)

            Select Case p_richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        ' A fresh unit is made for each step because
                        ' korrigiere_Positionen_und_Ausrichtung_der_PV_Module changes the unit it
                        ' receives.
                        Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)
                        Dim x_neu_mm As Integer = CInt(einheit.Left_cm * 10 - i * delta_x_mm - i * neueEinheit.Width_cm * 10)
                        Dim y_neu_mm As Integer = CInt(einheit.Top_cm * 10)
                        ' Passes 0 as roof point size, so stored positions are not shifted
                        ' further.
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_neu_mm, y_neu_mm, factor, roofElement.OffsetXTemp_cm, roofElement.OffsetYTemp_cm, roofElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, roofElement)
                    Next

                Case Galnelio.Typ.Richtung.RECHTS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)
                        Dim x_neu_mm As Integer = CInt(einheit.Left_cm * 10 + i * delta_x_mm + i * neueEinheit.Width_cm * 10)
                        Dim y_neu_mm As Integer = CInt(einheit.Top_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_neu_mm, y_neu_mm, factor, roofElement.OffsetXTemp_cm, roofElement.OffsetYTemp_cm, roofElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, roofElement)
                    Next

                Case Galnelio.Typ.Richtung.OBEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)
                        Dim x_neu_mm As Integer = CInt(einheit.Left_cm * 10)
                        ' OBEN moves to smaller y and UNTEN to larger y; each step is one unit
                        ' height plus the 20 mm gap.
                        Dim y_neu_mm As Integer = CInt(einheit.Top_cm * 10 - i * delta_y_mm - i * neueEinheit.Height_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_neu_mm, y_neu_mm, factor, roofElement.OffsetXTemp_cm, roofElement.OffsetYTemp_cm, roofElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, roofElement)
                    Next

                Case Galnelio.Typ.Richtung.UNTEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(roofElement, False)
                        Dim x_neu_mm As Integer = CInt(einheit.Left_cm * 10)
                        Dim y_neu_mm As Integer = CInt(einheit.Top_cm * 10 + i * delta_y_mm + i * neueEinheit.Height_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_neu_mm, y_neu_mm, factor, roofElement.OffsetXTemp_cm, roofElement.OffsetYTemp_cm, roofElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, roofElement)
                    Next
            End Select

        Next

        ' Refresh and rescale run once after all units are added, even when nothing was selected.
        roofElement.UpdateRoof()
        roofElement.UpdateProjektMonitor12(True, False, False)
        roofElement.RoofScale(1)

        Return True

    End Function

#End Region
    Friend Overrides Function getModulHoehe_m(p_Hochkant As Boolean) As Decimal
        ' Modulhöhe ist hier die Einbauhöhe in m

        If p_Hochkant Then
            Dim l_Winkel_Grad As Double = CDbl(Aufstaenderungswinkel_Grad)
            ' Upright: the module width, foreshortened by cos of the angle, so 1000 mm at 10°
            ' gives about 0.985 m. Otherwise the full module length with no correction here,
            ' because ModulAbmessungEffektiv_m applies the cosine later. Both branches need Modul
            ' to be set.
            Return CDec(CDbl(Modul.Breite_mm / 1000) * Math.Cos(l_Winkel_Grad * System.Math.PI / 180))
        Else
            Return Modul.Laenge_mm / 1000
        End If

    End Function

    ''' <summary>
    ''' Mirrors getModulHoehe_m with the roles swapped: upright gives the full length, otherwise the
    ''' width times cos of the angle.
    ''' </summary>
    Friend Overrides Function getModulBreite_m(p_Hochkant As Boolean) As Decimal
        If p_Hochkant Then
            Return Modul.Laenge_mm / 1000
        Else
            Dim l_Winkel_Grad As Double = CDbl(Aufstaenderungswinkel_Grad)
            Return CDec(CDbl(Modul.Breite_mm / 1000) * Math.Cos(l_Winkel_Grad * System.Math.PI / 180))
        End If

    End Function

    ''' <summary>
    ''' Builds one unit of two identically sized modules side by side, with orientations 270 and 90,
    ''' that is 180° apart, and both tilted by the elevation angle. Sizes come from getModulBreite_m
    ''' and getModulHoehe_m with Hochkant False, in whole mm. mitRoofPointVersatz goes unchanged to
    ''' erzeugeModulAnLocationUndPosition for both modules, and each call returns a new
    ''' GeneratorEinheitControl.
    ''' </summary>
    Public Function getEinheit(re As Galnelio.Dachzeichnung.RoofElemente, mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

        Dim istHochkant As Boolean = False

        ' Abmessungen
        Dim modulSize As Size = New System.Drawing.Size(CInt(getModulBreite_m(istHochkant) * 1000), CInt(getModulHoehe_m(istHochkant) * 1000))

        Dim startpunkt As Point = New Point(0, 0)

        ' erstes Modul der Einheit
        Dim _modul As Galnelio.Dachzeichnung.Controls.PVModul = erzeugeModulAnLocationUndPosition(re, istHochkant, startpunkt, modulSize, mitRoofPointVersatz)
        _modul.Ausrichtung_Grad = 270
        _modul.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

        ' zweites Modul der Einheit
        Dim position As Point = New Point(CInt(_modul.sizeInMM.Width + Me.AbstandZwischenModulen_m * 1000), 0)

        Dim referenzmodul As Galnelio.Dachzeichnung.Controls.PVModul = erzeugeModulAnLocationUndPosition(re, istHochkant, position, modulSize, mitRoofPointVersatz)
        referenzmodul.Ausrichtung_Grad = 90
        referenzmodul.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

        Dim _module(1) As Galnelio.Dachzeichnung.Controls.PVModul
        _module(0) = _modul
        _module(1) = referenzmodul

        ' The same list serves as the unit's module list and as its only module field.
        Dim liste_Module As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(_module)

        Dim liste_modulfelder As New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
        liste_modulfelder.Add(liste_Module)

        'Generatoreinheit
        Dim generatorEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Nothing
        generatorEinheit = New GeneratorEinheitControl(liste_Module, liste_modulfelder)

        Return generatorEinheit

    End Function

#Region "Hilfsfunktionen"

    Private Shared Function einheit_passt(einheit As Object,
                                          re As Object,
                                          modulfeld_passt As Boolean,
                                          modulspalte_passt As Boolean) As Boolean

        ' A unit fits only if every module passes the roof check and the blocking check; AndAlso
        ' evaluates einheit_wird_nicht_blockiert only when the first check succeeds.
        If einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) AndAlso einheit_wird_nicht_blockiert(einheit, re) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tests each module with RoofElemente.ModulPasst against the roof's free virtual region and
    ''' its valid real region. The first failing module ends the loop with False. Both regions are
    ''' fetched again for every module, and a unit with no modules passes.
    ''' </summary>
    Private Shared Function einheit_passt_aufsDach(einheit As Object, re As Object, modulfeld_passt As Boolean, modulspalte_passt As Boolean) As Boolean

        Dim passt_aufs_Dach As Boolean = True

        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst(modulfeld_passt,
                                                  modulspalte_passt, modul, CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual,
                                                  CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(0, False)) Then
                passt_aufs_Dach = False
                Exit For
            End If
        Next

        Return passt_aufs_Dach

    End Function

    Private Shared Function einheit_wird_nicht_blockiert(einheit As Object, re As Object) As Boolean

        Dim wird_nicht_blockiert As Boolean = True

        Return wird_nicht_blockiert

    End Function
#End Region

    Public Overrides Function Copy() As Object
        ' Creates a new instance through the constructor that takes this object.
        Return New TritonOstWestAufstaenderung(Me)
    End Function

    ''' <summary>
    ''' Reads one element per call. A known name fills its m_ field and returns True, and any other
    ''' name goes to the base class, whose result is returned. ReadElementString consumes the
    ''' element, so the reader already stands past it when the call returns. XmlConvert parses
    ''' culture-independently and throws FormatException on malformed text, and element names must
    ''' match WriteXml character for character.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case "Grad_Sonneneinfallswinkel" : Me.m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString())
            Case "BreiteRevisionsgang" : Me.m_BreiteRevisionsgang_mm = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "HangabtriebskraftVernachlaessigbar" : Me.m_HangabtriebskraftVernachlaessigbar = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Wiederkehrintervall_a" : Me.m_Wiederkehrintervall = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Topographiebeiwert" : Me.m_Topograhiebeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "SchneelastAmBoden_kN_pro_m2" : Me.m_Haftreibungsbeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Referenzstaudruck_kN_pro_m2" : Me.m_Referenzstaudruck = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "StandortWeniger10kmVonWindzonengrenzeEntfernt" : Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Grundwert_Basiswindgeschwindigkeit" : Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Richtungsfaktor" : Me.m_Richtungsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Entfernung" : Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms" : Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "LiegtSignifikanterGelaendeeinflussVor" : Me.m_LiegtSignifikanterGelaendeeinflussVor = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Gelaendefaktor" : Me.m_Gelaendefaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "GelaendeKorrekturfaktorStadtgebiet" : Me.m_GelaendeKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Rauigkeitsfaktor" : Me.m_Rauigkeitsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Rauigkeitskorrekturfaktor_Stadtgebiet" : Me.m_RauigkeitsKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Turbulenzintensität" : Me.m_Turbulenzintensitaet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "Turbulenzkorrekturfaktor_Stadtgebiet" : Me.m_TurbulenzKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case Else : Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' The base writes its elements first, then this class adds its own. Element order does not
    ''' matter for reading because ReadXmlSelect dispatches by name. XmlConvert.ToString writes
    ''' culture-independent text, so a file written on a German system reads back anywhere, with
    ''' booleans written as true or false.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        writer.WriteElementString("Grad_Sonneneinfallswinkel", XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("BreiteRevisionsgang", XmlConvert.ToString(Me.m_BreiteRevisionsgang_mm))
        writer.WriteElementString("HangabtriebskraftVernachlaessigbar", XmlConvert.ToString(Me.m_HangabtriebskraftVernachlaessigbar))
        writer.WriteElementString("Wiederkehrintervall_a", XmlConvert.ToString(Me.m_Wiederkehrintervall))
        writer.WriteElementString("Topographiebeiwert", XmlConvert.ToString(Me.m_Topograhiebeiwert))
        writer.WriteElementString("SchneelastAmBoden_kN_pro_m2", XmlConvert.ToString(Me.m_Haftreibungsbeiwert))
        writer.WriteElementString("Referenzstaudruck_kN_pro_m2", XmlConvert.ToString(Me.m_Referenzstaudruck))

        ' Standort weniger als 10 km von der Windlastzonengrenze entfernt?
        writer.WriteElementString("StandortWeniger10kmVonWindzonengrenzeEntfernt", XmlConvert.ToString(Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt))
        writer.WriteElementString("Grundwert_Basiswindgeschwindigkeit", XmlConvert.ToString(Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt))

        writer.WriteElementString("Richtungsfaktor", XmlConvert.ToString(Me.m_Richtungsfaktor))
        writer.WriteElementString("Entfernung", XmlConvert.ToString(Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km))
        writer.WriteElementString("GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms", XmlConvert.ToString(Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms))
        writer.WriteElementString("LiegtSignifikanterGelaendeeinflussVor", XmlConvert.ToString(Me.m_LiegtSignifikanterGelaendeeinflussVor))
        writer.WriteElementString("Gelaendefaktor", XmlConvert.ToString(Me.m_Gelaendefaktor))
        writer.WriteElementString("GelaendeKorrekturfaktorStadtgebiet", XmlConvert.ToString(Me.m_GelaendeKorrekturfaktorStadtgebiet))

        ' Rauigkeitsfaktor und -korrekturfaktor
        writer.WriteElementString("Rauigkeitsfaktor", XmlConvert.ToString(Me.m_Rauigkeitsfaktor))
        writer.WriteElementString("Rauigkeitskorrekturfaktor_Stadtgebiet", XmlConvert.ToString(Me.m_RauigkeitsKorrekturfaktorStadtgebiet))

        ' Turbulenzintensität und -korrekturfaktor
        writer.WriteElementString("Turbulenzintensität", XmlConvert.ToString(Me.m_Turbulenzintensitaet))
        writer.WriteElementString("Turbulenzkorrekturfaktor_Stadtgebiet", XmlConvert.ToString(Me.m_TurbulenzKorrekturfaktorStadtgebiet))

    End Sub

    ''' <summary>
    ''' Runs Basis.Equals first, then compares the elevation angle and seven stored properties with
    ''' exact equality, so Double values that differ only in rounding count as unequal. The
    ''' properties after Referenzstaudruck are not compared.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim b1 As TritonOstWestAufstaenderung
        Dim b2 As TritonOstWestAufstaenderung

        If Not Basis.Equals(p1, p2) Then Return False
        If Not TypeOf p1 Is TritonOstWestAufstaenderung Then Return True

        b1 = CType(p1, TritonOstWestAufstaenderung)
        b2 = CType(p2, TritonOstWestAufstaenderung)

        If b1.Aufstaenderungswinkel_Grad <> b2.Aufstaenderungswinkel_Grad Then Return False
        If b1.Sonneneinfallswinkwel_Grad <> b2.Sonneneinfallswinkwel_Grad Then Return False
        If b1.BreiteRevisionsgang_mm <> b2.BreiteRevisionsgang_mm Then Return False
        If b1.HangabtriebskraftVernachlaessigbar <> b2.HangabtriebskraftVernachlaessigbar Then Return False
        If b1.Wiederkehrintervall <> b2.Wiederkehrintervall Then Return False
        If b1.Topograhiebeiwert <> b2.Topograhiebeiwert Then Return False
        If b1.Haftreibungsbeiwert <> b2.Haftreibungsbeiwert Then Return False
        If b1.Referenzstaudruck <> b2.Referenzstaudruck Then Return False

        Return True
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Routes the instance comparison through the shared overload with Me as the first
        ' argument.
        Return Equals(Me, obj)
    End Function


    ' Aus den Aufrufern: der Aufständerungswinkel des Ost-West-Systems in Grad; ohne Quelle 0, bis die Daten ihn setzen.
    Friend c_AufstaenderungWinkel As Decimal

End Class
End Namespace
