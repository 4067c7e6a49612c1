' Describes a tilted, one-dimensional IXRATEC rack that keeps a tilt angle and a sun incidence
' angle on top of the settings held by BasisGestellIXRATEC. The tilt drives the geometry: module
' height is projected by its cosine, the vertical gap fills each row up to 1.8 m, and
' getLaengeRueckblech_m gives the back-plate length. getStueckliste turns the demand list of a
' roof drawing into bill-of-materials items. The interface members return fixed limits and
' spacings. Copy, Equals and the XML read/write carry both angles alongside the base state.
Imports PVscout.Gestellsystem.IXRATEC
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Serialisation
Imports Galnelio.Stueckliste
Imports Galnelio.Typ
Imports System.Xml

Namespace PVscout.Gestellsystem.IXRATEC
Partial Public Class ReJectBaSuedAufstaenderung
    Inherits BasisGestellIXRATEC
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Leaves both angles at 0, so the effective height is the full module height and
    ''' VertikalAbstand_m becomes 1.8 minus that height.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands all shared rack settings to the base constructor and keeps only the two angles here;
    ''' the Integer tilt is widened into the Decimal field.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Holzschraube As Global.IXRATEC.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv)
        m_ReJectBaSuedAufstaenderungsWinkel = p_Aufstaenderungswinkel_Grad
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
    End Sub

    ''' <summary>
    ''' Copies the base state first, then both angles, so Copy yields an equal rack.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As ReJectBaSuedAufstaenderung)
        MyBase.New(p_Vorlage)
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_ReJectBaSuedAufstaenderungsWinkel = p_Vorlage.m_ReJectBaSuedAufstaenderungsWinkel
    End Sub

    ''' <summary>
    ''' Sun incidence angle in degrees; it is stored, serialised and compared, but no calculation in
    ''' this class reads it.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' Tilt in degrees, set only from Integer values, so it always holds a whole number.
    ''' </summary>
    Private m_ReJectBaSuedAufstaenderungsWinkel As Decimal

    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Always the first entry of the rail-type table, whatever this rack's settings are.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Global.IXRATEC.Typ.Schienentyp
        Get
            Return ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp()(0)
        End Get
    End Property

    ''' <summary>
    ''' Row pitch is the gap plus the projected height; for a 1.0 m module at 30° that is 0.934 +
    ''' 0.866 = 1.8 m, so the pitch stays 1.8 m for any tilt. The single-precision step can shift
    ''' the last digits.
    ''' </summary>
    Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal
        Get
            Return CDec(CSng(VertikalAbstand_m(p_Hochkant)) + ModulAbmessungEffektiv_m(p_Hochkant).Height)
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return m_ReJectBaSuedAufstaenderungsWinkel
        End Get
    End Property


#Region " Methods"


    ''' <summary>
    ''' Expects a Dachzeichnung; DirectCast throws for any other object.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        Dim l_Liste As New List(Of IBillOfMaterialsItem)
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim l_Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichnung.BedarfsListe
        ' Without a demand list nothing can be counted, so an empty list is returned.
        If l_Bedarf Is Nothing Then Return l_Liste


        'Schiene quer, Schiene mittenklemme
        getSchienen(l_Liste,
                    l_Bedarf.ListeGrundMontageSchienen, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(ModLanguage.getLanguageStringStatic(374456)),
                    l_Dachzeichnung.ID)

        getSchienen(l_Liste,
                    l_Bedarf.ListeQuerMontageSchienen, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(ModLanguage.getLanguageStringStatic(374526)),
                    l_Dachzeichnung.ID)


        'Schiene tragwerk
        Dim l_SummeTragwerk As Double = 0 'Gesamtlänge der Grundprofile über alle Längemeter
        ' Each item adds Anzahl times Verpackungseinheit, e.g. 4 pieces of 2500 give 10000, which
        ' the division by 1000 below turns into 10 m.
        For Each l_Item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In l_Bedarf.ListeGrundMontageSchienen
            l_SummeTragwerk += Convert.ToDouble(l_Item.Anzahl * l_Item.Verpackungseinheit)
        Next

        Dim l_SummePrimaer As Double = 0 'Gesamtlänge der Primär Profile über alle Längemeter
        For Each l_Item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In l_Bedarf.ListeQuerMontageSchienen
            l_SummePrimaer += Convert.ToDouble(l_Item.Anzahl * l_Item.Verpackungseinheit)
        Next

        'aufständerung
        Dim l_Artikel As Galnelio.Artikel.Artikel = Nothing

        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(375424))
        If l_Artikel IsNot Nothing Then
            ' Quantity 1 with the summed profile length in metres, rounded to three decimals, as
            ' the second amount.
            l_Liste.Add(New BillOfMaterialsItem(-1, 1, System.Math.Round(l_SummeTragwerk / 1000, 3), l_Artikel, l_Dachzeichnung.ID))
        End If
        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(375434))
        If l_Artikel IsNot Nothing Then
            ' Two of this article per support.
            l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlAufstaenderungsStuetzen_St * 2, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(354714))
        If l_Artikel IsNot Nothing Then
            l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlAufstaenderungsStuetzen_St, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(375452))
        If l_Artikel IsNot Nothing Then
            l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlAufstaenderungsStuetzen_St, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        '-----------------------------------------------------------
        'festzustellen ist, wieviele hakensektionen bei längerer Länge als 5m entstehen
        Dim l_Hakenanzahl As Integer = 0
        Dim l_SummeKapitaenRosen As Integer = 0

        For Each l_Item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In l_Bedarf.ListeQuerMontageSchienen
            ' Sections per cross rail are its length over 2500 rounded up, e.g. 6000 gives 3, so
            ' 6000 × 2 pieces add 6 hooks and (3 − 1) × 2 = 4 to the section count.
            Dim l_Anzahl_Haken_pro_Schiene As Integer = Convert.ToInt32(System.Math.Ceiling(l_Item.Verpackungseinheit / 2500))

            l_Hakenanzahl = l_Hakenanzahl + l_Anzahl_Haken_pro_Schiene * l_Item.Anzahl

            l_SummeKapitaenRosen = l_SummeKapitaenRosen + (l_Anzahl_Haken_pro_Schiene - 1) * l_Item.Anzahl
        Next
        'ausgehend von 2500mm Schienen werden mehr Stützen benötigt, als ausgerechnet.
        'deshalb nochmal neu aus der Summe der Profile
        l_SummeKapitaenRosen = l_SummePrimaer / 1000 / 2.5 * 2 * 1.03  'Faktor 1.03 um 3% mehr
        '-----------------------------------------------------------
        'Querschiene 2,5 m
        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(375464))
        If l_Artikel IsNot Nothing Then
            l_Liste.Add(New BillOfMaterialsItem(-1, 1, System.Math.Round(l_SummePrimaer / 1000, 3), l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = getDatabaseArtikelIXRATEC(ModLanguage.getLanguageStringStatic(375476))
        If l_Artikel IsNot Nothing Then
            ' Two per support plus the estimate from the cross-profile length: 25000 gives 25 /
            ' 2.5 × 2 × 1.03 = 20.6. Assigning that to the Integer rounds it to 21, so 10 supports
            ' yield 41 pieces.
            l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlAufstaenderungsStuetzen_St * 2 + l_SummeKapitaenRosen, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        ' Clamp articles are chosen for the current module; when the lookup finds nothing, that
        ' item is left out instead of failing.
        l_Artikel = getDatabaseArtikelIXRATEC(getEndKlemme(Modul))
        If l_Artikel IsNot Nothing Then l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlEndklemmen_St, 1, l_Artikel, l_Dachzeichnung.ID))

        l_Artikel = getDatabaseArtikelIXRATEC(getMittelKlemme(Modul))
        If l_Artikel IsNot Nothing Then l_Liste.Add(New BillOfMaterialsItem(-1, l_Bedarf.AnzahlMittelklemmen_St, 1, l_Artikel, l_Dachzeichnung.ID))
        ' Items are in the order they were appended: rails, support parts, cross rails, then
        ' clamps.
        Return l_Liste

    End Function

#End Region

    ''' <summary>
    ''' Fixed at zero; no end-clamp spacing or hook density is specified for this rack.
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

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            ' 99999 is far beyond any real roof, so cantilever, fixing spacing and rail length
            ' never limit the layout.
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999

        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Rails are taken as 0.1 m wide with a 1 mm tolerance.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001
        End Get
    End Property

    ''' <summary>
    ''' Portrait mounting is never allowed, whatever the roof construction; only landscape is.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Fields range from 0 to 9999 m per side, so field size does not constrain placement.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim l_Size As New SizeF(9999, 9999)
            Return l_Size
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim l_Size As New SizeF(0, 0)
            Return l_Size
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each access builds a new module-field object.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.IXRATEC.Modulfeld.ReJectBaSuedAufstaenderung()
        End Get
    End Property

    ''' <summary>
    ''' Modules in a row sit 1 mm apart.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return 0.001
        End Get
    End Property

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Height is the horizontal projection of the tilted module, e.g. 1.0 m at 30° gives
            ' 0.866 m; width is unchanged.
            Dim l_Size As New SizeF(CSng(getModulBreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant) * Math.Cos(Aufstaenderungswinkel_Grad * Math.PI / 180)))
            Return l_Size
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Dim l_ModulHoehe As Double = getModulHoehe_m(p_Hochkant)
            Try
                ' Fills the row to 1.8 m: 1.8 − cos(30°) × 1.0 = 0.934 m. If anything in the
                ' computation throws, the gap falls back to 0.
                Return CDec(1.8 - Math.Cos(getAlpha(m_ReJectBaSuedAufstaenderungsWinkel)) * l_ModulHoehe)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Degree-to-radian helpers; the result is rounded into Decimal precision before Math functions
    ''' use it.
    ''' </summary>
    Private Shared Function getAlpha(anstellwinkel_grad As Decimal) As Decimal
        Return CDec(anstellwinkel_grad * Math.PI / 180)
    End Function

    Private Shared Function getBeta(neigung_grad As Decimal) As Decimal
        Return CDec(neigung_grad * Math.PI / 180)
    End Function

    Private Shared Function getGamma(einfallwinkel_grad As Decimal) As Decimal
        Return CDec(einfallwinkel_grad * Math.PI / 180)
    End Function

    ''' <summary>
    ''' Projected height times tan(tilt) equals module height times sin(tilt), e.g. 0.866 × 0.577 =
    ''' 0.5 m for a 1.0 m module at 30°, rounded to five decimals.
    ''' </summary>
    Public Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double
        Dim l_Faktor As Double = Math.PI / 180
        Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Aufstaenderungswinkel_Grad * l_Faktor), 5)
    End Function

    Public Overrides Function Copy() As Object
        Return New ReJectBaSuedAufstaenderung(Me)
    End Function

    ''' <summary>
    ''' Consumes the two angle elements and returns True; every other element goes to the base
    ''' class, whose result is returned unchanged.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim localName As String = p_reader.LocalName

        Select Case localName
            Case ModLanguage.getLanguageStringStatic(375492)
                ' ToInt32 parses the text WriteXml produced; the field only ever holds whole
                ' numbers, so the value round-trips.
                m_ReJectBaSuedAufstaenderungsWinkel = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case ModLanguage.getLanguageStringStatic(163362)
                m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The base elements are written first, then the tilt and sun angle under the same
    ''' language-string names that ReadXmlSelect matches.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        writer.WriteElementString(ModLanguage.getLanguageStringStatic(375492), XmlConvert.ToString(m_ReJectBaSuedAufstaenderungsWinkel))
        writer.WriteElementString(ModLanguage.getLanguageStringStatic(163362), XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))

    End Sub

    ''' <summary>
    ''' Base equality must hold first; only when p1 is this rack type are the tilt and sun angle
    ''' also compared, and p2 is then cast to the same type.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean


        Dim l_gestell1 As ReJectBaSuedAufstaenderung
        Dim l_gestell2 As ReJectBaSuedAufstaenderung

        If Not BasisGestellIXRATEC.Equals(p1, p2) Then Return False

        If TypeOf p1 Is ReJectBaSuedAufstaenderung Then
            l_gestell1 = DirectCast(p1, ReJectBaSuedAufstaenderung)
            l_gestell2 = DirectCast(p2, ReJectBaSuedAufstaenderung)

            If l_gestell1.Aufstaenderungswinkel_Grad <> l_gestell2.Aufstaenderungswinkel_Grad Then Return False
            If l_gestell1.Sonneneinfallswinkwel_Grad <> l_gestell2.Sonneneinfallswinkwel_Grad Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Routes instance comparison through the shared two-argument overload with Me as the first
    ''' argument.
    ''' </summary>
    Public Overrides Function [Equals](ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function


End Class
End Namespace
