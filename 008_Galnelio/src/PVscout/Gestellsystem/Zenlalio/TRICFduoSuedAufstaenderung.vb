' Models a tilted, south-facing module rack on top of BasisGestellZenlalio. It stores its own tilt
' angle, row spacing, sun and shading angles and an aluminium-protection flag, and derives the
' projected module depth and the gap between rows from the tilt and the spacing. getStueckliste
' turns a roof drawing's requirement list into parts-list items chosen by tilt, spacing and flag.
' The wind methods look up pressure coefficients per roof zone: 10-degree values directly,
' 18-degree values interpolated 8/15 of the way toward a second table. These coefficients feed the
' ballast, the extra roof load and the contact pressure. Copy, XML read/write and Equals all cover
' the same five local fields, so all four must change together.
Imports System.Math
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports System.Xml
Imports Galnelio

Namespace PVscout.Gestellsystem.Zenlalio
Partial Public Class TRICFduoSuedAufstaenderung : Inherits BasisGestellZenlalio : Implements IEindimensionalesGestellsystem

    ''' <summary>
    ''' The five local fields keep their defaults (0, 0.0, False). The tilt has no setter, so it can
    ''' only come from the full constructor, the copy constructor or ReadXmlSelect. With tilt 0,
    ''' getStueckliste adds neither supports nor cross traverses, and every wind method takes its
    ''' 18-degree branch.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Site, load and module data go to the base, with 0 passed in the position after the clamp
    ''' system. The tilt is kept locally and surfaced through the Aufstaenderungswinkel_Grad
    ''' override. It is an Integer, so the 10 and 18 tests elsewhere only ever compare whole
    ''' degrees.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_Verschattungswickel_Grad As Double, ByVal p_Reihenabstand_m As Double, ByVal p_BautenschutzAlu As Boolean, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, 0, p_Dehnungsfuge)
        m_TRICFduoSuedAufstaenderungsWinkel = p_Aufstaenderungswinkel_Grad
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
        m_Verschattungswickel_Grad = p_Verschattungswickel_Grad
        m_Reihenabstand_m = p_Reihenabstand_m
        m_BautenschutzAlu = p_BautenschutzAlu
    End Sub

    ''' <summary>
    ''' Used by Copy. The base copies its own state first, then the five local values are read
    ''' straight from the template's fields. A new local field must also be copied here, written in
    ''' WriteXml, read in ReadXmlSelect and compared in Equals, or clones and reloaded objects would
    ''' diverge.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As TRICFduoSuedAufstaenderung)
        MyBase.New(p_Vorlage)
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_Verschattungswickel_Grad = p_Vorlage.m_Verschattungswickel_Grad
        m_Reihenabstand_m = p_Vorlage.m_Reihenabstand_m
        m_BautenschutzAlu = p_Vorlage.m_BautenschutzAlu
        m_TRICFduoSuedAufstaenderungsWinkel = p_Vorlage.m_TRICFduoSuedAufstaenderungsWinkel
    End Sub

    ''' <summary>
    ''' Local state on top of the base. All five fields are serialized and compared in Equals; the
    ''' tilt, the row spacing and the aluminium flag drive the geometry, the parts list and the load
    ''' formulas below.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    Private m_Verschattungswickel_Grad As Double
    Private m_Reihenabstand_m As Double
    Private m_BautenschutzAlu As Boolean
    Private m_TRICFduoSuedAufstaenderungsWinkel As Integer

#Region "Properties"

    ''' <summary>
    ''' No range check; the value is stored as given, written to XML under PVG_EINSTRAHLUNGSWINKEL
    ''' and compared in Equals.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    Public Property Verschattungswickel_Grad As Double
        Get
            Return m_Verschattungswickel_Grad
        End Get
        Set(value As Double)
            m_Verschattungswickel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Row spacing in metres, with no validation. It feeds VertikalAbstand_m, the exact-match
    ''' choice of the longitudinal traverse in getStueckliste, and the area divisors in
    ''' getZusaetzlicheDachlast and Flaechenpressung.
    ''' </summary>
    Public Property Reihenabstand_m As Double
        Get
            Return m_Reihenabstand_m
        End Get
        Set(value As Double)
            m_Reihenabstand_m = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses between the standard and the aluminium-protection longitudinal traverse in
    ''' getStueckliste, and is passed to getMyWert in the ballast formula.
    ''' </summary>
    Public Property BautenschutzAlu As Boolean
        Get
            Return m_BautenschutzAlu
        End Get
        Set(value As Boolean)
            m_BautenschutzAlu = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Always the first entry of the Zenlalio rail-type database list, independent of this
    ''' instance's settings; an empty list makes the index throw.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Global.Zenlalio.Typ.Schienentyp
        Get
            Return ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp()(0)
        End Get
    End Property

    ''' <summary>
    ''' The gap between rows plus the projected module depth. Because VertikalAbstand_m is the row
    ''' spacing minus that same depth, the sum comes back to Reihenabstand_m, apart from Single
    ''' rounding in SizeF. Example: spacing 1.74, depth 1.67417 gives gap 0.06583, and the sum is
    ''' 1.74. If the gap falls into its catch and returns 0, only the depth remains.
    ''' </summary>
    Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get

            Return Me.VertikalAbstand_m(p_Hochkant) + ModulAbmessungEffektiv_m(p_Hochkant).Height

        End Get
    End Property

    ''' <summary>
    ''' Widens the stored whole-degree tilt to Decimal. Every tilt-dependent branch in this class
    ''' reads it here and tests for exactly 10 or 18.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return CDec(m_TRICFduoSuedAufstaenderungsWinkel)
        End Get
    End Property

    ''' <summary>
    ''' Builds parts-list items from the drawing's requirement list in this order: supports and a
    ''' cross traverse (tilt 10 or 18 only), a longitudinal traverse (listed row spacings only),
    ''' then end and middle clamps. An article the database does not return is skipped without
    ''' notice, so the list can be shorter than expected. Each item carries the drawing's ID.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim items As New List(Of IBillOfMaterialsItem)
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim benoetigtWerte As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        ' The Object parameter is converted to Dachzeichnung at run time; any other type throws
        ' InvalidCastException here.
        dz = p_Dachzeichung
        benoetigtWerte = dz.BedarfsListe
        ' Nothing can be counted without a requirement list, so an empty list is returned rather
        ' than Nothing.
        If benoetigtWerte Is Nothing Then Return items
        Dim anzahlModule As Integer = dz.getAnzahlModule
        Dim art As Galnelio.Artikel.Artikel = Nothing



        ' Only a tilt of exactly 10 or 18 degrees adds supports and a cross traverse; any other
        ' angle skips both without a message.
        If Me.Aufstaenderungswinkel_Grad = 10 Then

            art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Aufstaenderung_10_Grad)
            ' The support quantity comes from the requirement list's support count.
            If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           benoetigtWerte.AnzahlAufstaenderungsStuetzen_St,
                                                                           1,
                                                                           art,
                                                                           dz.ID))


            ' One long cross traverse per module, counted from the drawing itself rather than from
            ' the requirement list.
            art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.QuerTraverse_TRIC_duo_lang)
            If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           anzahlModule,
                                                                           1,
                                                                           art,
                                                                           dz.ID))

        ElseIf Me.Aufstaenderungswinkel_Grad = 18 Then

            art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Aufstaenderung_18_Grad)
            If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           benoetigtWerte.AnzahlAufstaenderungsStuetzen_St,
                                                                           1,
                                                                           art,
                                                                           dz.ID))
            art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.QuerTraverse_TRIC_duo_lang_18Grad)
            If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           anzahlModule,
                                                                           1,
                                                                           art,
                                                                           dz.ID))
        End If

        ' The row spacing is matched by exact Double equality against five values. A spacing such
        ' as 1.745, or one carrying rounding noise from a calculation, reaches the Else branch,
        ' and no longitudinal traverse is added. Every matched spacing selects from the same pair
        ' of articles; BautenschutzAlu decides which one.
        If Me.Reihenabstand_m = 1.49 OrElse Me.Reihenabstand_m = 1.84 Then
            If BautenschutzAlu = False Then
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_148_176_Standard_160)
            Else
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_m_Baschutz_Aluminium_148_176_Standard_160)
            End If

        ElseIf Me.Reihenabstand_m = 1.74 OrElse Me.Reihenabstand_m = 2.09 Then
            If BautenschutzAlu = False Then
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_148_176_Standard_160)
            Else
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_m_Baschutz_Aluminium_148_176_Standard_160)
            End If

        ElseIf Me.Reihenabstand_m = 2.36 Then
            If BautenschutzAlu = False Then
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_148_176_Standard_160)
            Else
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Laengstraverse_m_Baschutz_Aluminium_148_176_Standard_160)
            End If
        Else
            art = Nothing
        End If

        ' The quantity is the requirement list's count of rail intersection points. art is Nothing
        ' here when the spacing matched none of the listed values.
        If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           benoetigtWerte.AnzahlDerSchnittpunkteDerSchienen,
                                                                           1,
                                                                           art,
                                                                           dz.ID))


        art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(TextArtNr.Dachhaken_VA)
        ' When no clamp system is set, the instance's Klemmsystem is set to ALUMINIUM. This change
        ' stays on the object after the call returns.
        If Klemmsystem Is Nothing Then Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM
        ' End and middle clamps are looked up for the current module; their counts come from the
        ' requirement list.
        art = Me.getEndKlemme(Me.Modul)
        If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           benoetigtWerte.AnzahlEndklemmen_St,
                                                                           1,
                                                                           art,
                                                                           dz.ID))

        art = Me.getMittelKlemme(Me.Modul)
        If art IsNot Nothing Then items.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                           benoetigtWerte.AnzahlMittelklemmen_St,
                                                                           1,
                                                                           art,
                                                                           dz.ID))


        Return items
    End Function

    ''' <summary>
    ''' This and the following IEindimensionalesGestellsystem members return fixed constants that
    ''' depend on neither the module, the orientation nor the loads. Both
    ''' MaximalerBefestigungsMittelabstand overloads ignore every argument.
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
            Return 99999
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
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
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' Portrait mounting is reported impossible for every roof construction, while
    ''' QuermontageMoeglich always reports landscape as possible. The geometry members still compute
    ''' with whatever p_Hochkant they are given.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The field size limits are fixed constants and do not depend on the module or the roof.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New Drawing.SizeF(9999, 9999)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New Drawing.SizeF(0, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Every access creates a new module-field object, so a caller that keeps state on it must hold
    ''' its own reference.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.Zenlalio.Modulfeld.TRICFduoSuedAufstaenderung()

        End Get
    End Property

    ''' <summary>
    ''' The horizontal gap between modules is a fixed 1 mm for both orientations.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' The width stays as given; the height is the module's slope length projected onto the roof by
    ''' the cosine of the tilt. Example: a height of 1.7 m at 10 degrees gives 1.7 * 0.98481 =
    ''' 1.67417 m, and at 18 degrees 1.7 * 0.95106 = 1.61680 m.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            Return New Drawing.SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant) * Cos(Aufstaenderungswinkel_Grad * PI / 180))
        End Get
    End Property

    ''' <summary>
    ''' The row spacing minus the projected module depth. Example: 1.74 - 1.67417 = 0.06583 m. A
    ''' spacing smaller than the depth gives a negative gap, which nothing clamps. If the
    ''' Double-to-Decimal conversion throws, 0 is returned instead.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Dim len As Double = getModulHoehe_m(p_Hochkant)
            Try
                Return CDec(Me.Reihenabstand_m - ModulAbmessungEffektiv_m(p_Hochkant).Height)
            Catch ex As Exception
                Return 0
            End Try

        End Get
    End Property


    ''' <summary>
    ''' The three helpers differ only in name. Each converts degrees to radians (18 becomes
    ''' 0.314159...) and narrows the Double product back to Decimal.
    ''' </summary>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return anstellwinkel_grad * PI / 180
    End Function

    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return neigung_grad * PI / 180
    End Function

    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * PI / 180
    End Function

    ''' <summary>
    ''' The height of the rear panel: the projected depth times the tangent of the tilt, rounded to
    ''' five decimals. Example: 1.67417 * tan(10 degrees) = 1.67417 * 0.17633 = 0.2952.
    ''' </summary>
    Public Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double
        Dim degtorad As Double = PI / 180
        Return Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Tan(Aufstaenderungswinkel_Grad * degtorad), 5)
    End Function

    ''' <summary>
    ''' Required ballast per module: uplift and horizontal load are factored by 1.35, the module and
    ''' rack weights are subtracted, the result is divided by 0.9, and it never drops below the
    ''' minimum ballast. Wind suction comes out negative, so it is negated to act upward.
    ''' </summary>
    Public Function getErfBallastProModul(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim horizontallast As Double
        Dim ballast As Double
        Dim ballast_F_w_k As Double
        Dim mindestballast As Double
        Dim winddruck_kN_pro_m2 As Double

        ballast = 0

        ' The 18-degree suction is computed first and replaced only for a tilt of 10. Any other
        ' tilt therefore uses the 18-degree coefficients, the same choice getWindsog makes. The
        ' Object result converts implicitly to Double.
        winddruck_kN_pro_m2 = getWindsog_18Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        If Aufstaenderungswinkel_Grad = 10 Then
            winddruck_kN_pro_m2 = getWindsog_10Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        End If

        horizontallast = getHorizontallastAufModulUeberall(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        ' Example: suction -0.4223, a horizontal term h/getMyWert of 0.05, module weight 0.2, rack
        ' weight 0.038. This gives (1.35 * 0.4723 - 0.2 - 0.038) / 0.9 = (0.63761 - 0.238) / 0.9 =
        ' 0.44401.
        ballast_F_w_k = (1.35 * (-winddruck_kN_pro_m2 + horizontallast / getMyWert(BautenschutzAlu)) - Me.getModulgewichtskraft_kN - getGestellgewichtskraftProModul) / 0.9
        ' getMindestballast_kg divided by 100 is the lower bound. For instance, 30 gives 0.3, so
        ' the 0.444 above is kept.
        mindestballast = getMindestballast_kg / 100
        ballast = Math.Max(ballast_F_w_k, mindestballast)


        Return ballast

    End Function

    ''' <summary>
    ''' Spreads the per-module ballast over the given number of boxes. The division is done in
    ''' Double, so zero boxes gives Infinity or NaN rather than an exception.
    ''' </summary>
    Public Function getErfBallastProBox(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_AnzahlBoxenGesamt_St As Integer) As Double
        Return getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) / p_AnzahlBoxenGesamt_St
    End Function

    ''' <summary>
    ''' Module weight, rack weight and ballast spread over a strip of (module length + 22 mm) by the
    ''' row spacing. Example: 0.2 + 0.038 + 0.444 = 0.682 over 1.022 * 1.74 = 1.77828 gives 0.38352.
    ''' </summary>
    Public Function getZusaetzlicheDachlast(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim last As Double

        last = (getModulgewichtskraft_kN + getGestellgewichtskraftProModul + getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)) / ((Modul.Laenge_mm / 1000 + 0.022) * Reihenabstand_m)

        Return last
    End Function

    ''' <summary>
    ''' Sums ballast, module weight, rack weight and optional snow per module, then divides by (row
    ''' spacing + 0.13) * 0.1. Example without snow: 0.682 / (1.87 * 0.1) = 0.682 / 0.187 = 3.647.
    ''' </summary>
    Public Function Flaechenpressung(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_inclSchneelast As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim flaechenpressung_kN_pro_qm As Double
        Dim ballast_kN_pro_qm As Double
        Dim modulgewichtskraft_kN_pro_qm As Double
        Dim gestellgewichtskraft_kN_pro_qm As Double
        Dim schneelast_kN_pro_qm As Double

        flaechenpressung_kN_pro_qm = 0

        ballast_kN_pro_qm = getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        Dim modulbreite_m As Double = Modul.Breite_mm / 1000
        modulgewichtskraft_kN_pro_qm = getModulgewichtskraft_kN()
        gestellgewichtskraft_kN_pro_qm = getGestellgewichtskraftProModul()

        ' IIf evaluates both branches, so getSchneelastProModul runs even when snow is excluded;
        ' its result is then discarded and 0 used.
        schneelast_kN_pro_qm = IIf(p_inclSchneelast, getSchneelastProModul, 0)

        flaechenpressung_kN_pro_qm = (ballast_kN_pro_qm + modulgewichtskraft_kN_pro_qm + gestellgewichtskraft_kN_pro_qm + schneelast_kN_pro_qm) / ((Reihenabstand_m + 0.13) * 0.1)

        Return flaechenpressung_kN_pro_qm
    End Function


#Region "Interne Paraneter (Geometrie)"


    ''' <summary>
    ''' The module width plus 22 mm, divided by the box count per module and capped at 1.68 m.
    ''' Example: a width of 1000 mm with 0.60606 boxes gives 1.022 / 0.60606 = 1.6863, so the cap of
    ''' 1.68 applies.
    ''' </summary>
    Private Function getMaximalabstandDerBoxen() As Double
        Return Math.Min(((Modul.Breite_mm + 22) / 1000) / getAnzahlBoxenProModul, 1.68)
    End Function

    ''' <summary>
    ''' The larger of a load-based count (the 10-degree total load / 3.57) and a width-based count
    ''' (width in m / 1.65). Example: 1.02 / 3.57 = 0.2857 against 1.0 / 1.65 = 0.60606 gives
    ''' 0.60606. The result is fractional and not rounded.
    ''' </summary>
    Private Function getAnzahlBoxenProModul() As Double
        Return Math.Max(getGesamtlastProModul_10Grad / 3.57, (Modul.Breite_mm / 1000) / 1.65)
    End Function

    ''' <summary>
    ''' Rear-wall area per module: (width + 22 mm) times 0.32 m. Example: 1.022 * 0.32 = 0.32704 m2.
    ''' </summary>
    Private Function getRueckwandflaecheProModul() As Double
        Return ((Modul.Breite_mm + 22) / 1000) * 0.32
    End Function

    ''' <summary>
    ''' With pi taken as 3.1415, getAnstellwinkelModulSin yields Math.Cos of the tilt (0.98481 at 10
    ''' degrees) and getAnstellwinkelModulCos yields Math.Sin. The wind suction formulas multiply by
    ''' the former.
    ''' </summary>
    Private Function getAnstellwinkelModulSin() As Double
        Return Math.Cos(getAnstellwinkelModul() * 3.1415 / 180)
    End Function

    Private Function getAnstellwinkelModulCos() As Double
        Return Math.Sin(getAnstellwinkelModul() * 3.1415 / 180)
    End Function

    Private Function getAnstellwinkelModul() As Double
        Return Aufstaenderungswinkel_Grad
    End Function

    ''' <summary>
    ''' The rear wall stands at a fixed 75 degrees: its sine is about 0.9659 and its cosine about
    ''' 0.2588, the factor used in both suction formulas.
    ''' </summary>
    Private Function getAnstellwinkelRueckwandSin() As Double
        Return Math.Sin(getAnstellwinkelRueckwand() * 3.1415 / 180)
    End Function

    Private Function getAnstellwinkelRueckwandCos() As Double
        Return Math.Cos(getAnstellwinkelRueckwand() * 3.1415 / 180)
    End Function

    Private Function getAnstellwinkelRueckwand() As Double
        Return 75
    End Function

    ''' <summary>
    ''' Rack weight per module: 0.045 for an 18-degree tilt, 0.038 for any other.
    ''' </summary>
    Private Function getGestellgewichtskraftProModul() As Double
        Return IIf(getAnstellwinkelModul() = 18, 0.045, 0.038)
    End Function

#End Region

#Region "Windlasten"

#Region "Allgemein"

    ''' <summary>
    ''' Dispatches on the tilt. Exactly 10 uses the 10-degree tables; every other value, 0 included,
    ''' uses the interpolated 18-degree ones.
    ''' </summary>
    Public Function getWindsog(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Double

        If Aufstaenderungswinkel_Grad = 10 Then
            Return getWindsog_10Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        Else
            Return getWindsog_18Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        End If

    End Function
#End Region

#Region "10 Grad"

    ''' <summary>
    ''' Module suction is gust pressure x module area x the cosine factor x the instantaneous zone
    ''' coefficient. The rear-wall term (gust pressure x rear area x cos 75 degrees x the pressure
    ''' coefficient) is added to it. Example for Eck with q 0.5 and area 1.7: 0.83708 * -0.55 +
    ''' 0.042322 * 0.9 = -0.46039 + 0.03809 = -0.4223.
    ''' </summary>
    Public Function getWindsog_10Grad(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Object
        Dim dynDruck As Double
        Dim schuessl As Double

        schuessl = 0

        dynDruck = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        schuessl = dynDruck * Modul.Flaeche_qm * getAnstellwinkelModulSin * getSogbeiwertInstatModul_10Grad(p_Bereich) + dynDruck * getRueckwandflaecheProModul * getAnstellwinkelRueckwandCos * getDruckbeiwertInstatRueckwand_10Grad(p_Bereich)


        ' Zones other than Eck are reduced to 80 %. Example for Normal: (0.83708 * -0.3 + 0.042322
        ' * 0.5) * 0.8 = -0.22996 * 0.8 = -0.18397.
        If p_Bereich <> Bereich.Eck Then schuessl *= 0.8


        Return schuessl
    End Function

    ''' <summary>
    ''' Factored load per module: 1.35 x module weight + 1.5 x snow. Example: 1.35 * 0.2 + 1.5 * 0.5
    ''' = 1.02. getAnzahlBoxenProModul divides this by 3.57.
    ''' </summary>
    Public Function getGesamtlastProModul_10Grad() As Double
        Return 1.35 * getModulgewichtskraft_kN + 1.5 * getSchneelastProModul
    End Function

#Region "Module"

    ''' <summary>
    ''' Zone coefficients for 10 degrees. Any Bereich outside the four cases returns 0, which drops
    ''' that term from the suction sum. The values equal those in the _Box tables.
    ''' </summary>
    Private Function getSogbeiwertInstatModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.55
            Case Bereich.Rand : Return -0.41
            Case Bereich.Normal : Return -0.3
            Case Bereich.Stoer : Return -0.35
        End Select

        Return 0
    End Function

    Private Function getSogbeiwertStatModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.42
            Case Bereich.Rand : Return -0.24
            Case Bereich.Normal : Return -0.15
            Case Bereich.Stoer : Return -0.2
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertInstatModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.555
            Case Bereich.Rand : Return 0.45
            Case Bereich.Normal : Return 0.4
            Case Bereich.Stoer : Return 0.45
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertStatModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.35
            Case Bereich.Rand : Return 0.275
            Case Bereich.Normal : Return 0.25
            Case Bereich.Stoer : Return 0.25
        End Select
        Return 0
    End Function

#End Region

#Region "Rückwand"

    ''' <summary>
    ''' Positive rear-wall pressure coefficients. In the suction sum they offset part of the
    ''' negative module suction.
    ''' </summary>
    Private Function getDruckbeiwertInstatRueckwand_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.9
            Case Bereich.Rand : Return 0.6
            Case Bereich.Normal : Return 0.5
            Case Bereich.Stoer : Return 0.5
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertStatRueckwand_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.7
            Case Bereich.Rand : Return 0.5
            Case Bereich.Normal : Return 0.25
            Case Bereich.Stoer : Return 0.25
        End Select
        Return 0
    End Function

#End Region

#Region "Gemitteld"
    ''' <summary>
    ''' Each zone has its own blend of instantaneous and static coefficients: Eck 0.4/0.6, Rand and
    ''' Stoer 1/3 and 2/3, Normal 0.25/0.75. The weights always sum to 1. Example for Eck: 0.4 *
    ''' -0.55 + 0.6 * -0.42 = -0.472.
    ''' </summary>
    Private Function getGemSogbeiwertModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getSogbeiwertInstatModul_10Grad(p_bereich) + 0.6 * getSogbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getSogbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * getSogbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Normal : Return 0.25 * getSogbeiwertInstatModul_10Grad(p_bereich) + 0.75 * getSogbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getSogbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * getSogbeiwertStatModul_10Grad(p_bereich)
        End Select
        Return 0

    End Function
    Private Function getGemDruckbeiwertModul_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getDruckbeiwertInstatModul_10Grad(p_bereich) + 0.6 * getDruckbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getDruckbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * getDruckbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Normal : Return 0.25 * getDruckbeiwertInstatModul_10Grad(p_bereich) + 0.75 * getDruckbeiwertStatModul_10Grad(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getDruckbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * getDruckbeiwertStatModul_10Grad(p_bereich)
        End Select
        Return 0
    End Function

    Private Function getGemDruckbeiwertRueckwand_10Grad(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 0.6 * getDruckbeiwertStatRueckwand_10Grad(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_10Grad(p_bereich)
            Case Bereich.Normal : Return 0.25 * getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 0.75 * getDruckbeiwertStatRueckwand_10Grad(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_10Grad(p_bereich)
        End Select
        Return 0
    End Function

#End Region

#End Region

#Region "18 Grad"
    ''' <summary>
    ''' Same structure as the 10-degree suction, but with interpolated coefficients and a 70 %
    ''' reduction outside Eck. Example for Eck with q 0.5, area 1.7 and cos 18 degrees: 0.80840 *
    ''' -0.73667 + 0.042322 * 0.9 = -0.59553 + 0.03809 = -0.55744.
    ''' </summary>
    Public Function getWindsog_18Grad(p_Bereich As Bereich, p_Groesser10mal10 As Boolean, p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Object
        Dim dynDruck As Double
        Dim schuessl As Double

        schuessl = 0

        dynDruck = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
        schuessl = dynDruck * Modul.Flaeche_qm * getAnstellwinkelModulSin * getSogbeiwertInstatModul_18Grad(p_Bereich) + dynDruck * getRueckwandflaecheProModul * getAnstellwinkelRueckwandCos * getDruckbeiwertInstatRueckwand_18Grad(p_Bereich)

        If p_Bereich <> Bereich.Eck Then schuessl *= 0.7


        Return schuessl
    End Function

    ''' <summary>
    ''' Uses the same formula as getGesamtlastProModul_10Grad; the two give equal results.
    ''' </summary>
    Public Function getGesamtlastProModul() As Double
        Return 1.35 * getModulgewichtskraft_kN + 1.5 * getSchneelastProModul
    End Function

#Region "Module"

    ''' <summary>
    ''' Moves 8/15 of the way from the _Box value to the _ProWerte value. Example for Eck: -0.55 +
    ''' (-0.9 + 0.55) * 8 / 15 = -0.55 - 0.18667 = -0.73667.
    ''' </summary>
    Private Function getSogbeiwertInstatModul_18Grad(p_bereich As Bereich) As Double
        Return getSogbeiwertInstatModul_Box(p_bereich) + (getSogbeiwertInstatModul_ProWerte(p_bereich) - getSogbeiwertInstatModul_Box(p_bereich)) * 8 / 15
    End Function

    Private Function getSogbeiwertStatModul_18Grad(p_bereich As Bereich) As Double
        Return getSogbeiwertStatModul_Box(p_bereich) + (getSogbeiwertStatModul_ProWerte(p_bereich) - getSogbeiwertStatModul_Box(p_bereich)) * 8 / 15
    End Function


#End Region

#Region "Rückwand"

    ''' <summary>
    ''' Example for Rand: 0.6 + (0.9 - 0.6) * 8 / 15 = 0.6 + 0.16 = 0.76. Eck stays at 0.9 because
    ''' both tables hold 0.9 there.
    ''' </summary>
    Private Function getDruckbeiwertInstatRueckwand_18Grad(p_bereich As Bereich) As Double
        Return getDruckbeiwertInstatRueckwand_Box(p_bereich) + (getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) - getDruckbeiwertInstatRueckwand_Box(p_bereich)) * 8 / 15
    End Function

    Private Function getDruckbeiwertStatRueckwand_18Grad(p_bereich As Bereich) As Double
        Return getDruckbeiwertStatRueckwand_Box(p_bereich) + (getDruckbeiwertStatRueckwand_ProWerte(p_bereich) - getDruckbeiwertStatRueckwand_Box(p_bereich)) * 8 / 15
    End Function


#End Region

#Region "Gemitteld"
    ''' <summary>
    ''' Interpolates the already blended coefficients, so the zone weights are applied to each table
    ''' before the 8/15 step.
    ''' </summary>
    Private Function getGemSogbeiwertModul_18Grad(p_bereich As Bereich) As Double
        Return getGemSogbeiwertModul_Box(p_bereich) + (getGemSogbeiwertModul_ProWerte(p_bereich) - getGemSogbeiwertModul_Box(p_bereich)) * 8 / 15
    End Function


    Private Function getGemDruckbeiwertRueckwand_18Grad(p_bereich As Bereich) As Double
        Return getGemDruckbeiwertRueckwand_Box(p_bereich) + (getGemDruckbeiwertRueckwand_ProWerte(p_bereich) - getGemDruckbeiwertRueckwand_Box(p_bereich)) * 8 / 15
    End Function
#End Region

#Region "Reibbeiwert"
    ''' <summary>
    ''' The base friction coefficient moved 8/15 of the way toward 0.034. Example: a base of 0.02
    ''' gives 0.02 + 0.014 * 0.53333 = 0.02747.
    ''' </summary>
    Private Function getReibbeiwertGesamterBereich_18Grad() As Double
        Return getReibbeiwertGesamterBereich_Box() + (getReibbeiwertGesamterBereich_proWerte() - getReibbeiwertGesamterBereich_Box()) * 8 / 15
    End Function

#End Region

#End Region

#Region "Interpolation 10 und 18 Grad auf Boxen bezogen"

#Region "Module (Wellblech Module)"

    ''' <summary>
    ''' The lower end of the 10-to-18-degree interpolation; its numbers equal the 10-degree tables
    ''' above. Unlisted zones return 0.
    ''' </summary>
    Private Function getSogbeiwertInstatModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.55
            Case Bereich.Rand : Return -0.41
            Case Bereich.Normal : Return -0.3
            Case Bereich.Stoer : Return -0.35
        End Select

        Return 0
    End Function

    Private Function getSogbeiwertStatModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.42
            Case Bereich.Rand : Return -0.24
            Case Bereich.Normal : Return -0.15
            Case Bereich.Stoer : Return -0.2
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertInstatModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.555
            Case Bereich.Rand : Return 0.45
            Case Bereich.Normal : Return 0.4
            Case Bereich.Stoer : Return 0.45
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertStatModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.35
            Case Bereich.Rand : Return 0.275
            Case Bereich.Normal : Return 0.25
            Case Bereich.Stoer : Return 0.25
        End Select
        Return 0
    End Function

#End Region

#Region "Rückwand"

    ''' <summary>
    ''' Rear-wall suction values for the box tables. Unlisted zones return 0.
    ''' </summary>
    Private Function getSogbeiwertInstatRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.9
            Case Bereich.Rand : Return -0.7
            Case Bereich.Normal : Return -0.4
            Case Bereich.Stoer : Return -0.45
        End Select

        Return 0
    End Function

    Private Function getSogbeiwertStatRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.8
            Case Bereich.Rand : Return -0.25
            Case Bereich.Normal : Return -0.15
            Case Bereich.Stoer : Return -0.15
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertInstatRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.9
            Case Bereich.Rand : Return 0.6
            Case Bereich.Normal : Return 0.5
            Case Bereich.Stoer : Return 0.5
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertStatRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.7
            Case Bereich.Rand : Return 0.5
            Case Bereich.Normal : Return 0.25
            Case Bereich.Stoer : Return 0.25
        End Select

        Return 0
    End Function

#End Region

#Region "Gemitteld"
    ''' <summary>
    ''' Uses the same zone weights as the 10-degree blended helpers, applied to the _Box tables.
    ''' </summary>
    Private Function getGemSogbeiwertModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getSogbeiwertInstatModul_Box(p_bereich) + 0.6 * getSogbeiwertStatModul_Box(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getSogbeiwertInstatModul_Box(p_bereich) + 2 / 3 * getSogbeiwertStatModul_Box(p_bereich)
            Case Bereich.Normal : Return 0.25 * getSogbeiwertInstatModul_Box(p_bereich) + 0.75 * getSogbeiwertStatModul_Box(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getSogbeiwertInstatModul_Box(p_bereich) + 2 / 3 * getSogbeiwertStatModul_Box(p_bereich)
        End Select

        Return 0

    End Function

    Private Function getGemDruckbeiwertModul_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getDruckbeiwertInstatModul_Box(p_bereich) + 0.6 * getDruckbeiwertStatModul_Box(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getDruckbeiwertInstatModul_Box(p_bereich) + 2 / 3 * getDruckbeiwertStatModul_Box(p_bereich)
            Case Bereich.Normal : Return 0.25 * getDruckbeiwertInstatModul_Box(p_bereich) + 0.75 * getDruckbeiwertStatModul_Box(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getDruckbeiwertInstatModul_Box(p_bereich) + 2 / 3 * getDruckbeiwertStatModul_Box(p_bereich)
        End Select
        Return 0
    End Function

    Private Function getGemSogbeiwertRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getSogbeiwertInstatRueckwand_Box(p_bereich) + 0.6 * getSogbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getSogbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * getSogbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Normal : Return 0.25 * getSogbeiwertInstatRueckwand_Box(p_bereich) + 0.75 * getSogbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getSogbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * getSogbeiwertStatRueckwand_Box(p_bereich)
        End Select
        Return 0
    End Function

    Private Function getGemDruckbeiwertRueckwand_Box(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getDruckbeiwertInstatRueckwand_Box(p_bereich) + 0.6 * getDruckbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getDruckbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Normal : Return 0.25 * getDruckbeiwertInstatRueckwand_Box(p_bereich) + 0.75 * getDruckbeiwertStatRueckwand_Box(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getDruckbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_Box(p_bereich)
        End Select
        Return 0
    End Function

#End Region

#Region "Reibbeiwert"
    ''' <summary>
    ''' Passes the base class's friction coefficient through unchanged; the 10-degree horizontal
    ''' load uses it directly.
    ''' </summary>
    Private Function getReibbeiwertGesamterBereich_Box() As Double
        Return MyBase.getReibbeiwertGesamterBereich
    End Function
#End Region

#End Region

#Region "Proz-Werte-Berechnung"
#Region "Module (Wellblech Module)"
    ''' <summary>
    ''' The upper end of the 8/15 interpolation. Eck and Rand share -0.9 for instantaneous suction.
    ''' </summary>
    Private Function getSogbeiwertInstatModul_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.9
            Case Bereich.Rand : Return -0.9
            Case Bereich.Normal : Return -0.36
            Case Bereich.Stoer : Return -0.5
        End Select
        Return 0
    End Function

    Private Function getSogbeiwertStatModul_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return -0.6
            Case Bereich.Rand : Return -0.3
            Case Bereich.Normal : Return -0.1
            Case Bereich.Stoer : Return -0.15
        End Select
        Return 0
    End Function

#End Region

#Region "Rückwand"

    ''' <summary>
    ''' Eck and Rand share one Case and both give 0.9.
    ''' </summary>
    Private Function getDruckbeiwertInstatRueckwand_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck, Bereich.Rand : Return 0.9
            Case Bereich.Normal : Return 0.5
            Case Bereich.Stoer : Return 0.6
        End Select
        Return 0
    End Function

    Private Function getDruckbeiwertStatRueckwand_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.7
            Case Bereich.Rand : Return 0.55
            Case Bereich.Normal : Return 0.25
            Case Bereich.Stoer : Return 0.3
        End Select

        Return 0
    End Function

#End Region

#Region "Gemitteld"

    ''' <summary>
    ''' Uses the same zone weights as the other blended helpers, applied to the _ProWerte tables.
    ''' </summary>
    Private Function getGemSogbeiwertModul_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getSogbeiwertInstatModul_ProWerte(p_bereich) + 0.6 * getSogbeiwertStatModul_ProWerte(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getSogbeiwertInstatModul_ProWerte(p_bereich) + 2 / 3 * getSogbeiwertStatModul_ProWerte(p_bereich)
            Case Bereich.Normal : Return 0.25 * getSogbeiwertInstatModul_ProWerte(p_bereich) + 0.75 * getSogbeiwertStatModul_ProWerte(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getSogbeiwertInstatModul_ProWerte(p_bereich) + 2 / 3 * getSogbeiwertStatModul_ProWerte(p_bereich)
        End Select
        Return 0
    End Function

    Private Function getGemDruckbeiwertRueckwand_ProWerte(p_bereich As Bereich) As Double
        Select Case p_bereich
            Case Bereich.Eck : Return 0.4 * getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 0.6 * getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
            Case Bereich.Rand : Return 1 / 3 * getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
            Case Bereich.Normal : Return 0.25 * getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 0.75 * getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
            Case Bereich.Stoer : Return 1 / 3 * getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 2 / 3 * getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
        End Select
        Return 0
    End Function


#End Region

#End Region

#Region "Reibbeiwert"
    ''' <summary>
    ''' The fixed friction coefficient that the 18-degree value is interpolated toward.
    ''' </summary>
    Private Function getReibbeiwertGesamterBereich_proWerte() As Double
        Return 0.034
    End Function
#End Region

    ''' <summary>
    ''' Horizontal load per module: gust pressure x module area x friction coefficient. The
    ''' 18-degree tilt uses the interpolated coefficient; every other tilt uses the base value.
    ''' Example: 0.5 * 1.7 * 0.02747 = 0.02335.
    ''' </summary>
    Public Overrides Function getHorizontallastAufModulUeberall(p_GebaeudeHoehe As Double, p_Windlastzone As Standort.Typ.Windlastzone, p_Gelaendekategorie As Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Standort.Typ.GelaendekategorieVerfeinerung) As Double
        Dim dachlast As Double

        If getAnstellwinkelModul() = 18 Then
            dachlast = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) * Modul.Flaeche_qm * getReibbeiwertGesamterBereich_18Grad()
        Else
            dachlast = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) * Modul.Flaeche_qm * getReibbeiwertGesamterBereich_Box()
        End If
        Return dachlast
    End Function

#End Region

#Region "Serialisation"

    ''' <summary>
    ''' Deep-copies through the copy constructor, so the clone carries the five local fields as well
    ''' as the base state.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New TRICFduoSuedAufstaenderung(Me)
    End Function

    ''' <summary>
    ''' ReadElementString consumes the matched element and moves the reader on. Element names not
    ''' listed here go to the base, whose answer is returned. Each name must equal the one WriteXml
    ''' writes, or the value is silently left at its default on load.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case TextArtNr.PVG_AUFSTAENDERUNGSWINKEL : m_TRICFduoSuedAufstaenderungsWinkel = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case TextArtNr.PVG_EINSTRAHLUNGSWINKEL : m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case TextArtNr.PVG_WICKEL : m_Verschattungswickel_Grad = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case TextArtNr.PVG_REIHENABSTAND : m_Reihenabstand_m = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case TextArtNr.PVG_BAUTENSCHUTZ : m_BautenschutzAlu = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The base elements come first, then the five local ones. XmlConvert uses the invariant XML
    ''' formats, so the values read back unchanged by ReadXmlSelect on any culture.
    ''' </summary>
    Public Overrides Sub WriteXml(writer As XmlWriter)
        MyBase.WriteXml(writer)

        writer.WriteElementString(TextArtNr.PVG_AUFSTAENDERUNGSWINKEL, XmlConvert.ToString(m_TRICFduoSuedAufstaenderungsWinkel))
        writer.WriteElementString(TextArtNr.PVG_EINSTRAHLUNGSWINKEL, XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString(TextArtNr.PVG_WICKEL, XmlConvert.ToString(m_Verschattungswickel_Grad))
        writer.WriteElementString(TextArtNr.PVG_REIHENABSTAND, XmlConvert.ToString(m_Reihenabstand_m))
        writer.WriteElementString(TextArtNr.PVG_BAUTENSCHUTZ, XmlConvert.ToString(m_BautenschutzAlu))

    End Sub

#End Region


    ''' <summary>
    ''' The base comparison runs first. When p1 is this type, the tilt, both angles, the row spacing
    ''' and the flag must also match; the Doubles are compared exactly.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If BasisGestellZenlalio.Equals(p1, p2) = False Then Return False

        ' When p1 is not this type, only the base comparison decides the result.
        If TypeOf (p1) Is TRICFduoSuedAufstaenderung Then
            Dim obj1 As TRICFduoSuedAufstaenderung = DirectCast(p1, TRICFduoSuedAufstaenderung)
            Dim obj2 As TRICFduoSuedAufstaenderung = DirectCast(p2, TRICFduoSuedAufstaenderung)

            If obj1.Aufstaenderungswinkel_Grad <> obj2.Aufstaenderungswinkel_Grad Then Return False
            If obj1.Sonneneinfallswinkwel_Grad <> obj2.Sonneneinfallswinkwel_Grad Then Return False
            If obj1.Verschattungswickel_Grad <> obj2.Verschattungswickel_Grad Then Return False
            If obj1.Reihenabstand_m <> obj2.Reihenabstand_m Then Return False
            If obj1.BautenschutzAlu <> obj2.BautenschutzAlu Then Return False
            Return True
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resolves to the shared two-argument Equals with this instance as p1, so the local fields are
    ''' always compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

End Class
End Namespace
