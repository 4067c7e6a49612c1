' Models a single-layer clamp mounting system on one kind of rail. It keeps its own rail type,
' roof construction, clamp system and trapezoid flag on top of the base's load and fastening
' settings. From these it answers geometry questions: which module orientations are allowed, the
' gaps between modules, the overhang, and the fastener spacing looked up in the rail type's
' statics table. It builds the bill of materials by extending the base list with rails,
' substructure, clamps and frame screws. The four own settings are written after the base's XML,
' read back element by element with the base as fallback, and compared in Equals after the base
' comparison.
Option Explicit On
Option Strict On

Imports Lanvotra.Artikel
Imports Lanvotra.Typ
Imports Galnelio.Statik

Namespace PVscout.Gestellsystem.Lanvotra
Partial Public Class EinlagigesKlemmsystem
    Inherits BasisGestellLanvotra
    Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem
    ' Screw article key for a normal module frame; holds its own name.
    Private Const Database_Lanvotra_SchraubeModulrahmenNormal As String = "Database_Lanvotra_SchraubeModulrahmenNormal"
    ' Rail-type and substructure article keys of the Mini and in-roof builds; each holds its own name.
    Private Const Database_LanvotraSchienentypArtNrMini As String = "Database_LanvotraSchienentypArtNrMini"
    Private Const Database_LanvotraUnterkonstruktionMiniArtNr As String = "Database_LanvotraUnterkonstruktionMiniArtNr"
    Private Const Database_LanvotraSchienentypArtNrIndachBauweise As String = "Database_LanvotraSchienentypArtNrIndachBauweise"
    Private Const Database_LanvotraUnterkonstruktionIndachArtNr As String = "Database_LanvotraUnterkonstruktionIndachArtNr"
    ' The attribute that carries the rail type's assembly-qualified name.
    Private Const System_Klasse As String = "Typ"

    ''' <summary>
    ''' Leaves rail type, roof construction and clamp system Nothing and TrapezAktiv False, so
    ''' WriteXml omits those three elements until they are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Load, module and fastening settings go to the base; only rail type, roof construction, clamp
    ''' system and the trapezoid flag are stored here.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Lanvotra.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.Lanvotra.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.Lanvotra.Typ.Klemmsystem, ByVal p_Holzschraube As Global.Lanvotra.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, ByVal p_KlemmenSetsVerwenden As Boolean)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_BefestigungselementBfmTrapez, p_KlemmenSetsVerwenden)
        m_Schienentyp = p_Schienentyp
        m_Dachkonstruktion = p_Dachkonstruktion
        m_Klemmsystem = p_Klemmsystem
        m_TrapezAktiv = p_TrapezAktiv
    End Sub

    ''' <summary>
    ''' Used by Copy; the three object fields are reference types, so the copy shares those
    ''' instances with the template instead of getting its own.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As EinlagigesKlemmsystem)
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_Klemmsystem = p_Vorlage.m_Klemmsystem
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
    End Sub


    ''' <summary>
    ''' Both clamp distances are 3 cm, the same value the getters below return as a literal when no
    ''' clamp article is found.
    ''' </summary>
    Public Const c_MITTELKLEMMASTAND_M As Decimal = 0.03@
    Public Const c_ENDKLEMMABSTAND_M As Decimal = 0.03@

    ''' <summary>
    ''' Drives MaximaleSchienenlaenge_m and through it both sides of MaximaleFelddimension_m.
    ''' </summary>
    Public Const c_MAX_SCHIENENLAENGE_M As Decimal = 20
    Public Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3@

    ''' <summary>
    ''' Returned unchanged by SchienenbreiteEindimensional_m.
    ''' </summary>
    Public Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1@
    Public Const c_TOLERANZ_M As Decimal = 0

    Private m_Schienentyp As Global.Lanvotra.Typ.Schienentyp
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Private m_Klemmsystem As Global.Lanvotra.Typ.Klemmsystem
    Private m_TrapezAktiv As Boolean

    Public Property Schienentyp As Global.Lanvotra.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.Lanvotra.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property

    Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property

    Public Property Klemmsystem As Global.Lanvotra.Typ.Klemmsystem
        Get
            Return m_Klemmsystem
        End Get
        Set(ByVal value As Global.Lanvotra.Typ.Klemmsystem)
            m_Klemmsystem = value
        End Set
    End Property

    Public Property TrapezAktiv As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(ByVal value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property

    ''' <summary>
    ''' Decides from the roof construction passed in, not the stored one: trapezoid mode with
    ''' fastening directly on the roof covering allows it, otherwise only a rafter roof does. A
    ''' module that permits clamping on its short side allows it in every case; e.g. a purlin roof
    ''' without trapezoid mode and without short-side clamping gives False.
    ''' </summary>
    Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Dim Moeglich As Boolean = False
            If TrapezAktiv AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung() Then
                Moeglich = True
            Else
                Moeglich = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            End If
            If Not Moeglich Then Moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)
            Return Moeglich
        End Get
    End Property

    ''' <summary>
    ''' The result does not depend on p_Hochkant. On a rafter roof the middle clamp's module gap is
    ''' converted from mm, so 20 mm gives 0.02 m; any other roof gives a fixed 0.01 m, and a missing
    ''' middle clamp article gives 0.03 m.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If getMittelKlemme(Modul) Is Nothing Then Return 0.03@
            If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return (getMittelKlemme(Modul).AbstandPVModule_mm / 1000)
            Else
                Return 0.01@
            End If
        End Get
    End Property

    ''' <summary>
    ''' Square limit using the 20 m maximum rail length on both sides, narrowed to Single for SizeF.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(CSng(MaximaleSchienenlaenge_m), CSng(MaximaleSchienenlaenge_m))
        End Get
    End Property

    ''' <summary>
    ''' A zero minimum puts no lower bound on the field size.
    ''' </summary>
    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Mirrors HochkantmontageMoeglich: trapezoid mode with direct fastening forbids it, otherwise
    ''' only a purlin roof allows it. The short-side clamping check can still turn either False into
    ''' True.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Dim Moeglich As Boolean = False
            If TrapezAktiv AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung() Then
                Moeglich = False
            Else
                Moeglich = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
            End If
            If Not Moeglich Then Moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)
            Return Moeglich
        End Get
    End Property

    ''' <summary>
    ''' Swapped against HorizontalAbstand_m: a rafter roof gives a fixed 0.01 m, any other roof
    ''' takes the clamp gap plus 2 mm in metres, so 20 mm gives 0.022 m.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If getMittelKlemme(Modul) Is Nothing Then Return 0.03@ 'Bei Kleinverbrauchern nicht in Artikeltabelle vorhanden
            If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return 0.01@
            Else
                Return CDec((getMittelKlemme(Modul).AbstandPVModule_mm + 2) * 0.001)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Converts the end clamp's module gap from mm to m, e.g. 25 mm gives 0.025 m.
    ''' </summary>
    ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            'Bei Kleinverbrauchern nicht in Artikeltabelle vorhanden
            If getEndKlemme(Modul) Is Nothing Then Return 0.03@
            Return (getEndKlemme(Modul).AbstandPVModule_mm) / 1000
        End Get
    End Property

    ReadOnly Property HakenProQm() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return getHakenProQm()
        End Get
    End Property

    ''' <summary>
    ''' The overhang is 30 % of the module width for the given orientation, e.g. a 1.0 m wide module
    ''' gives 0.3 m.
    ''' </summary>
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        Return getModulBreite_m(p_Hochkant) * 0.3
    End Function

    ''' <summary>
    ''' Only a purlin roof passes False as the orientation flag to getAuskragung_m. A rafter roof
    ''' and every other value pass True.
    ''' </summary>
    ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Dim Kurzerabstand As Boolean = True
            Select Case Me.Dachkonstruktion
                Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    Kurzerabstand = True
                Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    Kurzerabstand = False
                Case Else
                    Kurzerabstand = True
            End Select
            Return CDec(getAuskragung_m(Kurzerabstand))
        End Get
    End Property

    ''' <summary>
    ''' Looks up the rail type's statics table by roof pitch, module height for the orientation,
    ''' wind pressure and snow load. Negative table values are raised to 0. Schienentyp must be set
    ''' first.
    ''' </summary>
    ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Dim Wert As Decimal = Schienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
            Return Math.Max(Wert, 0)
        End Get
    End Property

    ''' <summary>
    ''' The maximum distance and direction arguments do not affect the result; it delegates to the
    ''' single-argument overload.
    ''' </summary>
    ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return (c_MAX_SCHIENENLAENGE_M)
        End Get
    End Property

    ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return (c_SCHIENENBREITEEINDIMENSIONAL)
        End Get
    End Property

    ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return (0)
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new field object, so callers do not share state through it.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
        Get
            Return New Global.Lanvotra.Modulfeld.KlemmsystemEinlagig()
        End Get
    End Property

#Region "Stückliste"
    ''' <summary>
    ''' Extends the base list. The argument must be a Dachzeichnung, or CType throws. Without a
    ''' demand list the base items are returned with no rails, substructure or clamps added.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)

        Dim StkList As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
        Dim Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Dachzeichnung.BedarfsListe
        If BedarfsListe Is Nothing Then Return StkList
        ' Rails are taken from the landscape-mounting rail list of the demand list, using this
        ' system's rail type.
        MyBase.getSchienen(StkList, BedarfsListe.ListeQuerMontageSchienen, Me.Schienentyp, Dachzeichnung.ID)
        ' The rail type is compared by value, so an equal copy of the database rail type matches.
        If Global.Lanvotra.Typ.Schienentyp.Equals(Schienentyp, getDatabase_LanvotraSchienentyp(Database_LanvotraSchienentypArtNrMini)) Then
            ' Substructure quantity is two per module, e.g. 12 modules give 24 pieces. A missing
            ' database article adds nothing.
            Dim UnterkonstruktionMini = getDatabaseUnterkonstruktionLanvotra(Database_LanvotraUnterkonstruktionMiniArtNr)
            If Not UnterkonstruktionMini Is Nothing Then
                StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Dachzeichnung.ListePVModule.Count * 2, 1, UnterkonstruktionMini, Dachzeichnung.ID))
            End If
        ElseIf Global.Lanvotra.Typ.Schienentyp.Equals(Schienentyp, getDatabase_LanvotraSchienentyp(Database_LanvotraSchienentypArtNrIndachBauweise)) Then
            Dim UnterkonstruktionIndach = getDatabaseUnterkonstruktionLanvotra(Database_LanvotraUnterkonstruktionIndachArtNr)
            If Not UnterkonstruktionIndach Is Nothing Then
                StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Dachzeichnung.ListePVModule.Count * 2, 1, UnterkonstruktionIndach, Dachzeichnung.ID))
            End If
        End If
        ' Clamp counts come from the demand list; a count of zero or less adds no clamp or screw
        ' item for that kind.
        Dim Endklemme, Mittelklemme As Int32
        Endklemme = BedarfsListe.AnzahlEndklemmen_St
        Mittelklemme = BedarfsListe.AnzahlMittelklemmen_St
        If Endklemme > 0 Then
            '--- Klemmen
            Dim StkListKlemme As Galnelio.Artikel.Artikel = getEndKlemme(Me.Modul)
            If StkListKlemme IsNot Nothing Then
                StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Endklemme, 1, StkListKlemme, Dachzeichnung.ID))
            End If
            ' For framed modules without clamp sets, each end clamp gets two screw items: the
            ' end-clamp frame screw (True) and the normal frame screw. Both use the clamp count as
            ' quantity, so 8 end clamps give 8 clamps, 8 plus 8 screws. Articles not found are
            ' skipped silently.
            If Me.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                If KlemmenSetsVerwenden = False Then
                    '--- Schraube Modulrahmen
                    StkListKlemme = getSchraubeRahmenKlemmen(Me.Modul, True)
                    If StkListKlemme IsNot Nothing Then
                        StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Endklemme, 1, StkListKlemme, Dachzeichnung.ID))
                    End If
                    StkListKlemme = getDatabaseSchraubenLanvotra(Database_Lanvotra_SchraubeModulrahmenNormal)
                    If StkListKlemme IsNot Nothing Then
                        StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Endklemme, 1, StkListKlemme, Dachzeichnung.ID))
                    End If
                End If
            End If
        End If
        If Mittelklemme > 0 Then
            '--- Klemmen
            Dim StkListKlemme As Galnelio.Artikel.Artikel = getMittelKlemme(Me.Modul)
            If StkListKlemme IsNot Nothing Then
                StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Mittelklemme, 1, StkListKlemme, Dachzeichnung.ID))
            End If
            ' Same screw rule as for end clamps, but with the middle-clamp frame screw (False) and
            ' the middle clamp count.
            If Me.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                If KlemmenSetsVerwenden = False Then
                    '--- Schraube Modulrahmen
                    StkListKlemme = getSchraubeRahmenKlemmen(Me.Modul, False)
                    If StkListKlemme IsNot Nothing Then
                        StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Mittelklemme, 1, StkListKlemme, Dachzeichnung.ID))
                    End If
                    StkListKlemme = getDatabaseSchraubenLanvotra(Database_Lanvotra_SchraubeModulrahmenNormal)
                    If StkListKlemme IsNot Nothing Then
                        StkList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Mittelklemme, 1, StkListKlemme, Dachzeichnung.ID))
                    End If
                End If
            End If
        End If
        Return StkList
    End Function
#End Region

    ''' <summary>
    ''' Relies on the copy constructor, so the copy shares rail type, roof construction and clamp
    ''' system instances with this object.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New EinlagigesKlemmsystem(Me) 'Copy() ------> neuruf von Sich Selbst
    End Function

    ''' <summary>
    ''' Dispatches on the element's local name, which for the object settings is the full type name
    ''' as written by WriteXml. Returns True when the element was handled here.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case GetType(Global.Lanvotra.Typ.Schienentyp).ToString
                ' The attribute holds the concrete rail type's assembly-qualified name.
                ' Type.GetType returns Nothing when the type cannot be resolved, and a type not
                ' derived from the rail type is treated the same way.
                Dim TypeString As String = p_reader.GetAttribute(System_Klasse)
                Dim SchienentypType As Type
                Dim SchienentypServer As Global.Lanvotra.Typ.Schienentyp
                SchienentypType = Type.GetType(TypeString)
                If SchienentypType IsNot Nothing AndAlso Not GetType(Global.Lanvotra.Typ.Schienentyp).IsAssignableFrom(SchienentypType) Then
                    SchienentypType = Nothing
                End If
                ' Unresolvable rail types are logged and their element is skipped. The previous
                ' rail type is kept, and True lets reading continue with the next element.
                If (SchienentypType Is Nothing) Then
                    Trace.TraceError(ModDatenbankLanvotra.Message_Lanvotra_Fehler_KlemmenTyp & vbLf + TypeString & vbLf + ModDatenbankLanvotra.Message_Lanvotra_Fehler_Updatedrunterladen)
                    p_reader.Skip()
                    Return True
                End If
                ' CreateInstance with no arguments calls the public parameterless constructor of
                ' the concrete type; that instance then reads its own content from the reader.
                SchienentypServer = CType(SchienentypType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Lanvotra.Typ.Schienentyp)
                Me.Schienentyp = SchienentypServer
                Me.Schienentyp.ReadXml(p_reader)
            Case GetType(Galnelio.Typ.Dachkonstruktion).ToString
                ' A fresh instance replaces any existing one before it reads its content, so no
                ' values carry over from earlier settings.
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                Me.Dachkonstruktion.ReadXml(p_reader)
            Case GetType(Global.Lanvotra.Typ.Klemmsystem).ToString
                Me.Klemmsystem = New Global.Lanvotra.Typ.Klemmsystem
                Me.Klemmsystem.ReadXml(p_reader)
            Case "TrapezAktiv"
                ' ReadElementString reads the text and moves past the element;
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                ' Elements not known here are passed to the base, whose result is returned.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Base elements come first. Each object setting is written only when it is non-Nothing, named
    ''' by its type's full name so ReadXmlSelect matches it, and the rail type also carries its
    ''' assembly-qualified name for rebuilding. TrapezAktiv is always written.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)

        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement(GetType(Global.Lanvotra.Typ.Schienentyp).ToString) ' write element
            writer.WriteAttributeString(System_Klasse, Me.Schienentyp.GetType.AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Me.Dachkonstruktion IsNot Nothing Then
            writer.WriteStartElement(GetType(Galnelio.Typ.Dachkonstruktion).ToString) ' write element
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Me.Klemmsystem IsNot Nothing Then
            writer.WriteStartElement(GetType(Global.Lanvotra.Typ.Klemmsystem).ToString) ' write element
            Me.Klemmsystem.WriteXml(writer)
            writer.WriteEndElement()
        End If

        writer.WriteElementString("TrapezAktiv", System.Xml.XmlConvert.ToString(m_TrapezAktiv))

    End Sub
    ''' <summary>
    ''' The base comparison decides first. When p1 is not this class, the base result stands;
    ''' otherwise rail type, roof construction and clamp system are compared by their types' own
    ''' Equals, and then the trapezoid flag.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If Not BasisGestellLanvotra.Equals(p1, p2) Then Return False
        If Not TypeOf p1 Is EinlagigesKlemmsystem Then Return True
        Dim t1 As EinlagigesKlemmsystem = CType(p1, EinlagigesKlemmsystem)
        Dim t2 As EinlagigesKlemmsystem = CType(p2, EinlagigesKlemmsystem)
        If Not Global.Lanvotra.Typ.Schienentyp.Equals(t1.Schienentyp, t2.Schienentyp) Then Return False
        If Not Galnelio.Typ.Base.Equals(t1.Dachkonstruktion, t2.Dachkonstruktion) Then Return False
        If Not Global.Lanvotra.Typ.Klemmsystem.Equals(t1.Klemmsystem, t2.Klemmsystem) Then Return False
        If t1.TrapezAktiv <> t2.TrapezAktiv Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Routes instance comparison through the shared version with this object as the first
    ''' argument.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        Return EinlagigesKlemmsystem.Equals(Me, obj)
    End Function

End Class
End Namespace
