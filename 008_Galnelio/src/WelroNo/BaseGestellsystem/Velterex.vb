' Holds the settings of one PV module mounting system for a roof drawing. These cover site
' refinements, rail and clamp choices, a roof-hook object, sheet-metal data and eight raw
' dimensions a_m to h_m, each in a private field behind a property, with a second set of
' form-named properties reading the same fields. WriteXml emits these fields as child elements
' named by the c_XML_ constants, and ReadXml dispatches on those names to fill them back in;
' nested objects go through their own ReadXml and WriteXml. Equals compares the fields declared
' here one by one, while the copy constructor behind Clone copies every field of this class and
' its bases by reflection. The shared getMetaSoleTyp picks a sole variant from roof covering,
' material quality and sheet thickness, and the module-gap methods derive 20 or 24 mm from clamp
' type and system kind, or a shading length when a module is given.
Imports Velterex.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports System.Xml
Imports Galnelio.Lastberechnung
Imports Galnelio.Interface.Statik

Namespace PVscout.BaseGestellsystem
''' <summary>
''' Dachzeichnung.BaseGestellsystem für Gestellsystem Velterex.
''' </summary>
Partial Public Class Velterex
    Inherits WelroNo.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

    #Region "Die Werte unter den Namen der Maske"
    ''' <summary>Die Systemart auf dem Dach (Console, Metasole, Variosole).</summary>
    Public Property GestellsystemArtAufDach() As Ixdalio.Typ.GestellsystemArt
        Get
            ' This form-named property and Gestellsystemart both read and write
            ' m_GestellsystemArt, so a value set under either name is seen under both. The same
            ' holds for every alias down to Kantenschutz, each mapping onto the property named in
            ' its summary.
            Return Me.Gestellsystemart
        End Get
        Set(ByVal value As Ixdalio.Typ.GestellsystemArt)
            Me.Gestellsystemart = value
        End Set
    End Property

    ''' <summary>Wie VerfeinerungSchneelast.</summary>
    Public Property SchneelastzoneVerfeinerung() As Galnelio.Standort.Typ.SchneelastzoneVerfeinerung
        Get
            Return Me.VerfeinerungSchneelast
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.SchneelastzoneVerfeinerung)
            Me.VerfeinerungSchneelast = value
        End Set
    End Property

    ''' <summary>Wie VerfeinerungGelaendekategorie.</summary>
    Public Property GelaendekategorieVerfeinerung() As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
        Get
            Return Me.VerfeinerungGelaendekategorie
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
            Me.VerfeinerungGelaendekategorie = value
        End Set
    End Property

    ''' <summary>Wie Topographie.</summary>
    Public Property StandortTopologie() As Galnelio.Standort.Typ.Topologie
        Get
            Return Me.Topographie
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.Topologie)
            Me.Topographie = value
        End Set
    End Property

    ''' <summary>Wie SchienenKlemmFarbe.</summary>
    Public Property Schienenfarbe() As Galnelio.Typ.Farbe
        Get
            Return Me.SchienenKlemmFarbe
        End Get
        Set(ByVal value As Galnelio.Typ.Farbe)
            Me.SchienenKlemmFarbe = value
        End Set
    End Property

    ''' <summary>Wie KreuzSchienensystem.</summary>
    Public Property Kreuzverbund() As Boolean
        Get
            Return Me.KreuzSchienensystem
        End Get
        Set(ByVal value As Boolean)
            ' Setting Kreuzverbund changes AnzahlSchienenLagen at once, because that count is
            ' computed from this flag on every read.
            Me.KreuzSchienensystem = value
        End Set
    End Property

    ''' <summary>Wie SchieneKlemmeTyp.</summary>
    Public Property SchienenKlemmenTyp() As Global.Velterex.Typ.SchienenKlemmenTyp
        Get
            Return Me.SchieneKlemmeTyp
        End Get
        Set(ByVal value As Global.Velterex.Typ.SchienenKlemmenTyp)
            Me.SchieneKlemmeTyp = value
        End Set
    End Property

    ''' <summary>Wie MaterialUnterkonstruktion.</summary>
    Public Property MaterialDachkonstruktion() As Global.Velterex.Typ.MaterialDachkonstruktion
        Get
            Return Me.MaterialUnterkonstruktion
        End Get
        Set(ByVal value As Global.Velterex.Typ.MaterialDachkonstruktion)
            Me.MaterialUnterkonstruktion = value
        End Set
    End Property

    ''' <summary>Wie Dachhaken.</summary>
    Public Property Dachbefestigung() As Galnelio.Interface.Statik.IDachbefestigung
        Get
            Return Me.Dachhaken
        End Get
        Set(ByVal value As Galnelio.Interface.Statik.IDachbefestigung)
            ' Writes m_Dachhaken through the Dachhaken property; WriteXml later records the
            ' runtime type of whatever object is assigned here, and Equals expects it to be a
            ' Galnelio.Artikel.Artikel.
            Me.Dachhaken = value
        End Set
    End Property

    ''' <summary>Wie Kantenclip.</summary>
    Public Property Kantenschutz() As Boolean
        Get
            Return Me.Kantenclip
        End Get
        Set(ByVal value As Boolean)
            Me.Kantenclip = value
        End Set
    End Property

    ''' <summary>Die Angaben der Maske zu Belegung, Schienen, Produkt und Standort.</summary>
    Public Property Belegung As Object
    ''' <summary>
    ''' These auto-properties, Belegung above included, keep their own hidden backing fields. Equals
    ''' ignores them, WriteXml does not write them and ReadXml does not read them, so a value set
    ''' here is lost on an XML round trip. Only the reflection-based copy constructor carries them
    ''' over to a clone.
    ''' </summary>
    Public Property Schienenteilung As Integer
    Public Property Einfuehrungsschiene As Boolean
    Public Property Geneigt As Boolean
    Public Property Sonderausfuehrung As Boolean
    Public Property Produkt As Galnelio.Artikel.Artikel
    Public Property Laenge_Klemmung1 As Integer
    Public Property Laenge_Klemmung2 As Integer
    Public Property Eigengewicht As Integer
    Public Property Modulausrichtung As Object
    Public Property Ausrichtung As Object
    Public Property Dacheindeckung As Galnelio.Typ.Dacheindeckung
    Public Property Verstaerkung As Boolean
    Public Property Land As Object
    Public Property Standort_Hoehe As Double
    Public Property Standort_Traufhoehe As Double
    Public Property Standort_Dachneigung As Double
    Public Property Standort_Staffelhoehe_hN As Double
    Public Property Standort_GeschlosseneSchneedecke_Welle As Double
    Public Property Standort_Bemessungsschneelast_sAd As Double
    Public Property Standort_Staudruck_q As Double
    Public Property Standort_Gebaeudebreite As Double
    Public Property Standort_Insellage As Boolean
    #End Region



#Region "Konstanten"

    ''' <summary>
    ''' Element names shared by ReadXml and WriteXml, and each must match on both sides. Changing a
    ''' string means files written earlier fall into the Case Else branch of ReadXml, where the
    ''' element is skipped and the field keeps its current value.
    ''' </summary>
    Protected Const c_XML_Dachhaken As String = "Dachhaken"

    Protected Const c_XML_VerfeinerungGelaendekategorie As String = "VerfeinerungGelaendekategorie"
    Protected Const c_XML_VerfeinerungSchneelastzone As String = "VerfeinerungSchneelastzone"
    Protected Const c_XML_Topographie As String = "Topographie"
    ''' <summary>
    ''' This element carries m_hoeheHuVelterex, which is exposed through the property
    ''' HoeheHuRensuol, so element name, field name and property name differ.
    ''' </summary>
    Protected Const c_XML_hoeheHuVelterex As String = "hoeheHuVelterex"
    Protected Const c_XML_a_m As String = "a_m"
    Protected Const c_XML_b_m As String = "b_m"
    Protected Const c_XML_c_m As String = "c_m"
    Protected Const c_XML_d_m As String = "d_m"
    Protected Const c_XML_e_m As String = "e_m"
    Protected Const c_XML_f_m As String = "f_m"
    Protected Const c_XML_g_m As String = "g_m"
    Protected Const c_XML_h_m As String = "h_m"
    Protected Const c_XML_Schnellauslegung As String = "Schnellauslegung"
    Protected Const c_XML_GestellsystemArt As String = "GestellsystemArt"
    Protected Const c_XML_SchienenKlemmFarbe As String = "SchienenKlemmFarbe"
    Protected Const c_XML_KreuzSchienensystem As String = "KreuzSchienensystem"
    Protected Const c_XML_AnzahlWerkzeuge As String = "AnzahlWerkzeuge"
    Protected Const c_XML_modulMontageHochkant As String = "modulMontageHochkant"
    Protected Const c_XML_SchienenZuschnittDeaktivert As String = "SchienenZuschnittDeaktivert"
    Protected Const c_XML_BefestigungsInterval As String = "BefestigungsInterval"
    Protected Const c_XML_SchienenLaenge3200 As String = "SchienenLaenge3200"
    Protected Const c_XML_Kantenclip As String = "Kantenclip"

    Protected Const c_XML_Endkappe As String = "Endkappe"
    Protected Const c_XML_FarbeEndkappe As String = "FarbeEndkappe"

    Protected Const c_XML_MetaSoleTyp As String = "MetaSoleTyp"
    Protected Const c_XML_Winkeltyp As String = "Winkeltyp"
    Protected Const c_XML_MaterialDachkonstruktion As String = "MaterialDachkonstruktion"
    Protected Const c_XML_SchieneKlemmeTyp As String = "SchieneKlemmeTyp"
    Protected Const c_XML_ReduzierteWindlastBerechnung As String = "ReduzierteWindlastBerechnung"
    Protected Const c_XML_Dichtung As String = "Dichtung"
    Protected Const c_XML_HochSickenHoch As String = "HochSickenHoch"
    ''' <summary>
    ''' HochSickenHoch and UnterkonstruktionDicke are parsed with XmlConvert.ToInt32, so content
    ''' such as 1.5 throws FormatException, and the outer Catch then ends the rest of the read.
    ''' </summary>
    Protected Const c_XML_UnterkonstruktionDicke As String = "UnterkonstruktionDicke"

    ''' <summary>
    ''' Serialized as a plain integer and parsed with XmlConvert.ToInt32; non-numeric content aborts
    ''' the remainder of ReadXml.
    ''' </summary>
    Protected Const c_XML_StahlqualitaetInt As String = "StahlqualitaetInt"

    ''' <summary>
    ''' Returned, converted to Single, by all five Abstand..._mm properties below, whatever the
    ''' clamp type, system kind or orientation; the getAbstandPVModule... methods apply their own
    ''' 20/24 rule instead.
    ''' </summary>
    Protected Const c_Modulabstand_mm As Double = 20
    ''' <summary>
    ''' The only non-empty value getMetaSoleTyp can return.
    ''' </summary>
    Protected Const c_METASOLE_ART_NG As String = "NG"

#End Region ' Konstanten

#Region "Felder"

    ''' <summary>
    ''' Protected, so derived classes may assign it directly. Equals treats any non-null value as a
    ''' Galnelio.Artikel.Artikel and compares its Artikelnummer, and WriteXml stores its runtime
    ''' type name so ReadXml can recreate the same implementation.
    ''' </summary>
    Protected m_Dachhaken As Galnelio.Interface.Statik.IDachbefestigung
    Private m_VerfeinerungGelaendekategorie As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
    Private m_Topographie As Galnelio.Standort.Typ.Topologie
    Private m_hoeheHuVelterex As Double
    ''' <summary>
    ''' a_m through h_m are stored, serialized and compared as raw Doubles, with no range or unit
    ''' check anywhere in this class.
    ''' </summary>
    Private m_a_m As Double
    Private m_b_m As Double
    Private m_c_m As Double
    Private m_d_m As Double
    Private m_e_m As Double
    Private m_f_m As Double
    Private m_g_m As Double
    Private m_h_m As Double
    Private m_Schnellauslegung As Boolean
    ''' <summary>
    ''' Compared with METASOLE by both module-gap methods, where a match gives 24 mm.
    ''' </summary>
    Private m_GestellsystemArt As Ixdalio.Typ.GestellsystemArt
    Private m_SchienenKlemmFarbe As Galnelio.Typ.Farbe
    ''' <summary>
    ''' Drives AnzahlSchienenLagen: True yields 2 rail layers, False yields 1.
    ''' </summary>
    Private m_KreuzSchienensystem As Boolean
    Private m_AnzahlWerkzeuge As Integer
    Private m_modulMontageHochkant As Boolean
    Private m_SchienenZuschnittDeaktivert As Boolean
    ''' <summary>
    ''' An Integer with no range check; zero and negative values are stored, compared and serialized
    ''' as given.
    ''' </summary>
    Private m_BefestigungsInterval As Integer
    Private m_SchienenLaenge3200 As Boolean
    Private m_Kantenclip As Boolean

    Private m_Endkappe As Boolean
    Private m_FarbeEndkappe As Galnelio.Typ.Farbe

    ''' <summary>
    ''' Held as free text. getMetaSoleTyp computes a value from roof data but, being Shared, never
    ''' writes this field, so callers must assign the result themselves if they want it kept.
    ''' </summary>
    Private m_MetaSoleTyp As String
    Private m_WinkelTyp As Global.Velterex.Typ.WinkelTyp
    Private m_MaterialUnterkonstruktion As Global.Velterex.Typ.MaterialDachkonstruktion
    Private m_VerfeinerungSchneelast As Galnelio.Standort.Typ.SchneelastzoneVerfeinerung
    ''' <summary>
    ''' VS_PLUS raises both module gaps from 20 to 24 mm and is tested before the system kind.
    ''' </summary>
    Private m_SchieneKlemmeTyp As Global.Velterex.Typ.SchienenKlemmenTyp
    Private m_ReduzierteWindlastBerechnung As Boolean

    ' Dichtung (Das Bauteil unter der Schiene)
    Private m_Dichtung As Galnelio.Artikel.Artikel

    ' Anzahl Sicken hoch
    Private m_HochsickenHoch As Integer
    ' Dicke der Unterkonstruktion
    Private m_UnterkonstruktionDicke As Integer

    Private m_StahlqualitaetInt As Integer

    ''' <summary>
    ''' Stahlqualitaet
    ''' </summary>
    Protected Const c_Stahl_S235 As String = "S235"
    Protected Const c_Stahl_S280GD As String = "S280GD"
    Protected Const c_Stahl_S320GD As String = "S320GD"
    Protected Const c_Stahl_S350GD As String = "S350GD"
    Protected Const c_Alu_RM165NMM2 As String = "RM165NMM2"
    Protected Const c_Alu_RM215NMM2 As String = "RM215NMM2"

    ''' <summary>
    ''' Material lists for getMetaSoleTyp, built once per process and shared by every instance. They
    ''' repeat the spellings of the c_Stahl_ and c_Alu_ constants, and List.Contains compares
    ''' strings ordinally and case-sensitively, so "s235" does not match. S280GD and S320GD appear
    ''' in both the NG and the EJOT list, so those two qualities give NG at any finite sheet
    ''' thickness.
    ''' </summary>
    Private Shared stahlqualitaeten As New List(Of String)(New String() {"S235", "S280GD", "S320GD", "S350GD"})
    Private Shared aluqualitaeten As New List(Of String)(New String() {"RM165NMM2", "RM215NMM2"})
    ''' <summary>
    ''' S350GD is absent here, so it never reaches NG through the thickness above 0.5 branch.
    ''' </summary>
    Private Shared stahlqualitaetenNG As New List(Of String)(New String() {"S235", "S280GD", "S320GD"})
    ''' <summary>
    ''' S235 is absent here, so S235 sheet of 0.5 mm or less gets no NG result.
    ''' </summary>
    Private Shared stahlqualitaetenEJOT As New List(Of String)(New String() {"S280GD", "S320GD", "S350GD"})
#End Region ' Felder

#Region "Eigenschaften"

    ''' <summary>
    ''' Returns the type of the settings control, not an instance; creating the control is left to
    ''' the caller.
    ''' </summary>
    Public Overrides ReadOnly Property TypeGestellsystemGUI As Type
        Get
            Return GetType(UserGestellsystemVelterex)
        End Get
    End Property

#Region "Eigenschaften aus Union"

    ''' <summary>
    ''' Same field as the form alias Dachbefestigung. If both sides of an Equals comparison hold
    ''' different non-null hooks that are not Artikel objects, the CType in Equals throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property Dachhaken() As Galnelio.Interface.Statik.IDachbefestigung
        Get
            Return m_Dachhaken
        End Get
        Set(ByVal value As Galnelio.Interface.Statik.IDachbefestigung)
            m_Dachhaken = value
        End Set
    End Property

#End Region

    Public Property VerfeinerungGelaendekategorie() As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
        Get
            Return Me.m_VerfeinerungGelaendekategorie
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
            Me.m_VerfeinerungGelaendekategorie = value
        End Set
    End Property

    Public Property VerfeinerungSchneelast() As Galnelio.Standort.Typ.SchneelastzoneVerfeinerung
        Get
            Return Me.m_VerfeinerungSchneelast
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.SchneelastzoneVerfeinerung)
            Me.m_VerfeinerungSchneelast = value
        End Set
    End Property

    Public Property Topographie() As Galnelio.Standort.Typ.Topologie
        Get
            Return Me.m_Topographie
        End Get
        Set(ByVal value As Galnelio.Standort.Typ.Topologie)
            Me.m_Topographie = value
        End Set
    End Property

    ''' <summary>
    ''' This property reads and writes m_hoeheHuVelterex, which is serialized under
    ''' c_XML_hoeheHuVelterex.
    ''' </summary>
    Public Property HoeheHuRensuol() As Double
        Get
            Return Me.m_hoeheHuVelterex
        End Get
        Set(ByVal value As Double)
            Me.m_hoeheHuVelterex = value
        End Set
    End Property

    ''' <summary>
    ''' Equals compares a_m to h_m with Object.Equals on boxed Doubles, which is exact. For example,
    ''' 0.1 + 0.2 and 0.3 count as different, while two NaN values count as equal.
    ''' </summary>
    Public Property a_m() As Double
        Get
            Return Me.m_a_m
        End Get
        Set(ByVal value As Double)
            Me.m_a_m = value
        End Set
    End Property

    Public Property b_m() As Double
        Get
            Return Me.m_b_m
        End Get
        Set(ByVal value As Double)
            Me.m_b_m = value
        End Set
    End Property

    Public Property c_m() As Double
        Get
            Return Me.m_c_m
        End Get
        Set(ByVal value As Double)
            Me.m_c_m = value
        End Set
    End Property

    Public Property d_m() As Double
        Get
            Return Me.m_d_m
        End Get
        Set(ByVal value As Double)
            Me.m_d_m = value
        End Set
    End Property

    Public Property e_m() As Double
        Get
            Return Me.m_e_m
        End Get
        Set(ByVal value As Double)
            Me.m_e_m = value
        End Set
    End Property

    Public Property f_m() As Double
        Get
            Return Me.m_f_m
        End Get
        Set(ByVal value As Double)
            Me.m_f_m = value
        End Set
    End Property
    Public Property g_m() As Double
        Get
            Return Me.m_g_m
        End Get
        Set(ByVal value As Double)
            Me.m_g_m = value
        End Set
    End Property
    Public Property h_m() As Double
        Get
            Return Me.m_h_m
        End Get
        Set(ByVal value As Double)
            Me.m_h_m = value
        End Set
    End Property
    ''' <summary>
    ''' Serialized as an XML Boolean; on read, XmlConvert.ToBoolean accepts true, false, 1 or 0 and
    ''' throws on anything else.
    ''' </summary>
    Public Property Schnellauslegung() As Boolean
        Get
            Return Me.m_Schnellauslegung
        End Get
        Set(ByVal value As Boolean)
            Me.m_Schnellauslegung = value
        End Set
    End Property
    Public Property Gestellsystemart() As Ixdalio.Typ.GestellsystemArt
        Get
            Return Me.m_GestellsystemArt
        End Get
        Set(ByVal value As Ixdalio.Typ.GestellsystemArt)
            Me.m_GestellsystemArt = value
        End Set
    End Property
    Public Property SchienenKlemmFarbe() As Galnelio.Typ.Farbe
        Get
            Return Me.m_SchienenKlemmFarbe
        End Get
        Set(ByVal value As Galnelio.Typ.Farbe)
            Me.m_SchienenKlemmFarbe = value
        End Set
    End Property
    Public Property KreuzSchienensystem() As Boolean
        Get
            Return Me.m_KreuzSchienensystem
        End Get
        Set(ByVal value As Boolean)
            Me.m_KreuzSchienensystem = value
        End Set
    End Property

    ''' <summary>
    ''' AnzahlWerkzeuge, ModulMontageHochkant, SchienenZuschnittDeaktivert and BefestigungsInterval
    ''' are plain stored values here. They are always written to XML, even at their default values.
    ''' </summary>
    Public Property AnzahlWerkzeuge() As Integer
        Get
            Return Me.m_AnzahlWerkzeuge
        End Get
        Set(ByVal value As Integer)
            Me.m_AnzahlWerkzeuge = value
        End Set
    End Property

    Public Property ModulMontageHochkant() As Boolean
        Get
            Return Me.m_modulMontageHochkant
        End Get
        Set(ByVal value As Boolean)
            Me.m_modulMontageHochkant = value
        End Set
    End Property

    Public Property SchienenZuschnittDeaktivert() As Boolean
        Get
            Return Me.m_SchienenZuschnittDeaktivert
        End Get
        Set(ByVal value As Boolean)
            Me.m_SchienenZuschnittDeaktivert = value
        End Set
    End Property

    Public Property BefestigungsInterval() As Integer
        Get
            Return Me.m_BefestigungsInterval
        End Get
        Set(ByVal value As Integer)
            Me.m_BefestigungsInterval = value
        End Set
    End Property


    ''' <summary>
    ''' These five overrides ignore every setting and return c_Modulabstand_mm, narrowed from Double
    ''' to Single, so the value is 20.0.
    ''' </summary>
    Protected Overrides ReadOnly Property AbstandPVModuleHorizontal_mm() As Single
        Get
            Return c_Modulabstand_mm
        End Get
    End Property

    Protected Overrides ReadOnly Property AbstandPVModuleHorizontalQuerFormat_mm() As Single
        Get
            Return c_Modulabstand_mm
        End Get
    End Property

    Protected Overrides ReadOnly Property AbstandPVModuleLaengsZuQuer_mm() As Single
        Get
            Return c_Modulabstand_mm
        End Get
    End Property

    Protected Overrides ReadOnly Property AbstandPVModuleVertikal_mm() As Single
        Get
            Return c_Modulabstand_mm
        End Get
    End Property

    Protected Overrides ReadOnly Property AbstandPVModuleVertikalQuerFormat_mm() As Single
        Get
            Return c_Modulabstand_mm
        End Get
    End Property

    Public Property SchienenLaenge3200() As Boolean
        Get
            Return m_SchienenLaenge3200
        End Get
        Set(ByVal value As Boolean)
            m_SchienenLaenge3200 = value
        End Set
    End Property

    ''' <summary>
    ''' Computed from KreuzSchienensystem on every read, so it cannot drift from that flag; to
    ''' change the count, set KreuzSchienensystem.
    ''' </summary>
    Public Overrides Property AnzahlSchienenLagen() As Integer
        Get
            If Me.KreuzSchienensystem Then
                Return 2
            End If
            Return 1
        End Get
        Set(ByVal value As Integer)
            ' Any assignment throws, whether it comes from a base class, a binding or a caller, so
            ' this property must only be read.
            Throw New Exception("SetAnzahlSchienenLagen ist beim Velterex nicht implementiert")
        End Set
    End Property
    Public Property Kantenclip() As Boolean
        Get
            Return m_Kantenclip
        End Get
        Set(ByVal value As Boolean)
            m_Kantenclip = value
        End Set
    End Property

    ''' <summary>
    ''' Endkappe is always serialized, while FarbeEndkappe is serialized only when it is not
    ''' Nothing. A file without a FarbeEndkappe element therefore leaves the current colour
    ''' untouched on read.
    ''' </summary>
    Public Property Endkappe() As Boolean
        Get
            Return m_Endkappe
        End Get
        Set(ByVal value As Boolean)
            m_Endkappe = value
        End Set
    End Property

    Public Property FarbeEndkappe() As Galnelio.Typ.Farbe
        Get
            Return m_FarbeEndkappe
        End Get
        Set(ByVal value As Galnelio.Typ.Farbe)
            m_FarbeEndkappe = value
        End Set
    End Property

    Public Property MetaSoleTyp() As String
        Get
            Return m_MetaSoleTyp
        End Get
        Set(ByVal value As String)
            m_MetaSoleTyp = value
        End Set
    End Property

    Public Property MaterialUnterkonstruktion() As Global.Velterex.Typ.MaterialDachkonstruktion
        Get
            Return m_MaterialUnterkonstruktion
        End Get
        Set(ByVal value As Global.Velterex.Typ.MaterialDachkonstruktion)
            m_MaterialUnterkonstruktion = value
        End Set
    End Property

    Public Property Winkeltyp() As Global.Velterex.Typ.WinkelTyp
        Get
            Return m_WinkelTyp
        End Get
        Set(ByVal value As Global.Velterex.Typ.WinkelTyp)
            m_WinkelTyp = value
        End Set
    End Property

    Public Property SchieneKlemmeTyp() As Global.Velterex.Typ.SchienenKlemmenTyp
        Get
            Return m_SchieneKlemmeTyp
        End Get
        Set(ByVal value As Global.Velterex.Typ.SchienenKlemmenTyp)
            m_SchieneKlemmeTyp = value
        End Set
    End Property

    Public Property ReduzierteWindlastBerechnung() As Boolean
        Get
            Return m_ReduzierteWindlastBerechnung
        End Get
        Set(ByVal value As Boolean)
            m_ReduzierteWindlastBerechnung = value
        End Set
    End Property


    ''' <summary>
    ''' Equals compares two non-null seals only by Artikelnummer with String.Equals, so two Artikel
    ''' objects with the same number but other differing data count as equal.
    ''' </summary>
    Public Property Dichtung() As Galnelio.Artikel.Artikel
        Get
            Return m_Dichtung
        End Get
        Set(ByVal value As Galnelio.Artikel.Artikel)
            m_Dichtung = value
        End Set
    End Property

    ''' <summary>
    ''' HochsickenHoch and UnterkonstruktionDicke are plain Integers, always serialized and compared
    ''' exactly in Equals.
    ''' </summary>
    Public Property HochsickenHoch() As Integer
        Get
            Return m_HochsickenHoch
        End Get
        Set(ByVal value As Integer)
            m_HochsickenHoch = value
        End Set
    End Property

    Public Property UnterkonstruktionDicke() As Integer
        Get
            Return m_UnterkonstruktionDicke
        End Get
        Set(ByVal value As Integer)
            m_UnterkonstruktionDicke = value
        End Set
    End Property

    Public Property StahlqualitaetInt() As Integer
        Get
            Return m_StahlqualitaetInt
        End Get
        Set(ByVal value As Integer)
            m_StahlqualitaetInt = value
        End Set
    End Property
#End Region ' Eigenschaften

#Region "Methoden"

#Region "GetHashCode / Equals"

    ''' <summary>
    ''' Zwei Objekte sind gleich, alle Eigenschaften identisch.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the Shared overload so both call paths apply the same rules.
        Return Velterex.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Zwei Objekte sind gleich, alle Eigenschaften identisch.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        Dim A As Velterex ' Zeiger auf this
        Dim B As Velterex ' Zeiger auf obj

        ' The same reference, including two Nothing values, is equal without looking at any field.
        If objA Is objB Then
            Return True
        End If

        ' Only objects of exactly the same runtime type can be equal, so a subclass instance never
        ' equals a Velterex.
        If objA Is Nothing OrElse objB Is Nothing OrElse Not objA.GetType() Is objB.GetType() _
        Then Return False

        ' Reached only when both objects share a runtime type. The Shared overload accepts any
        ' objects, so when that type is not Velterex the comparison falls back to Object.Equals.
        If Not TypeOf objA Is Velterex Then
            Return Object.Equals(objA, objB)
        End If

        A = DirectCast(objA, Velterex)
        B = DirectCast(objB, Velterex)

        ' Roof hooks count as equal when both are Nothing, when they are the same instance, or
        ' when they share an Artikelnummer. A non-null hook must be a
        ' Galnelio.Artikel.Artikel, otherwise the CType below throws InvalidCastException.
        If Not A.m_Dachhaken Is B.m_Dachhaken Then
            If A.m_Dachhaken Is Nothing OrElse B.m_Dachhaken Is Nothing Then
                Return False
            End If
            If CType(A.Dachhaken, Galnelio.Artikel.Artikel).Artikelnummer <> _
               CType(B.Dachhaken, Galnelio.Artikel.Artikel).Artikelnummer Then
                Return False
            End If
        End If

        ' Only the fields declared in this class take part, checked in declaration order with
        ' short-circuiting AndAlso; base-class state, the form auto-properties and IstQuerMontage
        ' are ignored. Nested values use their types' shared Equals, numbers and Booleans use
        ' boxed Object.Equals, and MetaSoleTyp uses ordinal String.Equals. A field added to the
        ' class must also be added here, or two objects differing only in it stay equal.
        Return Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.Equals(A.m_VerfeinerungGelaendekategorie, B.m_VerfeinerungGelaendekategorie) AndAlso _
               Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.Equals(A.m_VerfeinerungSchneelast, B.m_VerfeinerungSchneelast) AndAlso _
               Galnelio.Standort.Typ.Topologie.Equals(A.m_Topographie, B.m_Topographie) AndAlso _
               Object.Equals(A.m_hoeheHuVelterex, B.m_hoeheHuVelterex) AndAlso _
               Object.Equals(A.m_a_m, B.m_a_m) AndAlso _
               Object.Equals(A.m_b_m, B.m_b_m) AndAlso _
               Object.Equals(A.m_c_m, B.m_c_m) AndAlso _
               Object.Equals(A.m_d_m, B.m_d_m) AndAlso _
               Object.Equals(A.m_e_m, B.m_e_m) AndAlso _
               Object.Equals(A.m_f_m, B.m_f_m) AndAlso _
               Object.Equals(A.m_g_m, B.m_g_m) AndAlso _
               Object.Equals(A.m_h_m, B.m_h_m) AndAlso _
               Object.Equals(A.m_Schnellauslegung, B.m_Schnellauslegung) AndAlso _
               Ixdalio.Typ.GestellsystemArt.Equals(A.m_GestellsystemArt, B.m_GestellsystemArt) AndAlso _
               Galnelio.Typ.Base.Equals(A.m_SchienenKlemmFarbe, B.m_SchienenKlemmFarbe) AndAlso _
               Object.Equals(A.m_KreuzSchienensystem, B.m_KreuzSchienensystem) AndAlso _
               Object.Equals(A.m_AnzahlWerkzeuge, B.m_AnzahlWerkzeuge) AndAlso _
               Object.Equals(A.m_modulMontageHochkant, B.m_modulMontageHochkant) AndAlso _
               Object.Equals(A.m_SchienenZuschnittDeaktivert, B.m_SchienenZuschnittDeaktivert) AndAlso _
               Object.Equals(A.m_BefestigungsInterval, B.m_BefestigungsInterval) AndAlso _
               Object.Equals(A.m_SchienenLaenge3200, B.m_SchienenLaenge3200) AndAlso _
               Object.Equals(A.m_Kantenclip, B.m_Kantenclip) AndAlso _
               Object.Equals(A.m_Endkappe, B.m_Endkappe) AndAlso _
               Galnelio.Typ.Base.Equals(A.m_FarbeEndkappe, B.m_FarbeEndkappe) AndAlso _
               String.Equals(A.m_MetaSoleTyp, B.m_MetaSoleTyp) AndAlso _
               Global.Velterex.Typ.MaterialDachkonstruktion.Equals(A.m_MaterialUnterkonstruktion, B.m_MaterialUnterkonstruktion) AndAlso _
               Global.Velterex.Typ.WinkelTyp.Equals(A.m_WinkelTyp, B.m_WinkelTyp) AndAlso _
               Global.Velterex.Typ.SchienenKlemmenTyp.Equals(A.m_SchieneKlemmeTyp, B.m_SchieneKlemmeTyp) AndAlso _
               Object.Equals(A.m_ReduzierteWindlastBerechnung, B.m_ReduzierteWindlastBerechnung) AndAlso _
               (A.Dichtung Is B.Dichtung OrElse _
                A.Dichtung IsNot Nothing AndAlso B.Dichtung IsNot Nothing AndAlso _
                String.Equals(A.Dichtung.Artikelnummer, B.Dichtung.Artikelnummer)) AndAlso _
               Object.Equals(A.m_HochsickenHoch, B.m_HochsickenHoch) AndAlso _
               Object.Equals(A.m_UnterkonstruktionDicke, B.m_UnterkonstruktionDicke) AndAlso _
               Object.Equals(A.m_StahlqualitaetInt, B.m_StahlqualitaetInt)


    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Every instance returns the same constant, which keeps the rule that objects accepted by
        ' Equals share a hash code. In a hash table, however, all instances land in one bucket and
        ' lookups degrade to a linear scan. Any field-based hash would have to use only fields
        ' that Equals compares.
        Return 4711
    End Function

#End Region ' GetHashCode / Equals

#Region "Gestell allgemein"

    ''' <summary>
    ''' Unterkonstruktion ist auf der kompletten Dachfläche, wo sich ein Modul befindet, weil ein Modul über 
    ''' die gesamte verfügbare Höhe geht.
    ''' </summary>
    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Führe eine Stückliste für eine Dachfläche durch.
    ''' </summary>
    ''' <param name="r_DachDaten">Stückliste wird mit weiteren Positionen aufgefüllt.</param>
    ''' <param name="p_kombinationsListe">Übergebene Kombinationen einer Dachzeichnung.</param>
    ''' <param name="p_DachID">ID des Daches.</param>
    ''' <param name="p_FeldID">ID des Feldes des Daches in der Kombinationsliste für verschiedene Module.</param>
    ''' <param name="r_bill">Liefert die Stückliste für eine Dachfläche, wenn diese bereits belegt ist,
    ''' ansonsten wir ein neues Billofmaterial generiert.</param>
    ''' <returns>BillofMaterial einer Dachfläche oder nothing, wenn das Dach nicht den gleichen Id hat
    ''' wie das p_dachid.</returns>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                                                            p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, _
                                                            p_DachID As Integer, _
                                                            p_FeldID As Integer, _
                                                            ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) _
                                                            As Galnelio.Stueckliste.BillOfMaterials

        ' Ignores all its arguments, leaves r_DachDaten and r_bill untouched and returns Nothing,
        ' so callers of this overload must handle a null result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Führe eine Stückliste für eine Dachfläche durch.
    ''' </summary>
    ''' <param name="r_DachDaten">Stückliste wird mit weiteren Positionen aufgefüllt.</param>
    ''' <param name="p_DachID">ID des Daches.</param>
    ''' <param name="p_FeldID">ID des Feldes des Daches in der Kombinationsliste für verschiedene Module.</param>
    ''' <param name="r_bill">Liefert die Stückliste für eine Dachfläche, wenn diese bereits belegt ist,
    ''' ansonsten wir ein neues Billofmaterial generiert.</param>
    ''' <returns>BillofMaterial einer Dachfläche oder nothing, wenn das Dach nicht den gleichen Id hat
    ''' wie das p_dachid.</returns>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
        Dim dachGefunden As Boolean

        ' A Nothing list, or one without an entry for p_DachID, returns r_bill as passed in, which
        ' may itself be Nothing; these paths create no new bill.
        If r_DachDaten IsNot Nothing Then
            dachGefunden = False
            ' This scan only tests whether the ID exists; findeDach repeats it to fetch the entry.
            ' Both stop at the first entry with that ID, so with duplicate IDs the earlier roof is
            ' used.
            For Each dachEintrag As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If dachEintrag.ID = p_DachID Then
                    dachGefunden = True
                    Exit For
                End If
            Next

            If dachGefunden Then
                dz = findeDach(r_DachDaten, p_DachID)
            Else
                Return r_bill
            End If
        Else
            Return r_bill
        End If

        If dz Is Nothing Then
            Return r_bill
        End If

        ' Delegates to the three-argument overload, which guarantees a non-null bill; since r_bill
        ' is ByRef at every level, a bill created there also reaches this method's caller.
        Return Me.berechneStueckliste(dz, p_FeldID, r_bill)

    End Function

    ''' <summary>
    ''' Führe eine Stückliste durch.
    ''' </summary>
    ''' <param name="r_DatenDachzeichnung">Dachdaten einer Dachfläche.</param>
    ''' <param name="p_FeldID">ID der Feldes des Daches in der Kombinationsliste für verschiedene Module.</param>
    ''' <param name="r_bill">Stückliste wird mit weiteren Positionen aufgefüllt.</param>
    ''' <returns>BillofMaterial einer Dachfläche.</returns>
    Public Overloads Function berechneStueckliste(ByRef r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                                        ByVal p_FeldID As Integer, _
                                        ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) _
                                            As Galnelio.Stueckliste.BillOfMaterials
        ' Creates an empty bill only when none was passed. Because r_bill is ByRef, the caller's
        ' variable then refers to the same new object that is returned. An existing bill comes
        ' back unchanged, and neither the roof data nor the field ID is consulted.
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials
        End If

        Return r_bill
    End Function


    ''' <summary>
    ''' Führe eine Stückliste für eine Dachfläche durch.
    ''' </summary>
    ''' <param name="r_DachDaten">Stückliste wird mit weiteren Positionen aufgefüllt.</param>
    ''' <param name="p_kombinationsListe">Übergebene Kombinationen einer Dachzeichnung.</param>
    ''' <param name="p_DachID">ID des Daches.</param>
    ''' <param name="p_FeldID">ID des Feldes des Daches in der Kombinationsliste für verschiedene Module.</param>
    ''' <param name="r_bill">Liefert die Stückliste für eine Dachfläche, wenn diese bereits belegt ist,
    ''' ansonsten wir ein neues Billofmaterial generiert.</param>
    ''' <returns>BillofMaterial einer Dachfläche oder nothing, wenn das Dach nicht den gleichen Id hat
    ''' wie das p_dachid.</returns>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable,
                                                  p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList,
                                                  p_DachID As Integer, p_FeldID As Integer,
                                                  ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) _
                                                          As Galnelio.Stueckliste.BillOfMaterials


        ' Like the DataList overload, this Hashtable variant ignores its arguments, leaves the
        ' ByRef parameters untouched and returns Nothing.
        Return Nothing
    End Function


    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            ' A fixed display name, independent of the Hersteller string passed to the base
            ' constructor.
            Return "ixdalio pro tecto"
        End Get
    End Property


    ''' <summary>
    ''' Minimaler Abstand zwischen 2 Moduln horizontal in mm
    ''' (Modul-Rand-Modul; nicht Kante des Gestellsystems).
    ''' </summary>
    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single


        ' Clamp type is checked before system kind, but both give 24 mm, so the result is 24 when
        ' either condition holds and 20 otherwise; orientation and module are not used. For
        ' example, METASOLE gives 24 with any clamp type, and another system kind with a
        ' non-VS_PLUS clamp gives 20.
        If Me.SchieneKlemmeTyp = Global.Velterex.Typ.SchienenKlemmenTyp.VS_PLUS Then
            Return 24
        ElseIf Me.Gestellsystemart = Ixdalio.Typ.GestellsystemArt.METASOLE Then
            Return 24
        Else
            Return 20
        End If
    End Function

    ''' <summary>
    ''' Minimaler Abstand zwischen 2 Moduln vertikal in mm
    ''' (Modul-Rand-Modul; nicht Kante des Gestellsystems).
    ''' Abhaengig von gewaehltem Modul.
    ''' </summary>
    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Dim shadowLen_mm As Double
        Dim temp_mm As Decimal


        ' Without a module no shading length can be computed, so the same 24/20 rule as the
        ' horizontal gap applies.
        If p_PVModul Is Nothing Then
            If Me.SchieneKlemmeTyp = Global.Velterex.Typ.SchienenKlemmenTyp.VS_PLUS Then
                Return 24
            ElseIf Me.Gestellsystemart = Ixdalio.Typ.GestellsystemArt.METASOLE Then
                Return 24
            Else
                Return 20
            End If
        End If

        ' Uses the module length in portrait and the width in landscape, divided by 1000 so the
        ' formula works in metres; the result is scaled back to millimetres below.
        shadowLen_mm = p_PVModul.Laenge_mm / 1000
        If Not p_istHochkant Then
            shadowLen_mm = p_PVModul.Breite_mm / 1000
        End If

        Try
            ' With a fixed angle of 25 and a slope of 0, sin(beta) is 0 and cos(beta) is 1. The
            ' expression therefore reduces to L*cos(alpha) + L*sin(alpha)/tan(gamma), where gamma
            ' comes from m_SonnenEinfallwinkel_grad. Example: with L = 1.0 m and gamma = 30
            ' degrees, 0.906 + 0.423/0.577 gives about 1.638 m.
            temp_mm = CDec(Math.Cos(getAlpha(25)) * shadowLen_mm / Math.Cos(getBeta(0)) + _
                           Math.Sin(getBeta(0)) * (Math.Sin(getAlpha(25)) * shadowLen_mm - Math.Cos(getAlpha(25)) * shadowLen_mm * Math.Tan(getBeta(0))) + _
                           Math.Cos(getBeta(0)) * (Math.Sin(getAlpha(25)) * shadowLen_mm - Math.Cos(getAlpha(25)) * shadowLen_mm * Math.Tan(getBeta(0))) / _
                           Math.Tan(getBeta(0) + getGamma(m_SonnenEinfallwinkel_grad)))
            ' Subtracts L times the cosine of the literal constant (about 0.906 for L = 1.0 m),
            ' clamps negative results to 0 and converts to millimetres. The example above gives
            ' about 0.732 m, so roughly 732 mm, which is returned as Single.
            temp_mm = CDec(Math.Max(temp_mm - shadowLen_mm * Math.Cos(0.4363323129985824), 0)) * 1000

        Catch ex As Exception
            ' A sun angle of 0 makes tan(gamma) zero, so the Double division yields infinity and
            ' CDec throws OverflowException. That and any other failure inside the formula end
            ' here and produce a gap of 0 mm.
            temp_mm = Decimal.Zero

        End Try

        Return temp_mm

    End Function

    ''' <summary>
    ''' getAlpha, getBeta and getGamma perform the same degree-to-radian conversion. The product
    ''' with Math.PI is computed as Double and narrowed back to Decimal on return; for example, 180
    ''' yields about 3.14159265358979.
    ''' </summary>
    Public Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return anstellwinkel_grad * Math.PI / 180
    End Function

    Public Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return neigung_grad * Math.PI / 180
    End Function

    Public Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * Math.PI / 180
    End Function

    ''' <summary>
    ''' Liefert Fehler Code für Anzeige
    ''' </summary>
    Public Overrides Function getErrorTextKeyNeigung() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Illustration eines Gestellsystems, 220 pixel x 85 pixel, neutral dargestellt.
    ''' </summary>
    Public Overrides Function getIllu() As System.Drawing.Bitmap
        Return Nothing
    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer
        ' Fixed slope limits from 10 to 90 degrees; p_schwelle is ignored, so every caller gets 10
        ' as the minimum.
        Return 90
    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
        Return 10
    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        ' Returns 0 whatever counts are passed in.
        Return 0


    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean

    End Function

    ''' <summary>
    ''' Sind Querformat oder Hochkant verfügbar?
    ''' </summary>
    Public Overrides Function istQuerMontageZulaessig() As Boolean
        ' Defined as the negation of istHochkantMontageZulaessig, so exactly one of the two
        ' orientations is reported as allowed, and changing one answer flips the other.
        Return Not Me.istHochkantMontageZulaessig
    End Function

#End Region ' Gestell allgemein

#Region "Metasole"

    Public Shared Function getMetaSoleTyp(ByVal p_DZ As WelroNo.Dachzeichnung.DatenDachzeichnung) As String
        ' Forwards the roof's covering, quality string and sheet thickness; p_DZ must not be
        ' Nothing, because its members are read directly.
        Return Velterex.getMetaSoleTyp(p_DZ.Dacheindeckung, p_DZ.Stahlqualitaet, p_DZ.Blechdicke_mm)
    End Function

    Public Shared Function getMetaSoleTyp(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Qualitaet As String, ByVal p_Blechdicke_mm As Double) As String
        ' Prüfe Dacheindeckung, nur Blechdecker Profil sind erlaubt.
        If Not Galnelio.Typ.Dacheindeckung.Equals(p_Dacheindeckung, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) Then
            Return String.Empty
        End If

        ' Aluminium qualities give NG at every thickness.
        If Velterex.aluqualitaeten.Contains(p_Qualitaet) Then
            Return c_METASOLE_ART_NG
        End If

        ' Steel in the NG list needs sheet thicker than 0.5 mm: S235 at 0.63 gives NG, while S235
        ' at exactly 0.5 falls through.
        If Velterex.stahlqualitaetenNG.Contains(p_Qualitaet) Then
            If p_Blechdicke_mm > 0.5 Then
                Return c_METASOLE_ART_NG
            End If
        End If

        ' The EJOT list covers thin sheet up to and including 0.5 mm: S350GD at 0.5 gives NG,
        ' while S350GD at 0.63 does not.
        If Velterex.stahlqualitaetenEJOT.Contains(p_Qualitaet) Then
            If p_Blechdicke_mm <= 0.5 Then
                Return c_METASOLE_ART_NG
            End If
        End If

        ' Unknown qualities, a Nothing quality and a NaN thickness all end here, because every
        ' Contains test or thickness comparison above fails for them.
        Return String.Empty
    End Function

#End Region ' Metasole

#Region "XML serialization"
    ''' <summary>
    ''' Liest die Eigenschaften für Velterex Grundgestellsystem aus XML aus.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        ' Any exception inside, from malformed numbers to a hook type without a parameterless
        ' constructor, is caught and ignored. Fields read so far keep their new values, the rest
        ' keep their old ones, and the reader stays wherever the failure occurred.
        Try
            Dim typName As String
            Dim dach As Type
            Dim typAttribut As String
            Dim localname As String

            ' XmlSerializable.BaseGestell serialisieren
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' Gestell
            typName = reader.LocalName
            reader.ReadStartElement(typName)

            ' Each Case must move the reader past its element; a branch that left the reader on
            ' the same start tag would be dispatched again indefinitely. The nested objects
            ' created below rely on their own ReadXml to do this.
            Do Until reader.LocalName = typName And _
                reader.NodeType = XmlNodeType.EndElement
                ' Whitespace, comments and leftover end tags are stepped over one node at a time;
                ' reaching the end of input leaves the method without calling ReadEndElement.
                If reader.NodeType <> XmlNodeType.Element Then
                    If Not reader.Read() Then
                        Exit Sub
                    End If
                    Continue Do
                End If

                localname = reader.LocalName

                Select Case localname
                    Case c_XML_Dachhaken
                        ' Dachhaken interface wird geladen und eigenschaften gelesen. 
                        typAttribut = reader.GetAttribute("Type")
                        ' The attribute holds the assembly-qualified name written by WriteXml. An
                        ' unresolvable name, or a type that does not implement IDachbefestigung,
                        ' is skipped together with its content and keeps the current hook, as
                        ' is an element without the attribute.
                        dach = If(String.IsNullOrEmpty(typAttribut), Nothing, Type.GetType(typAttribut))
                        If dach Is Nothing OrElse _
                           Not GetType(Galnelio.Interface.Statik.IDachbefestigung).IsAssignableFrom(dach) Then
                            reader.ReadInnerXml()
                        Else
                            ' Creates the hook through its public parameterless constructor; a
                            ' type without one throws, which ends the whole read through the outer
                            ' Catch.
                            m_Dachhaken = CType(dach.InvokeMember(Nothing, _
                                                                  Reflection.BindingFlags.CreateInstance, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing), _
                                                                  Galnelio.Interface.Statik.IDachbefestigung)

                            ' IAdditionalData-Eigenschaften werden gelesen.
                            m_Dachhaken.ReadXml(reader)
                        End If
                        Exit Select
                    Case c_XML_VerfeinerungGelaendekategorie
                        ' Each nested value is replaced by a fresh instance before reading, so
                        ' nothing of the previous object survives, even if the element is
                        ' incomplete.
                        Me.m_VerfeinerungGelaendekategorie = New Galnelio.Standort.Typ.GelaendekategorieVerfeinerung()
                        m_VerfeinerungGelaendekategorie.ReadXml(reader)
                        Exit Select
                    Case c_XML_VerfeinerungSchneelastzone
                        Me.m_VerfeinerungSchneelast = New Galnelio.Standort.Typ.SchneelastzoneVerfeinerung()
                        m_VerfeinerungSchneelast.ReadXml(reader)
                        Exit Select
                    Case c_XML_Topographie
                        Me.m_Topographie = New Galnelio.Standort.Typ.Topologie()
                        m_Topographie.ReadXml(reader)
                        Exit Select
                    Case c_XML_hoeheHuVelterex
                        ' XmlConvert parses independently of culture, matching the
                        ' XmlConvert.ToString calls in WriteXml, so 1.5 stays 1.5 on a machine
                        ' that uses a comma as decimal separator.
                        Me.m_hoeheHuVelterex = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_a_m
                        Me.m_a_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_b_m
                        Me.m_b_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_c_m
                        Me.m_c_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_d_m
                        Me.m_d_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_e_m
                        Me.m_e_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_f_m
                        Me.m_f_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_g_m
                        Me.m_g_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_h_m
                        Me.m_h_m = XmlConvert.ToDouble(reader.ReadElementString())
                        Exit Select
                    Case c_XML_Schnellauslegung
                        Me.m_Schnellauslegung = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_GestellsystemArt
                        Me.m_GestellsystemArt = New Ixdalio.Typ.GestellsystemArt()
                        m_GestellsystemArt.ReadXml(reader)
                        Exit Select
                    Case c_XML_SchienenKlemmFarbe
                        Me.m_SchienenKlemmFarbe = New Galnelio.Typ.Farbe()
                        m_SchienenKlemmFarbe.ReadXml(reader)
                        Exit Select
                    Case c_XML_KreuzSchienensystem
                        Me.m_KreuzSchienensystem = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_AnzahlWerkzeuge
                        Me.m_AnzahlWerkzeuge = XmlConvert.ToInt32(reader.ReadElementString())
                        Exit Select
                    Case c_XML_modulMontageHochkant
                        Me.m_modulMontageHochkant = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_SchienenZuschnittDeaktivert
                        Me.m_SchienenZuschnittDeaktivert = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_BefestigungsInterval
                        Me.m_BefestigungsInterval = XmlConvert.ToInt32(reader.ReadElementString())
                        Exit Select
                    Case c_XML_SchienenLaenge3200
                        Me.m_SchienenLaenge3200 = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_Kantenclip
                        Me.m_Kantenclip = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_Endkappe
                        Me.m_Endkappe = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select
                    Case c_XML_FarbeEndkappe
                        Me.m_FarbeEndkappe = New Galnelio.Typ.Farbe()
                        m_FarbeEndkappe.ReadXml(reader)
                        Exit Select
                    Case c_XML_MetaSoleTyp
                        Me.m_MetaSoleTyp = CType(reader.ReadElementString(), String)
                        Exit Select
                    Case c_XML_MaterialDachkonstruktion
                        Me.m_MaterialUnterkonstruktion = New Global.Velterex.Typ.MaterialDachkonstruktion()
                        m_MaterialUnterkonstruktion.ReadXml(reader)
                        Exit Select
                    Case c_XML_Winkeltyp
                        Me.m_WinkelTyp = New Global.Velterex.Typ.WinkelTyp()
                        m_WinkelTyp.ReadXml(reader)
                        Exit Select
                    Case c_XML_SchieneKlemmeTyp
                        Me.m_SchieneKlemmeTyp = New Global.Velterex.Typ.SchienenKlemmenTyp()
                        m_SchieneKlemmeTyp.ReadXml(reader)
                        Exit Select
                    Case c_XML_ReduzierteWindlastBerechnung
                        Me.m_ReduzierteWindlastBerechnung = XmlConvert.ToBoolean(reader.ReadElementString())
                        Exit Select

                    Case c_XML_Dichtung
                        ' Always recreated as a plain Artikel, since no type name is written for
                        ' this element, whatever article type was assigned before saving.
                        Me.m_Dichtung = New Galnelio.Artikel.Artikel()
                        m_Dichtung.ReadXml(reader)
                        Exit Select

                    Case c_XML_HochSickenHoch
                        Me.m_HochsickenHoch = XmlConvert.ToInt32(reader.ReadElementString())
                        Exit Select

                    Case c_XML_UnterkonstruktionDicke
                        Me.m_UnterkonstruktionDicke = XmlConvert.ToInt32(reader.ReadElementString())
                        Exit Select

                    Case c_XML_StahlqualitaetInt
                        Me.m_StahlqualitaetInt = XmlConvert.ToInt32(reader.ReadElementString())
                        Exit Select

                    ' Unknown elements are skipped whole, with any child elements, so that files
                    ' with extra fields still load.
                    Case Else
                        reader.Skip()
                        Exit Select
                End Select

            Loop

            ' Consumes the outer end tag so the caller's reader stands on the next sibling.
            reader.ReadEndElement()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Schreibt die Eigenschaften für Velterex Grundgestellsystem nach XML.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' BaseGestellsystem Dachhaken
        If m_Dachhaken IsNot Nothing Then
            ' The assembly-qualified type name lets ReadXml rebuild the same implementation; if
            ' that class is renamed or moved to another assembly, older files lose the hook on
            ' read.
            writer.WriteStartElement(c_XML_Dachhaken)
            writer.WriteAttributeString("Type", (m_Dachhaken.GetType()).AssemblyQualifiedName)
            m_Dachhaken.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        If m_VerfeinerungGelaendekategorie IsNot Nothing Then
            ' Reference-typed values are written only when set, so on read the matching field
            ' keeps its current value when the element is absent.
            writer.WriteStartElement(c_XML_VerfeinerungGelaendekategorie)
            m_VerfeinerungGelaendekategorie.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        If m_VerfeinerungSchneelast IsNot Nothing Then
            writer.WriteStartElement(c_XML_VerfeinerungSchneelastzone)
            m_VerfeinerungSchneelast.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' ============================================================
        If m_Topographie IsNot Nothing Then
            writer.WriteStartElement(c_XML_Topographie)
            m_Topographie.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' Value-typed fields are always written, in XmlConvert's culture-independent format.
        ' Element order does not matter to ReadXml, which dispatches by name.
        writer.WriteElementString(c_XML_hoeheHuVelterex, XmlConvert.ToString(m_hoeheHuVelterex))
        writer.WriteElementString(c_XML_a_m, XmlConvert.ToString(m_a_m))
        writer.WriteElementString(c_XML_b_m, XmlConvert.ToString(m_b_m))
        writer.WriteElementString(c_XML_c_m, XmlConvert.ToString(m_c_m))
        writer.WriteElementString(c_XML_d_m, XmlConvert.ToString(m_d_m))
        writer.WriteElementString(c_XML_e_m, XmlConvert.ToString(m_e_m))
        writer.WriteElementString(c_XML_f_m, XmlConvert.ToString(m_f_m))
        writer.WriteElementString(c_XML_g_m, XmlConvert.ToString(m_g_m))
        writer.WriteElementString(c_XML_h_m, XmlConvert.ToString(m_h_m))
        writer.WriteElementString(c_XML_Schnellauslegung, XmlConvert.ToString(Me.m_Schnellauslegung))

        '  ============================================================
        If m_GestellsystemArt IsNot Nothing Then
            writer.WriteStartElement(c_XML_GestellsystemArt)
            m_GestellsystemArt.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        If m_SchienenKlemmFarbe IsNot Nothing Then
            writer.WriteStartElement(c_XML_SchienenKlemmFarbe)

            m_SchienenKlemmFarbe.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        writer.WriteElementString(c_XML_KreuzSchienensystem, _
                                  XmlConvert.ToString(Me.m_KreuzSchienensystem))


        writer.WriteElementString(c_XML_AnzahlWerkzeuge, _
                                  XmlConvert.ToString(Me.m_AnzahlWerkzeuge))


        writer.WriteElementString(c_XML_modulMontageHochkant, _
                                  XmlConvert.ToString(Me.m_modulMontageHochkant))


        writer.WriteElementString(c_XML_SchienenZuschnittDeaktivert, _
                                  XmlConvert.ToString(Me.m_SchienenZuschnittDeaktivert))


        writer.WriteElementString(c_XML_BefestigungsInterval, _
                                  XmlConvert.ToString(Me.m_BefestigungsInterval))


        writer.WriteElementString(c_XML_SchienenLaenge3200, _
                                  XmlConvert.ToString(Me.m_SchienenLaenge3200))


        writer.WriteElementString(c_XML_Kantenclip, _
                                  XmlConvert.ToString(Me.m_Kantenclip))


        writer.WriteElementString(c_XML_Endkappe, _
                                  XmlConvert.ToString(m_Endkappe))

        '  ============================================================
        If m_FarbeEndkappe IsNot Nothing Then
            writer.WriteStartElement(c_XML_FarbeEndkappe)
            m_FarbeEndkappe.WriteXml(writer)
            writer.WriteEndElement()
        End If


        writer.WriteElementString(c_XML_MetaSoleTyp, m_MetaSoleTyp)

        '  ============================================================
        If m_MaterialUnterkonstruktion IsNot Nothing Then
            writer.WriteStartElement(c_XML_MaterialDachkonstruktion)
            m_MaterialUnterkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        If m_WinkelTyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_Winkeltyp)
            m_WinkelTyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        If m_SchieneKlemmeTyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_SchieneKlemmeTyp)
            m_SchieneKlemmeTyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        '  ============================================================
        writer.WriteElementString(c_XML_ReduzierteWindlastBerechnung, _
                                  XmlConvert.ToString(Me.m_ReduzierteWindlastBerechnung))

        '  ============================================================
        ' mögliche NULL Werte
        ' ------------------------------------------------------------
        If Me.m_Dichtung IsNot Nothing Then
            writer.WriteStartElement(c_XML_Dichtung)
            m_Dichtung.WriteXml(writer)
            writer.WriteEndElement()
        End If


        ' ------------------------------------------------------------
        writer.WriteElementString(c_XML_HochSickenHoch, _
                                  XmlConvert.ToString(Me.m_HochsickenHoch))


        ' ------------------------------------------------------------
        writer.WriteElementString(c_XML_UnterkonstruktionDicke, _
                                  XmlConvert.ToString(Me.m_UnterkonstruktionDicke))

        '  ============================================================
        writer.WriteElementString(c_XML_StahlqualitaetInt, _
                                  XmlConvert.ToString(Me.m_StahlqualitaetInt))
    End Sub

#End Region ' XML serialization


    Public Sub New()
        ' Passes the name of the Hersteller enum member to the base class as its manufacturer
        ' string.
        MyBase.New(PVscout.Gestellsystem.Hersteller.Velterex.ToString())
    End Sub

    ''' <summary>
    ''' Eine Kopie von p_Vorlage: alle Felder dieser Klasse und ihrer Basisklassen werden
    ''' übernommen (wie MemberwiseClone; Artikel und Typen bleiben dieselben Objekte).
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As Velterex)
        ' Me.New runs the base constructor first; the loop then overwrites its results with the
        ' template's values, so any state the constructor sets up is replaced.
        Me.New()
        ' Starts at Velterex and climbs up to, but not into, Object; DeclaredOnly returns each
        ' level's own fields once, including private ones and the hidden backing fields of
        ' auto-properties. Fields declared by a subclass of Velterex are not visited, and
        ' object-valued fields end up shared between the copy and the template.
        Dim typ As System.Type = GetType(Velterex)
        Do While typ IsNot Nothing AndAlso typ IsNot GetType(Object)
            For Each feld As System.Reflection.FieldInfo In typ.GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.DeclaredOnly)
                feld.SetValue(Me, feld.GetValue(p_Vorlage))
            Next
            typ = typ.BaseType
        Loop
    End Sub

    ''' <summary>
    ''' Kopie
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Always produces a Velterex, even when called on a derived instance; the copy is as
        ' shallow as the copy constructor makes it.
        Return New Velterex(Me)
    End Function


    ''' <summary>
    ''' This query and the five after it return False whatever the settings, KreuzSchienensystem
    ''' included.
    ''' </summary>
    Public Overrides Function istAufstaenderung() As Boolean
        Return False
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        Return False
    End Function

    Public Overrides Function istEinlagig() As Boolean
        Return False
    End Function

    Public Overrides Function istEinlege() As Boolean
        Return False
    End Function

    Public Overrides Function istIndach() As Boolean
        Return False
    End Function

    Public Overrides Function istZweilagig() As Boolean
        Return False
    End Function


    Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub

    Public Overrides Sub berechneUndSetzeStatik()

    End Sub

#End Region ' Methoden

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' Finde ein bestimmtes Dach aus der List der Dächer nach der gewünschten
    ''' Dachid.
    ''' </summary>
    ''' <param name="r_DachDaten">Liste von Daten der Dachzeichnungen.</param>
    ''' <param name="p_DachID">ID des gesuchten Daches</param>
    ''' <returns>null, wenn Dach nicht existiert. // Bachdaten, wenn Dach existiert. 
    ''' Kann auch noch leer sein.</returns>
    Private Function findeDach(ByVal r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), _
                               ByVal p_DachID As Integer) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        ' Linear search returning the first entry whose ID equals p_DachID, or Nothing when none
        ' matches. The list itself must not be Nothing, and a Nothing entry throws when its ID is
        ' read.
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

        ' Finde die Liste der Stückliste zu einem bestimmten Dach
        For Each dachEintrag As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
            If dachEintrag.ID = p_DachID Then
                dz = dachEintrag
                Exit For
            End If
        Next


        Return dz
    End Function

#End Region ' Hilfsfunktionen

    ' Aus den Aufrufern (Dachzeichnung): ob die Module quer montiert werden, gehalten wie gesetzt.
    Public Property IstQuerMontage As Boolean

End Class
End Namespace
