' Models a one-dimensional rail mounting system. It derives fixing spacing, overhang, module gaps,
' field limits and fixing density from the rail type's static table and the loads held by the base
' class. It also picks end and middle clamps from the clamp database, builds the bill of materials
' for a roof drawing, and reads, writes and compares its settings. The maximum fixing spacing
' feeds the overhang, which feeds KragarmEindimensional_m, Haken3Kraglaenge_mm and HakenProQm,
' while the middle clamp found for the module sets the horizontal gap. Rail type, wood screw, roof
' construction, trapezoid flag and FixZParameter are kept here, and Schienentyp and FixZParameter
' must be set before the properties that dereference them without a check are read.
Option Explicit On
Option Strict Off
Option Infer Off

Namespace PVscout.Gestellsystem.Calnovia
Partial Public Class FixZ : Inherits BasisGestellCalnovia : Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Leaves every FixZ field at Nothing or False. Spacing, tilt and row-gap properties then fail
    ''' until Schienentyp and FixZParameter are assigned through the setters or ReadXmlSelect.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' FixZ aus Haken, Modul, Lasten, Schiene, Holzschraube, Dachkonstruktion und den FixZ-Parametern.
    ''' Die Optionen der Dachanbindung (Sims, Zwischensims, First, Traufe, Folie, Pappe) und die Zahl der Pfetten gehören zum Aufruf; das System hält keine davon.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean, _
            ByVal p_VerbindetSimsMitDach As Boolean, ByVal p_VerbindetZwischensimsMitDach As Boolean, ByVal p_VerbindetFirstMitDach As Boolean, ByVal p_MitFirstAnpassung As Boolean, _
            ByVal p_ModuleAufFolie As Boolean, ByVal p_ModuleAufPappe As Boolean, ByVal p_VerbindetTraufeMitDach As Boolean, ByVal p_MitTraufenAnpassung As Boolean, _
            ByVal p_Schienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_Holzschraube As Global.Calnovia.Artikel.Schraube, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
            ByVal p_AnzahlPfetten As Decimal, ByVal p_TrapezAktiv As Boolean, ByVal p_AbstandDK_cm As Decimal, ByVal p_FixZParameter As FixZParameter)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
        ' The field is written directly, so the designation mapping in the Schienentyp setter is
        ' not applied to a rail type passed in here.
        m_Schienentyp = p_Schienentyp
        m_Holzschraube = p_Holzschraube
        m_Dachkonstruktion = p_Dachkonstruktion
        m_TrapezAktiv = p_TrapezAktiv
        m_FixZParameter = p_FixZParameter
        ' AbstandDK_cm is set after the base constructor has run; getAuskragung_m reads it to cap
        ' the overhang.
        Me.AbstandDK_cm = p_AbstandDK_cm
    End Sub

    ''' <summary>
    ''' Copies field references, so the copy and the template share the same rail type, screw, roof
    ''' construction and parameter objects; changing one of those objects affects both.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As FixZ)
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Holzschraube = p_Vorlage.m_Holzschraube
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        m_FixZParameter = p_Vorlage.m_FixZParameter
    End Sub


#Region "Fields"

    ''' <summary>
    ''' Rail width reported through SchienenbreiteEindimensional_m.
    ''' </summary>
    Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
    ''' <summary>
    ''' End clamp distance returned by the shadowing EndklemmAbstand_m.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.02D
    ''' <summary>
    ''' Longest allowed rail; MaximaleFelddimension_m also uses it as the field limit in both
    ''' directions.
    ''' </summary>
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    ''' <summary>
    ''' Tolerance returned by Toleranz_m.
    ''' </summary>
    Private Const c_TOLERANZ_M As Decimal = 0D

    Private m_FixZParameter As FixZParameter
    Private m_Schienentyp As Global.Calnovia.Typ.Schienentyp
    Private m_Holzschraube As Global.Calnovia.Artikel.Schraube
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Private m_TrapezAktiv As Boolean

#End Region

#Region "calculate"

    ''' <summary>
    ''' Overhang at a rail end is 40 % of the maximum fixing spacing for the given orientation. When
    ''' AbstandDK_cm exceeds 40, it is capped at two thirds of that distance in metres, rounded to
    ''' two decimals. Example: a 1.2 m spacing gives 0.48 m, and AbstandDK_cm = 60 gives 60 / 3 * 2
    ''' / 100 = 0.4, so 0.4 m is returned. At 40 cm or less the cap does not apply.
    ''' </summary>
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        Dim gMaxAbstand As Double = CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant))
        Dim gAuskragung As Double = gMaxAbstand * 0.4
        If Me.AbstandDK_cm > 40 Then
            gAuskragung = Math.Min(Math.Round(Me.AbstandDK_cm / 3 * 2 / 100, 2), gAuskragung)
        End If

        Return gAuskragung

    End Function

#End Region

#Region "Interface: IEindimensional"

    ''' <summary>
    ''' Interface overload with three arguments; only p_Hochkant is used, and the result equals the
    ''' one-argument spacing property.
    ''' </summary>
    Private ReadOnly Property IEindimensionalesGestellsystem_HorizontalAbstand_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    ''' <summary>
    ''' Gap between neighbouring modules in metres. Without a matching middle clamp the gap is 0.012
    ''' m. On a rafter roof it is the clamp's module gap plus 2 mm, so 20 mm gives 0.022 m. Every
    ''' other roof construction gives 0.01 m. Each call searches the clamp database, twice on the
    ''' rafter path.
    ''' </summary>
    Default Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then
                Return 0.012D
            End If
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return CDec(CDbl(Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm + 2) * 0.001)
            End If
            Return 0.01D
        End Get
    End Property

#End Region

#Region "Eigenschaften"

#Region "Gebaeudegeometrie"

    ''' <summary>
    ''' The field may be as large as one maximum rail length in both width and height, 20 m by 20 m.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim gFelddimension As System.Drawing.SizeF = New System.Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            Return gFelddimension
        End Get
    End Property

    ''' <summary>
    ''' No lower bound on the field size.
    ''' </summary>
    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim gFelddimension As System.Drawing.SizeF = New System.Drawing.SizeF(0, 0)
            Return gFelddimension
        End Get
    End Property

    ''' <summary>
    ''' Tilt angle taken from FixZParameter; it requires FixZParameter to be set.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
        Get
            Return CDec(Me.FixZParameter.Aufstellwinkel())
        End Get
    End Property

    ''' <summary>
    ''' Width is the module width for the orientation, and height is projected onto the roof plane
    ''' by the cosine of the tilt angle. Example: a 1.7 m height at 10° gives 1.7 · 0.9848 ≈ 1.674
    ''' m.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            Dim gAbmessung As System.Drawing.SizeF = New System.Drawing.SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(CDbl(Me.getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180)))
            Return gAbmessung
        End Get
    End Property

#End Region

#Region "Konstruktionsart: Trapez oder normal"

    ''' <summary>
    ''' Stored flag that WriteXml persists, ReadXmlSelect restores and Equals compares.
    ''' </summary>
    Public Property TrapezAktiv() As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(ByVal value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property

#End Region

#Region "Gestellsystem: Prinzipskizze"

#End Region

#Region "Gestellsystem:Verbaute Teile"

    Public Property Schienentyp() As Global.Calnovia.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.Calnovia.Typ.Schienentyp)
            ' Two designations are replaced by the rail type loaded from the rail database for the
            ' listed article number. Any other value, including Nothing, is stored unchanged. The
            ' comparison is a case-sensitive string match on Bezeichnung.
            If value IsNot Nothing AndAlso value.Bezeichnung = "FixZ alt 1" Then
                m_Schienentyp = ModDatenbankCalnovia.getDatabaseSchieneCalnovia("Artikelnummer 1").Schienentyp
            ElseIf value IsNot Nothing AndAlso value.Bezeichnung = "FixZ alt 2" Then
                m_Schienentyp = ModDatenbankCalnovia.getDatabaseSchieneCalnovia("Artikelnummer 2").Schienentyp
            Else
                m_Schienentyp = value
            End If
        End Set
    End Property

    Public Property Holzschraube() As Global.Calnovia.Artikel.Schraube
        Get
            Return m_Holzschraube
        End Get
        Set(ByVal value As Global.Calnovia.Artikel.Schraube)
            m_Holzschraube = value
        End Set
    End Property

    Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property

#End Region

#Region "Parameter"

    ''' <summary>
    ''' Holds the tilt angle, row spacing and the choice of lower rail profile; many properties
    ''' dereference it without a null check.
    ''' </summary>
    Public Property FixZParameter() As FixZParameter
        Get
            Return m_FixZParameter
        End Get
        Set(ByVal value As FixZParameter)
            m_FixZParameter = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so callers holding a BasisGestellCalnovia reference reach the
    ''' base member. Only calls through FixZ or the interface get the 0.02 m constant.
    ''' </summary>
    Public Shadows ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return c_ENDKLEMMABSTAND_M
        End Get
    End Property

#End Region

#End Region

#Region "Haken"

#End Region

#Region "Kragarm Trapez"

#End Region

#Region "KragarmEindimensional_m"

    ''' <summary>
    ''' Pfettendach uses the landscape spacing (Hochkant False), while Sparrendach and every other
    ''' roof construction use the portrait spacing. The overhang is then derived from that spacing
    ''' by getAuskragung_m.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Dim gHochkant As Boolean = True
            Select Case Me.Dachkonstruktion
                Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    gHochkant = True
                Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    gHochkant = False
                Case Else
                    gHochkant = True
            End Select
            Return CDec(Me.getAuskragung_m(gHochkant))
        End Get
    End Property

#End Region

#Region "Kragarm fix"

#End Region

#Region "Kragarmverlaengerung"

#End Region

#Region "Ballast"

#End Region

#Region "Befestigungsmittelabstand"

    ''' <summary>
    ''' Looks up the allowed fixing spacing in the rail type's static table, keyed by roof pitch,
    ''' module height for the orientation, wind pressure and ground snow load. It requires
    ''' Schienentyp to be set.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Dim gMaxEntfernungDK_m As Decimal = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

            Return gMaxEntfernungDK_m
        End Get
    End Property

#End Region

#Region "Maximale_Schienenlänge_m"

    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

#End Region

#Region "Toleranz_m"

    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

#End Region

#Region "Vertikalabstand_m"

    ''' <summary>
    ''' Row gap derived from the parameter's shading distance divided by 1000, for example 20 gives
    ''' 0.02 m; p_Hochkant does not affect the result.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return CDec(Me.FixZParameter.Verschattungsabstand() / 1000)
        End Get
    End Property

#End Region

#Region "Schiene"

    ''' <summary>
    ''' Constant rail width for the one-dimensional layout, independent of the rail type.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return c_SCHIENENBREITEEINDIMENSIONAL
        End Get
    End Property

#End Region

#Region "Schienenkonfiguration, Homogen, Inhomogen"

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Dim gFaktorBreite As Integer = 100
            Dim gFaktorLaenge As Integer = 100
            Dim gHochkant As Boolean = True
            Dim gFaktorHaken As Double = gFaktorLaenge * 2
            ' HorizontalAbstand_m is asked for portrait here, but that property does not depend on
            ' orientation.
            Dim gModulfeldBreite As Double = CDbl(Me.Modul.Breite_mm / 1000 * gFaktorBreite + (Me.HorizontalAbstand_m(gHochkant) * (gFaktorBreite - 1)))
            ' The overhang at each end of a run carries no fixing span, so twice
            ' KragarmEindimensional_m is removed before dividing by the spacing; the + 1 counts
            ' the first fixing of the run.
            Dim gAuflageBreite As Double = gModulfeldBreite - CDbl(2 * Me.KragarmEindimensional_m)
            ' Math.Ceiling rounds the number of spans up, so the spacing never exceeds the maximum.
            Dim gAnzahlHakenModulkante As Integer = CInt(Math.Ceiling(gAuflageBreite / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(gHochkant))) + 1)

            ' Models a field of 100 × 100 modules in portrait. Each row edge is held by two rails,
            ' so there are 200 rail runs. Field length is 100 rows plus 99 row gaps. Example: a 1
            ' m wide module with a 0.012 m gap, 0.48 m overhang and 1.2 m spacing gives a width of
            ' 101.188 m and Ceiling(100.228 / 1.2) + 1 = 85 fixings per run. A 1.7 m module with a 0.02 m
            ' gap gives a length of 171.98 m, so 85 · 200 / (101.188 · 171.98) ≈ 0.977 fixings per
            ' m².
            Return CDec(gAnzahlHakenModulkante * gFaktorHaken / (gModulfeldBreite * CDbl((Me.Modul.Laenge_mm / 1000 + Me.VertikalAbstand_m(gHochkant)) * gFaktorLaenge - Me.VertikalAbstand_m(gHochkant))))
        End Get
    End Property

#End Region

#Region "Trapezprofil_mm"

#End Region

#Region "Modultabelle"

    ''' <summary>
    ''' Returns a new StatischesModulfeldFixZ instance on every call.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New StatischesModulfeldFixZ()
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Walks the clamp database and returns the first end clamp that fits. Framed modules take the
    ''' Rapid or aluminium system depending on RapidKlemmeVerwenden. Modules with any other frame
    ''' type take their system from the rail designation: "FixZ 1.5/2.5" uses Laminat Eco, and the
    ''' five listed FixZ designations accept Laminat Profi B or S. Every branch also requires the
    ''' module thickness to lie within the clamp's minimum and maximum, bounds included, and the
    ''' anodised flag to match. Nothing is returned when no clamp passes or the designation is not
    ''' listed.
    ''' </summary>
    Protected Overrides Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme

        If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                ' The Rapid choice is re-read for each clamp; it does not change during the loop.
                If Me.RapidKlemmeVerwenden Then
                    If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                        Continue For
                    End If
                    If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) Then
                        Continue For
                    End If
                    'Dickenfilter
                    If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                        Continue For
                    End If
                    If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                        Continue For
                    End If
                    If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                        Continue For
                    End If
                    Return gKlemme
                Else
                    If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                        Continue For
                    End If
                    If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) Then
                        Continue For
                    End If
                    'Dickenfilter
                    If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                        Continue For
                    End If
                    If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                        Continue For
                    End If
                    If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                        Continue For
                    End If
                    Return gKlemme
                End If
            Next
        ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 1.5/2.5") Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                    Continue For
                End If
                If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) Then
                    Continue For
                End If
                'Dickenfilter
                If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                    Continue For
                End If
                If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                    Continue For
                End If
                If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                    Continue For
                End If
                Return gKlemme
            Next
        ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 7") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 7/1.5") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 15") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ Variante 4") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ Variante 5") Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                    Continue For
                End If
                ' Either Profi variant is accepted, so database order decides which of B or S is
                ' returned.
                If Not (Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) Then
                    Continue For
                End If
                'Dickenfilter
                If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                    Continue For
                End If
                If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                    Continue For
                End If
                If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                    Continue For
                End If
                Return gKlemme
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same search as getEndKlemme for middle clamps. For framed modules the clamp's grounding flag
    ''' must also equal Erdungsmittelklemme. The laminate branches do not check grounding and return
    ''' the first clamp that passes the other filters.
    ''' </summary>
    Protected Overrides Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme

        If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Me.RapidKlemmeVerwenden Then
                    If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        Continue For
                    End If
                    If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) Then
                        Continue For
                    End If
                    'Dickenfilter
                    If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                        Continue For
                    End If
                    If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                        Continue For
                    End If
                    If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                        Continue For
                    End If
                    ' A clamp that passes every other filter but has the wrong grounding flag is
                    ' skipped; the loop continues to the next clamp instead of returning.
                    If Me.Erdungsmittelklemme AndAlso gKlemme.MitErdung Then
                        Return gKlemme
                    ElseIf Not Me.Erdungsmittelklemme AndAlso Not gKlemme.MitErdung Then
                        Return gKlemme
                    End If
                Else
                    If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        Continue For
                    End If
                    If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) Then
                        Continue For
                    End If
                    'Dickenfilter
                    If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                        Continue For
                    End If
                    If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                        Continue For
                    End If
                    If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                        Continue For
                    End If
                    If Me.Erdungsmittelklemme AndAlso gKlemme.MitErdung Then
                        Return gKlemme
                    ElseIf Not Me.Erdungsmittelklemme AndAlso Not gKlemme.MitErdung Then
                        Return gKlemme
                    End If
                End If
            Next
        ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 1.5/2.5") Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                    Continue For
                End If
                If Not Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) Then
                    Continue For
                End If
                'Dickenfilter
                If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                    Continue For
                End If
                If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                    Continue For
                End If
                If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                    Continue For
                End If
                Return gKlemme
            Next
        ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 7") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 7/1.5") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ 15") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ Variante 4") OrElse String.Equals(Me.Schienentyp.Bezeichnung, "FixZ Variante 5") Then
            For Each gKlemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not Galnelio.Typ.KlemmenArt.Equals(gKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                    Continue For
                End If
                ' As for end clamps, the first Profi B or Profi S clamp in database order wins.
                If Not (Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse Global.Calnovia.Typ.Klemmsystem.Equals(gKlemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) Then
                    Continue For
                End If
                'Dickenfilter
                If p_PVModul.Dicke_mm > gKlemme.MaxModulDicke_mm Then
                    Continue For
                End If
                If p_PVModul.Dicke_mm < gKlemme.MinModulDicke_mm Then
                    Continue For
                End If
                If Me.EloxierteKlemmenVerwenden <> gKlemme.Eloxiert Then
                    Continue For
                End If
                Return gKlemme
            Next
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Portrait mounting is allowed for every roof construction.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Landscape mounting is allowed only up to a module width of 850 mm inclusive; the roof
    ''' construction argument is not used.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            If Me.Modul.Breite_mm > 850 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the copy constructor, so the copy shares the referenced rail type, screw, roof
    ''' construction and parameter objects.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New FixZ(Me)
    End Function

#Region "Datenbankoperationen"

    ''' <summary>
    ''' Handles the elements that WriteXml produces and returns True for them; any other element
    ''' goes to the base class. An element that does not appear leaves the current value unchanged.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Rail"
                ' The attribute holds the assembly-qualified type name written by WriteXml, which
                ' Type.GetType needs to resolve a type outside the calling assembly.
                Dim gName As String = p_reader.GetAttribute("name")
                Dim gType As System.Type = System.Type.GetType(gName)
                ' An unknown type name or a type that does not derive from Schienentyp is traced
                ' and then thrown, ending the read.
                If gType Is Nothing Then
                    Trace.TraceError("Schienentyp nicht gefunden: " & gName & ".")
                    Throw New System.TypeLoadException("Schienentyp nicht gefunden: " & gName & ".")
                ElseIf Not GetType(Global.Calnovia.Typ.Schienentyp).IsAssignableFrom(gType) Then
                    Trace.TraceError("Kein Schienentyp: " & gName & ".")
                    Throw New System.InvalidCastException("Kein Schienentyp: " & gName & ".")
                End If
                ' The instance is created with its parameterless constructor and filled by ReadXml
                ' before it is assigned. The setter's designation mapping therefore sees the
                ' designation that is read.
                Dim gInstance As Global.Calnovia.Typ.Schienentyp = CType(gType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Calnovia.Typ.Schienentyp)
                gInstance.ReadXml(p_reader)
                Me.Schienentyp = gInstance
            Case "Holzschraube"
                ' A new screw is assigned first and then filled from the reader through the
                ' property.
                Me.Holzschraube = New Global.Calnovia.Artikel.Schraube
                Me.Holzschraube.ReadXml(p_reader)
            Case "Dachkonstruktion"
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                Me.Dachkonstruktion.ReadXml(p_reader)
            Case "TrapezAktiv"
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Parameter"
                ' Written to the field directly; the FixZParameter setter does no extra work, so
                ' the effect is the same.
                m_FixZParameter = New FixZParameter
                m_FixZParameter.ReadXml(p_reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Writes the base content first, then one element for each non-Nothing reference field.
    ''' TrapezAktiv is always written. The element names match the cases in ReadXmlSelect, so a
    ''' written object reads back into the same fields.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)
        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement("Rail")
            writer.WriteAttributeString("name", Me.Schienentyp.GetType.AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.Holzschraube IsNot Nothing Then
            writer.WriteStartElement("Holzschraube")
            Me.Holzschraube.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.Dachkonstruktion IsNot Nothing Then
            writer.WriteStartElement("Dachkonstruktion")
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.m_FixZParameter IsNot Nothing Then
            writer.WriteStartElement("Parameter")
            Me.m_FixZParameter.WriteXml(writer)
            writer.WriteEndElement()
        End If
        writer.WriteElementString("TrapezAktiv", System.Xml.XmlConvert.ToString(Me.m_TrapezAktiv))

    End Sub

#End Region

#Region "Gleichheit"

    ''' <summary>
    ''' Runs the base comparison first. When p1 is a FixZ, it also compares rail type, screw, roof
    ''' construction and parameters through each type's shared Equals, and then the trapezoid flag.
    ''' When p1 is not a FixZ, the base comparison alone decides.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        If Not BasisGestellCalnovia.Equals(p1, p2) Then Return False
        If TypeOf p1 Is FixZ Then
            Dim a As FixZ = CType(p1, FixZ)
            Dim b As FixZ = CType(p2, FixZ)
            If Not Global.Calnovia.Typ.Schienentyp.Equals(a.Schienentyp, b.Schienentyp) Then Return False
            If Not Global.Calnovia.Artikel.Schraube.Equals(a.Holzschraube, b.Holzschraube) Then Return False
            If Not Galnelio.Typ.Base.Equals(a.Dachkonstruktion, b.Dachkonstruktion) Then Return False
            If Not PVscout.Gestellsystem.Calnovia.FixZParameter.Equals(a.FixZParameter, b.FixZParameter) Then Return False
            If Not a.TrapezAktiv = b.TrapezAktiv Then Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Delegates to the shared comparison with this instance as the first argument.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function


#End Region

#Region "Stückliste"
    ''' <summary>
    ''' Extends the base bill of materials for the given roof drawing with clamps, cable clips, wood
    ''' screws, and top and lower rails with connectors. The argument must be a Dachzeichnung, and
    ''' its Gestellsystem must be a FixZ.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim gStueckliste As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        gStueckliste = MyBase.getStueckliste(p_Dachzeichung)

        '-----Klemmen Anfang -----
        Dim gDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung
        gDZ = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim gMittelklemmen As Integer = 0
        Dim gEndklemmen As Integer = 0

        ' Each module-carrier or parallel rail needs two end clamps and one middle clamp between
        ' each pair of modules that fit along it. Example: a 5 m rail with 1 m wide modules gives
        ' Floor(5 / 1) − 1 = 4 middle clamps. A rail shorter than one module width adds −1.
        For Each gSchiene As Galnelio.Dachzeichnung.Data.Rail In gDZ.ListeSchienen
            If gSchiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Modultraeger OrElse gSchiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Parallelschiene Then
                gEndklemmen += 2
                gMittelklemmen += Math.Floor(gSchiene.SchienenLaenge_m / (gDZ.PVModul.Breite_mm / 1000)) - 1
            End If
        Next

        ' The clamp totals are handed on together with the module and the drawing ID.
        klemmenHinzufuegen(gStueckliste, gDZ.PVModul, gEndklemmen, gMittelklemmen, gDZ.ID)
        '-----Klemmen Ende -----

        '-----Unterkonstruktion Anfang -----
        If getEndKlemme(gDZ.PVModul) IsNot Nothing AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(getEndKlemme(gDZ.PVModul).KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) Then
            Dim gArtikelnummer As String = "91002193" 'Kabelclip
            gStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, gEndklemmen + gMittelklemmen, 1, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(gArtikelnummer), gDZ.ID))
        End If
        '-----Unterkonstruktion Ende -----

        '-----Holzschrauben Anfang -----
        Dim gModul As Galnelio.Artikel.PVModul
        Dim gGesetzteHaken As Integer
        Dim gHolzschraube As Galnelio.Artikel.Artikel
        gModul = CType(gDZ.PVModul, Galnelio.Artikel.PVModul)

        ' The screw count is derived from the number of hooks set in the drawing. The screw comes
        ' from the drawing's rack system, cast to FixZ, not from this instance.
        gGesetzteHaken = gDZ.getAnzahlGesetzterHaken()
        gHolzschraube = CType(CType(gDZ, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.Gestellsystem.Calnovia.FixZ).Holzschraube
        If Not gHolzschraube Is Nothing Then
            gStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, calcAnzahlHolzschraube(gGesetzteHaken), 1, gHolzschraube, gDZ.ID))
        End If
        '-----Holzschrauben Ende -----

        '-----Schienen und Modul verbinder Anfang -----
        Dim gModulTraeger As New List(Of Galnelio.Dachzeichnung.Data.Rail)
        Dim gModulParallelSchienen As New List(Of Galnelio.Dachzeichnung.Data.Rail)
        ' Rails from getModulTraegerSchienen alternate between the two lists. Example: r1, r2, r3,
        ' r4 give top rails r1 and r3, and lower rails r2 and r4. An odd count leaves the top list
        ' one rail longer.
        Dim gOlBoolean As Boolean = True

        For Each gSchiene As Galnelio.Dachzeichnung.Data.Rail In gDZ.getModulTraegerSchienen()
            If gOlBoolean Then
                gModulTraeger.Add(gSchiene)
                gOlBoolean = False
            Else
                gModulParallelSchienen.Add(gSchiene)
                gOlBoolean = True
            End If
        Next

        ' Top rails are listed with the configured rail type.
        gStueckliste.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(gModulTraeger, gDZ, ModPVscout.getNurStangenware(), Schiene6MeterVerwenden, Schienentyp, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))

        ' Lower rails follow the top profile. If the configured rail type equals the FixZ 7 top
        ' profile, the FixZ 7 bottom profile is used. Otherwise FixZParameter.BenoetigtFixZ1525
        ' chooses between the FixZ 15 bottom profiles 25 and 20.
        Dim gSchienentypStandard = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.FIXZ7_OBEN.ArtikelNummerStange6m).Schienentyp
        If Schienentyp.Equals(gSchienentypStandard) Then
            Dim gSchiene = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.FIXZ7_UNTEN.ArtikelNummerStange6m).Schienentyp
            gStueckliste.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(gModulParallelSchienen, gDZ, ModPVscout.getNurStangenware(), Schiene6MeterVerwenden, gSchiene, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))
        Else
            If Me.FixZParameter.BenoetigtFixZ1525() Then
                Dim gSchiene = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.FIXZ15_UNTEN25.ArtikelNummerStange6m).Schienentyp
                gStueckliste.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(gModulParallelSchienen, gDZ, ModPVscout.getNurStangenware(), Schiene6MeterVerwenden, gSchiene, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))
            Else
                Dim gSchiene = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.FIXZ15_UNTEN20.ArtikelNummerStange6m).Schienentyp
                gStueckliste.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(gModulParallelSchienen, gDZ, ModPVscout.getNurStangenware(), Schiene6MeterVerwenden, gSchiene, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))
            End If
        End If

        ' Frameless modules get one adhesive cable clip per clamp. A frameless module with Laminat
        ' Eco clamps therefore receives both clip items.
        If gModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
            Dim gArtikelnummer As String = "91002194" 'Kabelclip Kleber
            gStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, gEndklemmen + gMittelklemmen, 1, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(gArtikelnummer), gDZ.ID))
        End If

        '-----Schienen und Modul verbinder Ende -----

        Return gStueckliste
    End Function
#End Region

#Region "Klemmen"
    ''' <summary>
    ''' True only when both an end clamp and a middle clamp are found for the current module; each
    ''' check searches the clamp database.
    ''' </summary>
    Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean

        If Me.getEndKlemme(Me.Modul) Is Nothing Then
            Return False
        End If
        If Me.getMittelKlemme(Me.Modul) Is Nothing Then
            Return False
        End If
        Return True
    End Function

#End Region

    ' Aus den Aufrufern: die Kraglänge des dritten Hakens in mm (der Kragarm des Systems).
    Public ReadOnly Property Haken3Kraglaenge_mm As Decimal
        Get
            ' Converts the overhang from metres to millimetres, for example 0.48 m gives 480 mm.
            Return Me.KragarmEindimensional_m * 1000D
        End Get
    End Property

End Class
End Namespace
