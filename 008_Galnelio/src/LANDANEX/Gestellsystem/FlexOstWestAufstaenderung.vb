' Lays out photovoltaic modules in east–west pairs. getEinheit builds each generator unit from two
' modules side by side, turned to 270° and 90° and both tilted by Aufstaenderungswinkel_Grad, and
' the size methods project module dimensions with the cosine of that angle. Those projected sizes
' and the fixed gaps set the grid steps that platziereModule and addModul use to place units on a
' roof element, where a unit is kept only if all its modules fit the roof's free and valid
' regions. The Modul setter accepts modules 950 to 1000 mm wide and otherwise lets setPVModul
' search the module database for the first available accepted entry. getStueckliste turns the
' drawing's demand list and module fields into bill-of-materials items, while the wind, friction
' and rail settings go out through WriteXml and back through ReadXmlSelect, with only part of them
' compared in Equals.
Imports System.Xml
Imports Galnelio.Interface.Gestellsystem

Namespace LANDANEX.Gestellsystem
    ''' <summary>
    ''' Gestellsystem für eine Ost-West-Aufständerung. Je Einheit werden zwei gegeneinander geneigte Module angelegt.
    ''' </summary>
    Partial Public Class FlexOstWestAufstaenderung
        Inherits Basis
        Implements IEindimensionalesGestellsystem

#Region "Membervariablen"

        ''' <summary>
        ''' Whole degrees, kept as an Integer; it is saved and loaded as its own XML element and is
        ''' one of the few values Equals compares, next to the mounting angle, the aisle width and
        ''' the rail type.
        ''' </summary>
        Protected m_SonnenEinfallswinkel_Grad As Integer
        ''' <summary>
        ''' Equals does not compare this flag, the four doubles after it or any of the wind values,
        ''' so two rack systems that differ only in these settings compare as equal; they still
        ''' survive a save and load through WriteXml and ReadXmlSelect.
        ''' </summary>
        Protected m_HangabtriebskraftVernachlaessigbar As Boolean
        Protected m_Wiederkehrintervall As Double
        Protected m_Topograhiebeiwert As Double
        Protected m_Haftreibungsbeiwert As Double
        Protected m_Referenzstaudruck As Double

#Region "Wind"
        '===================WIND=======================
        Protected m_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean
        ''' <summary>
        ''' Each wind field is paired with one element name in WriteXml and the same name in
        ''' ReadXmlSelect; a new field needs an entry in both, or its value is lost on the next save
        ''' and load without any error.
        ''' </summary>
        Protected m_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean
        Protected m_Richtungsfaktor As Double
        Protected m_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double
        Protected m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double
        Protected m_LiegtSignifikanterGelaendeeinflussVor As Boolean
        Protected m_Gelaendefaktor As Double
        Protected m_GelaendeKorrekturfaktorStadtgebiet As Double
        Protected m_Rauigkeitsfaktor As Double
        Protected m_RauigkeitsKorrekturfaktorStadtgebiet As Double
        Protected m_Turbulenzintensitaet As Double
        Protected m_TurbulenzKorrekturfaktorStadtgebiet As Double
#End Region

#Region "Schiene"
        '==================SCHIENE=====================
        Protected m_BreiteRevisionsgang_mm As Double
        ''' <summary>
        ''' Can be Nothing: WriteXml then writes no rail element, and ReadXmlSelect only replaces it
        ''' when the stored type name resolves to a rail type. Equals hands the comparison to the
        ''' rail type's shared Equals.
        ''' </summary>
        Protected m_Schienentyp As LANDANEX.Typ.Schienentyp
#End Region

#End Region 'Membervariablen  

#Region "eigene Properties"

        ''' <summary>
        ''' Passes the integer straight through with no range check; Equals reads the angle through
        ''' this property.
        ''' </summary>
        Public Property Sonneneinfallswinkwel_Grad() As Integer
            Get
                Return m_SonnenEinfallswinkel_Grad
            End Get
            Set(ByVal value As Integer)
                m_SonnenEinfallswinkel_Grad = value
            End Set
        End Property

        Public Property HangabtriebskraftVernachlaessigbar() As Boolean
            Get
                Return m_HangabtriebskraftVernachlaessigbar
            End Get
            Set(ByVal value As Boolean)
                m_HangabtriebskraftVernachlaessigbar = value
            End Set
        End Property

        Public Property Wiederkehrintervall() As Double
            Get
                Return m_Wiederkehrintervall
            End Get
            Set(ByVal value As Double)
                m_Wiederkehrintervall = value
            End Set
        End Property

        Public Property Topograhiebeiwert() As Double
            Get
                Return m_Topograhiebeiwert
            End Get
            Set(ByVal value As Double)
                m_Topograhiebeiwert = value
            End Set
        End Property

        Public Property Haftreibungsbeiwert() As Double
            Get
                Return m_Haftreibungsbeiwert
            End Get
            Set(ByVal value As Double)
                m_Haftreibungsbeiwert = value
            End Set
        End Property

        Public Property Referenzstaudruck() As Double
            Get
                Return m_Referenzstaudruck
            End Get
            Set(ByVal value As Double)
                m_Referenzstaudruck = value
            End Set
        End Property

#Region "Wind"
        '===================WIND=======================
        <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
        Public Property StandortWeniger10kmVonGrenzeWz1u2Entfernt() As Boolean
            Get
                Return m_StandortWeniger10kmVonGrenzeWz1u2Entfernt
            End Get
            Set(ByVal value As Boolean)
                m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = value
            End Set
        End Property

        ''' <summary>
        ''' Marked obsolete like its neighbours, which gives callers a compiler warning; the field
        ''' behind it is still written and read together with the other wind values.
        ''' </summary>
        <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
        Public Property BasiswindgeschwindigkeitenWz1u2Gemittelt() As Boolean
            Get
                Return m_BasiswindgeschwindigkeitenWz1u2Gemittelt
            End Get
            Set(ByVal value As Boolean)
                m_BasiswindgeschwindigkeitenWz1u2Gemittelt = value
            End Set
        End Property

        <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
        Public Property Richtungsfaktor() As Double
            Get
                Return m_Richtungsfaktor
            End Get
            Set(ByVal value As Double)
                m_Richtungsfaktor = value
            End Set
        End Property

        Public Property EntfernungStandortZuNordseeBzwRingkobingFjord_km() As Double
            Get
                Return m_EntfernungStandortZuNordseeBzwRingkobingFjord_km
            End Get
            Set(ByVal value As Double)
                m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = value
            End Set
        End Property

        Public Property GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms() As Double
            Get
                Return m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
            End Get
            Set(ByVal value As Double)
                m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = value
            End Set
        End Property

        Public Property LiegtSignifikanterGelaendeeinflussVor() As Boolean
            Get
                Return m_LiegtSignifikanterGelaendeeinflussVor
            End Get
            Set(ByVal value As Boolean)
                m_LiegtSignifikanterGelaendeeinflussVor = value
            End Set
        End Property

        Public Property Gelaendefaktor() As Double
            Get
                Return m_Gelaendefaktor
            End Get
            Set(ByVal value As Double)
                m_Gelaendefaktor = value
            End Set
        End Property

        Public Property GelaendeKorrekturfaktorStadtgebiet() As Double
            Get
                Return m_GelaendeKorrekturfaktorStadtgebiet
            End Get
            Set(ByVal value As Double)
                m_GelaendeKorrekturfaktorStadtgebiet = value
            End Set
        End Property

        Public Property Rauigkeitsfaktor() As Double
            Get
                Return m_Rauigkeitsfaktor
            End Get
            Set(ByVal value As Double)
                m_Rauigkeitsfaktor = value
            End Set
        End Property

        Public Property RauigkeitsKorrekturfaktorStadtgebiet() As Double
            Get
                Return m_RauigkeitsKorrekturfaktorStadtgebiet
            End Get
            Set(ByVal value As Double)
                m_RauigkeitsKorrekturfaktorStadtgebiet = value
            End Set
        End Property

        Public Property Turbulenzintensitaet() As Double
            Get
                Return m_Turbulenzintensitaet
            End Get
            Set(ByVal value As Double)
                m_Turbulenzintensitaet = value
            End Set
        End Property

        Public Property TurbulenzKorrekturfaktorStadtgebiet() As Double
            Get
                Return m_TurbulenzKorrekturfaktorStadtgebiet
            End Get
            Set(ByVal value As Double)
                m_TurbulenzKorrekturfaktorStadtgebiet = value
            End Set
        End Property
#End Region

#Region "Schiene"
        '==================SCHIENE=====================
        Public Property BreiteRevisionsgang_mm() As Double
            Get
                ' HorizontalAbstand_m divides this width by 1000 and adds c_Modulreihenabstand, so
                ' a larger value widens the step between unit columns in platziereModule and
                ' addModul; 600 mm, for example, adds 0.6 m.
                Return m_BreiteRevisionsgang_mm
            End Get
            Set(ByVal value As Double)
                m_BreiteRevisionsgang_mm = value
            End Set
        End Property

        Public Property Schienentyp() As LANDANEX.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As LANDANEX.Typ.Schienentyp)
                ' ReadXmlSelect assigns a newly created rail object here before letting it read
                ' its own settings, so that object is already in place while it loads.
                m_Schienentyp = value
            End Set
        End Property
#End Region

#End Region 'eigene Properties

#Region "Überschreibungen der allgemeinen Funktionen in der Basisklasse"

#Region "Properties"

        ''' <summary>
        ''' Gibt den Achsabstand Modulspitze zu Modulspitze des neu eingesetzten Modulfeldes in Metern zurück
        ''' </summary>
        ''' <returns>[m] Abstand Modulspitze zu Modulspitze</returns>
        Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' Adds the fixed 0.02 m gap to the projected module height. For a 1700 mm long
                ' module laid flat at 10° the height is 1.7 × cos 10° ≈ 1.674 m, plus 0.02 gives
                ' about 1.694 m; the sum passes through Single, so only about seven significant
                ' digits reach the Decimal.
                Return CDec(CSng(Me.VertikalAbstand_m(p_Hochkant)) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
            End Get
        End Property

        ''' <summary>
        ''' Gibt das Modul zurück, welches momentan vom Gestellsystem ausgewählt und bekannt ist
        ''' </summary>
        ''' <returns>ausgewähltes Modul</returns>
        Public Overrides Property Modul() As Galnelio.Artikel.PVModul
            Get
                Return MyBase.Modul
            End Get
            Set(ByVal value As Galnelio.Artikel.PVModul)
                ' The base value is set before the check, so PVModulzugelassen and setPVModul both
                ' see the new module. If no database entry passes, setPVModul puts back the value
                ' it found on entry, which is this rejected module.
                MyBase.Modul = value
                If Not Me.PVModulzugelassen(value) Then
                    'nicht zugelassenes Modul durch ein zugelassenes ersetzen
                    Me.setPVModul()
                End If
            End Set
        End Property

#End Region 'Properties

#Region "Methoden"

        ''' <summary>
        ''' Returns Nothing only when the argument is Nothing and an empty list when the drawing has
        ''' no demand list; any other argument that is not a drawing makes the CType throw. Every
        ''' article lookup that returns Nothing simply leaves its line out, so the result holds
        ''' anywhere from zero to nine items.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

            Dim listeBillOfMaterials As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim z As Galnelio.Dachzeichnung.Data.Dachzeichnung
            z = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim liste_ArtikelGesamt As Galnelio.Artikel.Artikel = Nothing

            If z Is Nothing Then Return Nothing

            Dim BdfList As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = z.BedarfsListe

            If BdfList Is Nothing Then Return listeBillOfMaterials

            ' anzModule counts every module of the drawing, and OD_V_qm sums width × depth over
            ' all module fields, e.g. fields of 4 × 2 m and 3 × 2 m give 14.
            Dim anzModule As Integer = 0
            Dim anzRailfields As Integer = 0
            Dim OD_V_qm As Double = 0.0

            If z.ListePVModule IsNot Nothing Then
                anzModule = z.ListePVModule.Count
            End If

            If z.ListeModulfelder IsNot Nothing Then
                For Each mf As Galnelio.Dachzeichnung.Data.Modulfield In z.ListeModulfelder
                    anzRailfields += mf.PVModuleNebeneinander
                    OD_V_qm += mf.Breite_m * mf.Tiefe_m
                Next
            End If

            'Mittelklemmen
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen("462512")

            ' The mid clamp quantity is taken unchanged from the demand list; like every line here
            ' it carries the drawing's ID.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, BdfList.AnzahlMittelklemmen_St, 1, liste_ArtikelGesamt, z.ID))

            'Endklemmen
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen("462528")

            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, BdfList.AnzahlEndklemmen_St, 1, liste_ArtikelGesamt, z.ID))

            'Schrauben
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("471734")

            ' The quantity is half of all clamps. The / operator does not round, so 30 mid and 12
            ' end clamps give 21, while 31 and 12 give 21.5.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BdfList.AnzahlMittelklemmen_St + BdfList.AnzahlEndklemmen_St) / 2, 1, liste_ArtikelGesamt, z.ID))

            'Schienen
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472092")

            ' This and the next two rail articles use the same half-clamp quantity as the screws
            ' above, so any change to the clamp counts moves all four lines together.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BdfList.AnzahlMittelklemmen_St + BdfList.AnzahlEndklemmen_St) / 2, 1, liste_ArtikelGesamt, z.ID))

            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472036")

            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BdfList.AnzahlMittelklemmen_St + BdfList.AnzahlEndklemmen_St) / 2, 1, liste_ArtikelGesamt, z.ID))

            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472134")

            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BdfList.AnzahlMittelklemmen_St + BdfList.AnzahlEndklemmen_St) / 2, 1, liste_ArtikelGesamt, z.ID))

            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472544")

            ' A quarter of all clamps, again unrounded: 42 clamps give 10.5.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BdfList.AnzahlMittelklemmen_St + BdfList.AnzahlEndklemmen_St) / 4, 1, liste_ArtikelGesamt, z.ID))

            'je Modul ein Artikel
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472560")

            ' One per module; zero when the drawing has no module list.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzModule, 1, liste_ArtikelGesamt, z.ID))

            'nach Fläche der Modulfelder
            liste_ArtikelGesamt = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("472574")

            ' Rounded up so any remainder needs a whole article: 14 divided by 5.2 is about 2.69,
            ' giving 3; an area of 0 gives 0.
            If liste_ArtikelGesamt IsNot Nothing Then listeBillOfMaterials.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(OD_V_qm / 5.2), 1, liste_ArtikelGesamt, z.ID))

            Return listeBillOfMaterials
        End Function

        ''' <summary>
        ''' These interface values are fixed constants for this system and do not depend on the
        ''' module, the mounting angle or the roof.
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
                Return CDec(99999)
            End Get
        End Property

        ''' <summary>
        ''' Both overloads return the same constant and ignore every argument, including orientation
        ''' and the passed roof hook spacing.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return CDec(99999)
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As System.Decimal, ByVal p_DK_Vertikal As Boolean) As System.Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return CDec(99999)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return CDec(99999)
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return CDec(0.1)
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return CDec(0.001)
            End Get
        End Property

        'Hochkantmontage
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                ' False for every roof construction; getEinheit also always builds flat units, so
                ' the portrait branches of the size methods below only matter to callers that pass
                ' True themselves.
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                ' A fresh SizeF in metres on each read, 9999 by 9999 for the largest field, while
                ' the smallest field allowed below is 2 by 2 m.
                Dim returnsize As New System.Drawing.SizeF(9999, 9999)
                Return returnsize
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Dim returnsize As New System.Drawing.SizeF(2, 2)
                Return returnsize
            End Get
        End Property

        'Quermontage
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Creates a new module field object on every read, so callers never share one
                ' instance through this property.
                Return New LANDANEX.Modulfeld.FlexOstWestAufstaenderung()
            End Get
        End Property

        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As System.Decimal
            Get
                Dim retHorizontalAbstand As Decimal
                ' Adds the aisle width in metres to c_Modulreihenabstand: with 600 mm and
                ' c_Modulreihenabstand 0 the result is 0.6 m. The Double sum is converted to
                ' Decimal only at the end.
                retHorizontalAbstand = CDec(Me.BreiteRevisionsgang_mm / 1000 + c_Modulreihenabstand)
                Return retHorizontalAbstand
            End Get
        End Property

        Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            'Rückgabe Modulabmessung, Höhe in der Projektion der Aufständerung
            Get
                ' Width comes from getModulBreite_m unchanged; height is getModulHoehe_m times the
                ' cosine of Aufstaenderungswinkel_Grad. Flat, a 1000 × 1700 mm module at 10° gives
                ' about 0.985 m wide, since getModulBreite_m already projects the width, and 1.7 ×
                ' 0.9848 ≈ 1.674 m high.
                Dim Value As New System.Drawing.SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(CDbl(Me.getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180)))
                Return Value
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As System.Decimal
            Get
                ' A fixed 0.02 m row gap for both orientations, which platziereModule and addModul
                ' turn into 20 mm between unit rows.
                Return CDec(0.02)
            End Get
        End Property

#End Region

#Region "statische Funktionen"

        ''' <summary>
        ''' This helper and the two after it share one body: degrees are converted to radians
        ''' through Double and back to Decimal, e.g. 30° gives about 0.5236.
        ''' </summary>
        Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
            Return CDec(CDbl(anstellwinkel_grad) * Math.PI / 180.0)
        End Function

        Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
            Return CDec(CDbl(neigung_grad) * Math.PI / 180.0)
        End Function

        Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
            Return CDec(CDbl(einfallwinkel_grad) * Math.PI / 180.0)
        End Function

#End Region

        ''' <summary>
        ''' Multiplies the projected height by the tangent of Aufstaenderungswinkel_Grad and rounds
        ''' to five places. For a flat module that height already carries the cosine, so the result
        ''' equals module length × sine of the angle: 1.7 m at 10° gives 1.7 × 0.17365 ≈ 0.2952 m.
        ''' </summary>
        Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
            'Umrechnung Grad in Bogenmaß
            Dim cdb_Winkel As Double = Math.PI * 2 / 360
            Return Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * cdb_Winkel), 5)
        End Function

        ''' <summary>
        ''' The 0.1 m gap between the two modules of one unit; getEinheit places the second module
        ''' this far to the right of the first.
        ''' </summary>
        Private ReadOnly Property AbstandZwischenModulen_m() As Double
            Get
                Return 0.1
            End Get
        End Property

        ''' <summary>
        ''' Prüft, ob das Modul für dieses Gestellsystem zugelassen ist
        ''' </summary>
        ''' <remarks>zugelassen sind Module mit einer Breite von 950 mm bis 1000 mm</remarks>
        Protected Overridable Function PVModulzugelassen(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean

            ' Nothing counts as not accepted, which lets the Modul setter and setPVModul use this
            ' check without a separate null test.
            If p_PVModul Is Nothing Then Return False 'kein Modul übergeben, also nicht zugelassen

            ' Both limits are inclusive: 950 and 1000 mm pass, 949 and 1001 fail. Being
            ' overridable, a derived rack system can change this range, and the Modul setter and
            ' setPVModul follow it.
            If p_PVModul.Breite_mm < 950 Then Return False

            If p_PVModul.Breite_mm > 1000 Then Return False

            Return True

        End Function

        Public Sub setPVModul()
            Dim ModulIndex As Integer
            Try
                ' Any exception inside is only written to the console, after which Modul keeps
                ' whatever value it held at that moment, possibly one assigned partway through the
                ' search.
                Dim listeModule As List(Of Galnelio.Artikel.PVModul) = ModPVscout.getPVModulDatabase()

                If listeModule Is Nothing Then Exit Sub

                ' nächsten Eintrag auswählen, bis ein zugelassenes Modul gesetzt ist
                ' ========================================================================
                ModulIndex = 0
                Dim l_ModulVorher As Galnelio.Artikel.PVModul = MyBase.Modul
                ' Walks the module database from index 0 and stops at the first entry that is
                ' available and passes PVModulzugelassen. Unavailable entries are assigned as
                ' Nothing, which keeps the loop going. If the current Modul already qualifies, the
                ' loop does not run. If no entry qualifies, or the list is empty, the module set
                ' before stays.
                Do While (MyBase.Modul Is Nothing OrElse Not Me.PVModulzugelassen(MyBase.Modul)) AndAlso ModulIndex < listeModule.Count
                    MyBase.Modul = CType(IIf(listeModule(ModulIndex).ArtikelIstVerfuegbar, listeModule(ModulIndex), Nothing), Galnelio.Artikel.PVModul)
                    ModulIndex += 1
                Loop
                ' On success the interface is informed even when the loop did not run because the
                ' current module already qualified; after a fruitless search it is not informed at
                ' all.
                If Not Me.PVModulzugelassen(MyBase.Modul) Then
                    MyBase.Modul = l_ModulVorher
                    Exit Sub
                End If

                ' Auswahl an die Oberfläche übergeben
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, MyBase.Modul)
            Catch ex As Exception
                ' Stacktrace rausschreiben
                Console.WriteLine("Fehler in FlexOstWestAufstaenderung.setPVModul()")
                Console.WriteLine(ex.StackTrace)
                Console.WriteLine(ex.Message)
            End Try

        End Sub 'setPVModul

        ''' <summary>
        ''' Funktion zur Platzierung der Module auf dem Dach
        ''' </summary>
        ''' <param name="addModulparameter">Parameter für die Platzierung</param>
        ''' <param name="p_roofelemente">Dachfläche, auf der die Module platziert werden</param>
        Public Overrides Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef p_roofelemente As Object) As Boolean
            ' Converts the marked area to millimetres, chooses start, end and step signs from the
            ' parameters, and then walks a grid, building one two-module unit per grid point and
            ' adding it only where it fits the roof.
            Try
                If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then

                    Dim aktuelles_Roofelement As Galnelio.Dachzeichnung.RoofElemente = CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)

                    'Abstände zwischen den Einheiten in mm
                    Dim spaltenModulabstand_horizontal_mm As Integer = CInt(Me.HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                    ' Both gaps become whole millimetres through CInt, which rounds halves to the
                    ' even number; with a 600 mm aisle and c_Modulreihenabstand 0 they are 600 and
                    ' 20 mm.
                    Dim reihenModulabstand_vertikal_mm As Integer = CInt(Me.VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)

                    'markierten Bereich in mm umrechnen; ohne markierten Bereich (Dach voll) die gültige Fläche des Dachs
                    If addModulparameter.Bereich.IsEmpty Then addModulparameter.Bereich = aktuelles_Roofelement.ErmittlePlatzierungsbereich()
                    Dim factor As Double = aktuelles_Roofelement.GetFactor()
                    ' Each edge is converted as (area coordinate − roof offset) / factor × 10.
                    ' With X = 250, OffsetXTemp_cm = 50 and factor 2 the left edge is 1000 mm; a
                    ' width of 400 puts the right edge at 3000 mm, for a 2000 mm wide area.
                    ' korrigiere_Positionen_und_Ausrichtung_der_PV_Module applies the inverse
                    ' mapping.
                    Dim bereichLinks_mm As Integer = CInt((addModulparameter.Bereich.Location.X - aktuelles_Roofelement.OffsetXTemp_cm) / factor * 10)
                    Dim bereichOben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - aktuelles_Roofelement.OffsetYTemp_cm) / factor * 10)
                    Dim bereichRechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - aktuelles_Roofelement.OffsetXTemp_cm + addModulparameter.Bereich.Width) / factor * 10)
                    Dim bereichUnten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - aktuelles_Roofelement.OffsetYTemp_cm + addModulparameter.Bereich.Height) / factor * 10)
                    Dim bereichBreite_mm As Integer = bereichRechts_mm - bereichLinks_mm
                    Dim bereichHoehe_mm As Integer = bereichUnten_mm - bereichOben_mm

                    'Schrittweite je Einheit
                    Dim aktuelleEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(aktuelles_Roofelement, False)
                    ' A column step is one unit width plus the horizontal gap, a row step one unit
                    ' height plus the vertical gap: a unit 207 cm wide with a 600 mm gap steps
                    ' 2670 mm, one 167.4 cm high with 20 mm steps 1694 mm.
                    Dim schrittweiteX_mm As Integer = CInt(aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm)
                    Dim schrittweiteY_mm As Integer = CInt(aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm)

                    ' versatzY_mm is set only where the grid builds upward from a bottom line;
                    ' subtracting one row step from each y then places the first unit just above
                    ' that line instead of hanging below it.
                    Dim versatzY_mm As Integer = 0
                    Dim startX_mm As Integer = 0
                    Dim startY_mm As Integer = 0
                    Dim endeX_mm As Integer = 0
                    Dim endeY_mm As Integer = 0

                    ' Taken only when no StartPosition is set, the roof is not to be filled, both
                    ' corner coordinates are strictly positive and rows and columns are given; a
                    ' corner on a zero axis falls through to the other branches. startY is the
                    ' corner minus one unit height, so the first row sits above the corner and the
                    ' negated row step builds upward without versatzY_mm.
                    If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
                        'Generator ab der vorgegebenen linken unteren Ecke nach oben aufbauen
                        startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                        startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - aktuelleEinheit.Height_cm * 10)
                        ' Spalten counts modules and each unit carries two side by side, so
                        ' Spalten / 2, a Double here, is rounded up: 5 columns need 3 units. From
                        ' x 1000 with a 2670 mm step and 600 mm gap, endeX is 1000 + 3 × 2670 −
                        ' 600 = 8410, and the loop visits 1000, 3670 and 6340.
                        endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm)) - spaltenModulabstand_horizontal_mm
                        ' With startY 5000, three rows, a 1694 mm step and a 20 mm gap, endeY is
                        ' 5000 − 2 × 1694 − 20 = 1592; stepping by −1694 visits 5000, 3306 and
                        ' 1612, exactly three rows.
                        endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm)) - reihenModulabstand_vertikal_mm
                        schrittweiteY_mm = schrittweiteY_mm * -1

                    ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
                        'vorgegebene Anzahl Reihen und Spalten an der Startposition der Dachfläche
                        Select Case addModulparameter.StartPosition
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                                startX_mm = CInt(aktuelles_Roofelement.RandLinks_cm * 10)
                                startY_mm = CInt(aktuelles_Roofelement.RandOben_cm * 10)
                                endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm)) - spaltenModulabstand_horizontal_mm
                                ' Downward from the top margin needs no gap correction: two rows
                                ' from 300 with a 1694 mm step give endeY 1994, visited as 300 and
                                ' 1994.
                                endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm))

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                                startX_mm = CInt(aktuelles_Roofelement.RandLinks_cm * 10)
                                ' The roof's bottom edge minus its lower margin is the start line;
                                ' versatzY_mm and the negated row step then build upward from it.
                                startY_mm = CInt(aktuelles_Roofelement.RoofBottom_mm - aktuelles_Roofelement.RandUnten_cm * 10)
                                endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm)) - spaltenModulabstand_horizontal_mm
                                endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm)) - reihenModulabstand_vertikal_mm
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                                startX_mm = CInt(aktuelles_Roofelement.Roofright_mm - aktuelles_Roofelement.RandRechts_cm * 10)
                                startY_mm = CInt(aktuelles_Roofelement.RandOben_cm * 10)
                                ' Columns run leftward from the right margin, so endeX lies the
                                ' unit count times a full step to the left and the column step is
                                ' negated.
                                endeX_mm = CInt(aktuelles_Roofelement.Roofright_mm - aktuelles_Roofelement.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm))
                                endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm))
                                schrittweiteX_mm = schrittweiteX_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                                startX_mm = CInt(aktuelles_Roofelement.Roofright_mm - aktuelles_Roofelement.RandRechts_cm * 10)
                                startY_mm = CInt(aktuelles_Roofelement.RoofBottom_mm - aktuelles_Roofelement.RandUnten_cm * 10)
                                endeX_mm = CInt(aktuelles_Roofelement.Roofright_mm - aktuelles_Roofelement.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (aktuelleEinheit.Width_cm * 10 + spaltenModulabstand_horizontal_mm))
                                endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (aktuelleEinheit.Height_cm * 10 + reihenModulabstand_vertikal_mm)) - reihenModulabstand_vertikal_mm
                                schrittweiteX_mm = schrittweiteX_mm * -1
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                                ' Counts the whole steps that fit, adding one gap because the last
                                ' unit needs none: an 8000 mm area with a 600 mm gap and a 2670 mm
                                ' step fits floor(8600 / 2670) = 3 units, occupying 3 × 2670 − 600
                                ' = 7410 mm. The 590 mm left over is split, so the grid starts 295
                                ' mm in from each edge. Reihen and Spalten are not used here.
                                Dim anzSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + spaltenModulabstand_horizontal_mm) / schrittweiteX_mm))
                                Dim anzReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + reihenModulabstand_vertikal_mm) / schrittweiteY_mm))
                                Dim belegteBreite_mm As Integer = anzSpalten * schrittweiteX_mm - spaltenModulabstand_horizontal_mm
                                Dim belegteHoehe_mm As Integer = anzReihen * schrittweiteY_mm - reihenModulabstand_vertikal_mm
                                Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                                Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                                startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                                startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                                endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                                endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                                ' Starts at the given millimetre coordinate and builds rightward
                                ' and upward until the area's right and top edges, each row lifted
                                ' by versatzY_mm.
                                startX_mm = addModulparameter.StartKoordinate_mm.X
                                startY_mm = addModulparameter.StartKoordinate_mm.Y
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1
                        End Select

                    Else
                        'markierten Bereich ab der Startposition füllen
                        Select Case addModulparameter.StartPosition
                            ' The whole area is filled from the chosen corner toward the opposite
                            ' one: LINKSOBEN keeps both steps positive, and each other corner
                            ' negates the step of every axis it runs backward on, adding
                            ' versatzY_mm whenever it runs upward.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                                startX_mm = bereichLinks_mm
                                startY_mm = bereichOben_mm
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichUnten_mm

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                                startX_mm = bereichLinks_mm
                                startY_mm = bereichUnten_mm
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                                startX_mm = bereichRechts_mm
                                startY_mm = bereichOben_mm
                                endeX_mm = bereichLinks_mm
                                endeY_mm = bereichUnten_mm
                                schrittweiteX_mm = schrittweiteX_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                                startX_mm = bereichRechts_mm
                                startY_mm = bereichUnten_mm
                                endeX_mm = bereichLinks_mm
                                endeY_mm = bereichOben_mm
                                schrittweiteX_mm = schrittweiteX_mm * -1
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                                ' Same centring as in the branch above, applied to the marked area
                                ' or to the whole roof's valid area.
                                Dim anzSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + spaltenModulabstand_horizontal_mm) / schrittweiteX_mm))
                                Dim anzReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + reihenModulabstand_vertikal_mm) / schrittweiteY_mm))
                                Dim belegteBreite_mm As Integer = anzSpalten * schrittweiteX_mm - spaltenModulabstand_horizontal_mm
                                Dim belegteHoehe_mm As Integer = anzReihen * schrittweiteY_mm - reihenModulabstand_vertikal_mm
                                Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                                Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                                startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                                startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                                endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                                endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                                startX_mm = addModulparameter.StartKoordinate_mm.X
                                startY_mm = addModulparameter.StartKoordinate_mm.Y
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittweiteY_mm
                                schrittweiteY_mm = schrittweiteY_mm * -1
                        End Select
                    End If

                    'Einheiten spaltenweise anlegen, bis die gewünschte Anzahl Module erreicht ist
                    Dim anzahlModuleVorher As Integer = aktuelles_Roofelement.ListePVModule.Count
                    ' Columns form the outer loop, so a module limit finishes the current column
                    ' first. Start, end and step are evaluated once; with a negative step the
                    ' counter runs while it is at least the end value, and a start already past
                    ' the end in the step's direction creates no unit.
                    For new_x_pos_mm As Integer = startX_mm To endeX_mm Step schrittweiteX_mm
                        For new_y_pos_mm As Integer = startY_mm To endeY_mm Step schrittweiteY_mm
                            ' Each grid point gets a new unit built at the origin, which is then
                            ' shifted onto the grid point.
                            Dim new_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(aktuelles_Roofelement, False)
                            new_Einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(new_Einheit, new_x_pos_mm, new_y_pos_mm - versatzY_mm, factor, aktuelles_Roofelement.OffsetXTemp_cm, aktuelles_Roofelement.OffsetYTemp_cm, aktuelles_Roofelement, aktuelles_Roofelement.RoofpointSize_cm)
                            ' A unit that does not fit the roof's free and valid regions is
                            ' dropped without notice, so grid points near edges or obstacles
                            ' simply stay empty.
                            fuege_Einheit_und_Module_hinzu(new_Einheit, aktuelles_Roofelement)

                            ' Integer.MaxValue means no limit. The limit is compared against the
                            ' modules placed in this call, not those already on the roof element.
                            If addModulparameter.AnzModul < Integer.MaxValue AndAlso aktuelles_Roofelement.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                        Next

                        ' Units add modules in pairs, so the limit can be passed by one: a limit
                        ' of 5 stops after the third unit with 6 modules placed.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso aktuelles_Roofelement.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                    Next

                    aktuelles_Roofelement.RoofScale(1)
                End If

                ' Returns True even when p_roofelemente is not a RoofElemente and nothing was
                ' placed. After a failure the Catch below resets the scale; the units placed so far
                ' stay, and True keeps the roof from laying its own grid beside them.
                Return True
            Catch ex As Exception
                If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1)
                Return True
            End Try
        End Function

        ''' <summary>
        ''' Turns unit-local module positions into roof positions. Location is (local mm + offset
        ''' mm) × factor / 10 + roof offset, the inverse of the area conversion in platziereModule:
        ''' local 1085 plus x 1000 with factor 2 and offset 50 gives 467. Location must be computed
        ''' before PositionInMM is overwritten, since both read the old local value.
        ''' </summary>
        Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object, ByVal x_Pos_mm As Integer, ByVal y_Pos_mm As Integer, ByVal factor As Double, ByVal offset_X_cm As Integer, ByVal offset_y_cm As Integer, ByVal re As Object, ByVal roofpointsize_cm As Single) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim pvM As Galnelio.Dachzeichnung.Controls.PVModul
            Dim alteAusrichtung As Integer

            For Each pvM In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                'verschieben der pv-Module
                pvM.Location = New System.Drawing.Point(CInt((pvM.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((pvM.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))
                ' PositionInMM keeps roof millimetres, reduced on both axes by the roof point size
                ' converted from cm to mm.
                pvM.PositionInMM = New System.Drawing.Point(CInt(pvM.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(pvM.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

                ' wenn die Module nicht dachparallel liegen, neu ausrichten
                If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel Then
                    ' On a roof that is not roof-parallel each module's azimuth is turned by 180
                    ' minus the roof's azimuth: on a roof at 200° the shift is −20, turning the
                    ' 270° module to 250° and the 90° module to 70°.
                    alteAusrichtung = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad

                    'drehen der pv-module
                    pvM.Ausrichtung_Grad = pvM.Ausrichtung_Grad + alteAusrichtung
                End If
            Next

            Return CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

        End Function

        ''' <summary>
        ''' Adds the unit and then each of its modules to the roof element, but only when
        ''' einheit_passt accepts it; otherwise the roof element is left unchanged. Both flags
        ''' handed to the fit check are False here.
        ''' </summary>
        Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)
            Dim pvM As Galnelio.Dachzeichnung.Controls.PVModul

            If einheit_passt(einheit, re, False, False) Then
                re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))

                'pv-modul-liste durchgehen und am roofelement hinzufügen
                For Each pvM In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                    re.ListePVModule.Add(pvM)
                Next

                If Not re.PvGeneratorEinheiten.Contains(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) Then
                    re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
                End If
            End If
        End Sub

        ''' <summary>
        ''' fügt an die ausgewählten Einheiten weitere Einheiten in der übergebenen Richtung an
        ''' </summary>
        ''' <param name="p_richtung">Richtung, in die angebaut wird</param>
        ''' <param name="p_anZahlAnzubauenderModule">Anzahl der anzubauenden Einheiten</param>
        ''' <param name="roofElemente">Dachfläche mit den ausgewählten Einheiten</param>
        Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean

            Dim re As Galnelio.Dachzeichnung.RoofElemente
            Dim aktuellEinheitsliste As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

            re = CType(roofElemente, Galnelio.Dachzeichnung.RoofElemente)
            aktuellEinheitsliste = re.getSelectedPvGeneratorEinheiten()

            Dim factor As Double = re.GetFactor()

            Dim spaltenabstand_mm As Integer
            Dim reihenabstand_mm As Integer

            Dim einheit_oben As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim x_oben, y_oben As Integer

            Dim einheit_rechts As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim x_rechts, y_rechts As Integer

            Dim einheit_links As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim x_links, y_links As Integer

            Dim einheit_unten As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim x_unten, y_unten As Integer

            For Each einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In aktuellEinheitsliste
                ' The gaps are always taken for flat mounting, whatever the selected units look
                ' like.
                spaltenabstand_mm = CInt(Me.HorizontalAbstand_m(False) * 1000)
                reihenabstand_mm = CInt(Me.VertikalAbstand_m(False) * 1000)

                Select Case p_richtung
                    Case Galnelio.Typ.Richtung.LINKS
                        For i As Integer = 1 To p_anZahlAnzubauenderModule
                            einheit_links = Me.getEinheit(re, False)
                            ' Mirror of the RECHTS case: from Left_cm 300 with a 600 mm gap and a
                            ' 2070 mm wide unit, the first new unit goes to 3000 − 2670 = 330 mm.
                            x_links = CInt(einheit.Left_cm * 10 - i * spaltenabstand_mm - i * einheit_links.Width_cm * 10)
                            y_links = CInt(einheit.Top_cm * 10)
                            ' Roof point size 0 is passed here, unlike in platziereModule, so
                            ' PositionInMM is not reduced by it.
                            einheit_links = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit_links, x_links, y_links, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
                            fuege_Einheit_und_Module_hinzu(einheit_links, re)
                        Next

                    Case Galnelio.Typ.Richtung.RECHTS
                        For i As Integer = 1 To p_anZahlAnzubauenderModule
                            einheit_rechts = Me.getEinheit(re, False)
                            ' The offset is i times (gap + unit width) from the selected unit's
                            ' left edge in mm: from Left_cm 300 with a 600 mm gap and 2070 mm
                            ' width, the first unit goes to 3000 + 600 + 2070 = 5670 and the
                            ' second to 8340.
                            x_rechts = CInt(einheit.Left_cm * 10 + i * spaltenabstand_mm + i * einheit_rechts.Width_cm * 10)
                            y_rechts = CInt(einheit.Top_cm * 10)
                            einheit_rechts = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit_rechts, x_rechts, y_rechts, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
                            fuege_Einheit_und_Module_hinzu(einheit_rechts, re)
                        Next

                    Case Galnelio.Typ.Richtung.OBEN
                        For i As Integer = 1 To p_anZahlAnzubauenderModule
                            einheit_oben = Me.getEinheit(re, False)
                            x_oben = CInt(einheit.Left_cm * 10)
                            ' Vertical neighbours use the 20 mm row gap and the unit height while
                            ' keeping Left_cm, so stacked units stay in the same column.
                            y_oben = CInt(einheit.Top_cm * 10 - i * reihenabstand_mm - i * einheit_oben.Height_cm * 10)
                            einheit_oben = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit_oben, x_oben, y_oben, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
                            fuege_Einheit_und_Module_hinzu(einheit_oben, re)
                        Next

                    Case Galnelio.Typ.Richtung.UNTEN
                        For i As Integer = 1 To p_anZahlAnzubauenderModule
                            einheit_unten = Me.getEinheit(re, False)
                            x_unten = CInt(einheit.Left_cm * 10)
                            y_unten = CInt(einheit.Top_cm * 10 + i * reihenabstand_mm + i * einheit_unten.Height_cm * 10)
                            einheit_unten = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit_unten, x_unten, y_unten, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
                            fuege_Einheit_und_Module_hinzu(einheit_unten, re)
                        Next
                End Select
            Next 'einheit

            ' Once all units and directions are done, the roof is refreshed, the project monitor
            ' updated and the scale reset to 1; the method reports True however many units fit.
            re.UpdateRoof()
            re.UpdateProjektMonitor12(True, False, False)
            re.RoofScale(1)

            Return True
        End Function

        ''' <summary>
        ''' Portrait takes the module width projected by the cosine of Aufstaenderungswinkel_Grad,
        ''' flat takes the plain length. A 1000 mm width at 10° gives about 0.9848 m.
        ''' </summary>
        Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            If p_Hochkant Then
                Dim winkel_Grad As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
                Return CDec(CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel_Grad * Math.PI / 180))
            End If
            Return Me.Modul.Laenge_mm / 1000
        End Function

        ''' <summary>
        ''' The reverse of getModulHoehe_m: flat projects the width, portrait uses the plain length.
        ''' getEinheit always asks for flat, so a 1000 × 1700 mm module yields a 985 × 1700 mm
        ''' footprint after rounding.
        ''' </summary>
        Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            If p_Hochkant Then
                Return Me.Modul.Laenge_mm / 1000
            End If
            Dim winkel_Grad As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
            Return CDec(CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel_Grad * Math.PI / 180))
        End Function

        ''' <summary>
        ''' erzeugt eine Einheit aus zwei gegeneinander geneigten Modulen (Ost und West)
        ''' </summary>
        Public Function getEinheit(ByVal re As Galnelio.Dachzeichnung.RoofElemente, ByVal mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            ' Always builds flat, and the sizes are rounded to whole millimetres before both
            ' modules are created at unit-local positions.
            Dim hochkant As Boolean = False
            Dim modulSize_mm As New System.Drawing.Size(CInt(Me.getModulBreite_m(hochkant) * 1000), CInt(Me.getModulHoehe_m(hochkant) * 1000))

            Dim positionLinks_mm As New System.Drawing.Point(0, 0)
            Dim modulLinks As Galnelio.Dachzeichnung.Controls.PVModul = CType(Me.erzeugeModulAnLocationUndPosition(re, hochkant, positionLinks_mm, modulSize_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
            ' The left module faces 270° and the right one 90°, both tilted by
            ' Aufstaenderungswinkel_Grad; korrigiere_Positionen_und_Ausrichtung_der_PV_Module
            ' later turns both by the same amount on roofs that are not roof-parallel.
            modulLinks.Ausrichtung_Grad = 270
            modulLinks.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

            ' The right module starts after the left one's width plus the 0.1 m gap, e.g. 985 +
            ' 100 = 1085 mm.
            Dim positionRechts_mm As New System.Drawing.Point(CInt(modulLinks.sizeInMM.Width + Me.AbstandZwischenModulen_m * 1000), 0)
            Dim modulRechts As Galnelio.Dachzeichnung.Controls.PVModul = CType(Me.erzeugeModulAnLocationUndPosition(re, hochkant, positionRechts_mm, modulSize_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
            modulRechts.Ausrichtung_Grad = 90
            modulRechts.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

            ' Both modules form a single row, and the unit receives that row both as its module
            ' list and as the only entry of its row list.
            Dim modulReihe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(New Galnelio.Dachzeichnung.Controls.PVModul() {modulLinks, modulRechts})
            Dim modulReihen As New List(Of System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
            modulReihen.Add(modulReihe)

            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Nothing
            einheit = New GeneratorEinheitControl(modulReihe, modulReihen)
            Return einheit
        End Function

        ''' <summary>
        ''' einheit_wird_nicht_blockiert returns True, so the result is that of
        ''' einheit_passt_aufsDach.
        ''' </summary>
        Private Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean
            If Not einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) OrElse Not einheit_wird_nicht_blockiert(einheit, re) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Checks each module with the roof element's ModulPasst against its free virtual region
        ''' and its valid real region, both fetched again for every module; the first module that
        ''' fails makes the whole unit fail.
        ''' </summary>
        Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean
            Dim pvM As Galnelio.Dachzeichnung.Controls.PVModul
            Dim passt As Boolean = True

            For Each pvM In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pvM, CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual(), CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(0D, False)) Then
                    passt = False
                    Exit For
                End If
            Next

            Return passt
        End Function

        Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean
            Return True
        End Function

#End Region 'Überschreibungen

#Region "Kopieren, Serialisierung und Vergleich"

        ''' <summary>
        ''' Builds the copy through the constructor that takes an existing rack system.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New FlexOstWestAufstaenderung(Me)
        End Function

        ''' <summary>
        ''' Handles one element per call, chosen by its local name; every name it does not know goes
        ''' to the base class, whose result is returned. A malformed value makes XmlConvert throw,
        ''' and nothing here catches it.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Element_163362"
                    m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString())
                Case "Element_1000"
                    ' The rail type is created from the assembly-qualified name written by
                    ' WriteXml, using its parameterless constructor, and then reads its own settings
                    ' from the element. An unknown name or a type that is not a Schienentyp leaves
                    ' the current rail type unchanged, and the element is skipped.
                    Dim typName As String = p_reader.GetAttribute("Attribut_2228")
                    Dim typ As System.Type = System.Type.GetType(typName)
                    If typ IsNot Nothing AndAlso GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(typ) Then
                        Dim schiene As LANDANEX.Typ.Schienentyp = CType(typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Typ.Schienentyp)
                        Me.Schienentyp = schiene
                        schiene.ReadXml(p_reader)
                    Else
                        p_reader.Skip()
                    End If
                Case "Element_274400"
                    m_BreiteRevisionsgang_mm = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_472584"
                    m_HangabtriebskraftVernachlaessigbar = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Element_472656"
                    m_Wiederkehrintervall = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_472698"
                    m_Topograhiebeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_472736"
                    m_Haftreibungsbeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_472778"
                    m_Referenzstaudruck = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_472816"
                    m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Element_472902"
                    m_BasiswindgeschwindigkeitenWz1u2Gemittelt = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Element_472986"
                    m_Richtungsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473020"
                    m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473120"
                    m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473230"
                    m_LiegtSignifikanterGelaendeeinflussVor = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Element_473308"
                    m_Gelaendefaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473340"
                    m_GelaendeKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473412"
                    m_Rauigkeitsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473448"
                    m_RauigkeitsKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473524"
                    m_Turbulenzintensitaet = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "Element_473568"
                    m_TurbulenzKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' The base class writes first, then the rail type with its assembly-qualified name so
        ''' ReadXmlSelect can recreate the exact type, then every field as its own element;
        ''' ReadXmlSelect matches by element name, not by position.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)

            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement("Element_1000")
                writer.WriteAttributeString("Attribut_2228", Me.Schienentyp.GetType().AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' XmlConvert writes numbers in invariant culture and booleans as lowercase true or
            ' false, so a saved file loads the same under any regional setting.
            writer.WriteElementString("Element_163362", XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
            writer.WriteElementString("Element_274400", XmlConvert.ToString(m_BreiteRevisionsgang_mm))
            writer.WriteElementString("Element_472584", XmlConvert.ToString(m_HangabtriebskraftVernachlaessigbar))
            writer.WriteElementString("Element_472656", XmlConvert.ToString(m_Wiederkehrintervall))
            writer.WriteElementString("Element_472698", XmlConvert.ToString(m_Topograhiebeiwert))
            writer.WriteElementString("Element_472736", XmlConvert.ToString(m_Haftreibungsbeiwert))
            writer.WriteElementString("Element_472778", XmlConvert.ToString(m_Referenzstaudruck))
            writer.WriteElementString("Element_472816", XmlConvert.ToString(m_StandortWeniger10kmVonGrenzeWz1u2Entfernt))
            writer.WriteElementString("Element_472902", XmlConvert.ToString(m_BasiswindgeschwindigkeitenWz1u2Gemittelt))
            writer.WriteElementString("Element_472986", XmlConvert.ToString(m_Richtungsfaktor))
            writer.WriteElementString("Element_473020", XmlConvert.ToString(m_EntfernungStandortZuNordseeBzwRingkobingFjord_km))
            writer.WriteElementString("Element_473120", XmlConvert.ToString(m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms))
            writer.WriteElementString("Element_473230", XmlConvert.ToString(m_LiegtSignifikanterGelaendeeinflussVor))
            writer.WriteElementString("Element_473308", XmlConvert.ToString(m_Gelaendefaktor))
            writer.WriteElementString("Element_473340", XmlConvert.ToString(m_GelaendeKorrekturfaktorStadtgebiet))
            writer.WriteElementString("Element_473412", XmlConvert.ToString(m_Rauigkeitsfaktor))
            writer.WriteElementString("Element_473448", XmlConvert.ToString(m_RauigkeitsKorrekturfaktorStadtgebiet))
            writer.WriteElementString("Element_473524", XmlConvert.ToString(m_Turbulenzintensitaet))
            writer.WriteElementString("Element_473568", XmlConvert.ToString(m_TurbulenzKorrekturfaktorStadtgebiet))
        End Sub

        ''' <summary>
        ''' Runs the base comparison first; if p1 is not this type, that result decides. Otherwise
        ''' the mounting angle, the sun angle, the aisle width and the rail type must match, with
        ''' the doubles compared exactly, so 600 and 600.0000001 differ.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If Not Basis.Equals(p1, p2) Then Return False

            If Not TypeOf p1 Is FlexOstWestAufstaenderung Then Return True

            Dim gestell1 As FlexOstWestAufstaenderung = CType(p1, FlexOstWestAufstaenderung)
            Dim gestell2 As FlexOstWestAufstaenderung = CType(p2, FlexOstWestAufstaenderung)

            If gestell1.Aufstaenderungswinkel_Grad <> gestell2.Aufstaenderungswinkel_Grad Then Return False
            If gestell1.Sonneneinfallswinkwel_Grad <> gestell2.Sonneneinfallswinkwel_Grad Then Return False
            If gestell1.BreiteRevisionsgang_mm <> gestell2.BreiteRevisionsgang_mm Then Return False

            ' The rail types decide last through their shared Equals, which receives them as they
            ' stand, Nothing included.
            If LANDANEX.Typ.Schienentyp.Equals(gestell1.Schienentyp, gestell2.Schienentyp) Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Forwards with Me as the first argument, so the base check and the type test run on this
        ''' instance's type.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            Return FlexOstWestAufstaenderung.Equals(Me, obj)
        End Function

#End Region

        ' Aus den Aufrufern: der feste Modulreihenabstand in m; ohne Quelle 0, bis die Daten ihn setzen.
        Friend c_Modulreihenabstand As Decimal

    End Class
End Namespace
