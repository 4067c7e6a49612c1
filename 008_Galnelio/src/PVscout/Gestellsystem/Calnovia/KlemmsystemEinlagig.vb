' Models a single-layer clamp mounting system for PV modules. It derives module gaps, the maximum
' hook spacing, the cantilever, hooks per square metre, the mounting orientations allowed and the
' end and middle clamps, then adds clamps, extra parts, wood screws and rails to the bill of
' materials. The spacing comes from the rail type's static table and feeds both the cantilever and
' the hook density. Clamp lookup depends on the module frame and the rail designation. Rail type,
' wood screw, roof construction and TrapezAktiv are the state that is persisted through
' WriteXml/ReadXmlSelect, compared by Equals and copied by Copy.
Option Strict On
Option Explicit On
Option Infer On

Imports Galnelio
Imports System.Xml
Imports Galnelio.Typ
Imports Calnovia.Typ
Imports Calnovia.Artikel

Namespace PVscout.Gestellsystem.Calnovia


    Partial Public Class KlemmsystemEinlagig
        Inherits BasisGestellCalnovia
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

        ''' <summary>
        ''' Leaves rail type, screw and roof construction as Nothing and TrapezAktiv as False. With
        ''' no rail type, the spacing falls back to 0.8 m and frameless modules find no clamp.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Einlagiges Klemmsystem aus Haken, Modul, Lasten, Schiene, Holzschraube und Dachkonstruktion.
        ''' Die Optionen der Dachanbindung (Sims, Zwischensims, First, Traufe, Folie, Pappe) und die Zahl der Pfetten gehören zum Aufruf; das System hält keine davon.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean, _
                ByVal p_VerbindetSimsMitDach As Boolean, ByVal p_VerbindetZwischensimsMitDach As Boolean, ByVal p_VerbindetFirstMitDach As Boolean, ByVal p_MitFirstAnpassung As Boolean, _
                ByVal p_ModuleAufFolie As Boolean, ByVal p_ModuleAufPappe As Boolean, ByVal p_VerbindetTraufeMitDach As Boolean, ByVal p_MitTraufenAnpassung As Boolean, _
                ByVal p_Schienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_Holzschraube As Global.Calnovia.Artikel.Schraube, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                ByVal p_AnzahlPfetten As Decimal, ByVal p_TrapezAktiv As Boolean, ByVal p_AbstandDK_cm As Decimal)
            ' The base class takes the fastener, module, wind and snow loads, roof pitch and
            ' MitAufliegen. This class keeps the rail type, wood screw, roof construction,
            ' TrapezAktiv and AbstandDK_cm, which getAuskragung_m reads.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
            Me.Schienentyp = p_Schienentyp
            Me.Holzschraube = p_Holzschraube
            Me.Dachkonstruktion = p_Dachkonstruktion
            Me.TrapezAktiv = p_TrapezAktiv
            Me.AbstandDK_cm = p_AbstandDK_cm
        End Sub

        ''' <summary>
        ''' Used by Copy. It copies the four fields this class declares and hands everything else to
        ''' the base copy constructor.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As KlemmsystemEinlagig)
            MyBase.New(p_Vorlage)
            Me.Schienentyp = p_Vorlage.Schienentyp
            Me.Holzschraube = p_Vorlage.Holzschraube
            Me.Dachkonstruktion = p_Vorlage.Dachkonstruktion
            Me.TrapezAktiv = p_Vorlage.TrapezAktiv
        End Sub


#Region "Deklarationen"

        ''' <summary>
        ''' The end clamp distance is 0.02 m and the tolerance is zero. The 20 m maximum rail length
        ''' also bounds both sides of the field (see MaximaleFelddimension_m). The one-dimensional
        ''' rail width is 0.1 m.
        ''' </summary>
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.02D
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D

        Private m_Schienentyp As Global.Calnovia.Typ.Schienentyp
        Private m_Holzschraube As Global.Calnovia.Artikel.Schraube
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_TrapezAktiv As Boolean

#End Region

#Region "Properties"

        ''' <summary>
        ''' Explicit interface form with three parameters. Only p_Hochkant is forwarded, so for the
        ''' same orientation the result is the same whatever p_MaxDKAbstand_m and p_DK_Vertikal are.
        ''' </summary>
        Private ReadOnly Property IEindimensionalesGestellsystem_Item(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public Property Schienentyp As Global.Calnovia.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Global.Calnovia.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Holzschraube As Global.Calnovia.Artikel.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(ByVal value As Global.Calnovia.Artikel.Schraube)
                m_Holzschraube = value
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

        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return c_ENDKLEMMABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Gap between modules across the row, in metres. It does not depend on p_Hochkant. With no
        ''' middle clamp for the module it is 0.012 m. On a rafter roof it is the clamp's module gap
        ''' plus 2 mm. On any other roof it is a fixed 0.01 m. VertikalAbstand_m mirrors this with
        ''' the two roof cases swapped.
        ''' </summary>
        Default Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m
            Get
                If getMittelKlemme(Modul) Is Nothing Then Return 0.012D
                If Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    ' Example: a middle clamp with AbstandPVModule_mm = 18 gives (18 + 2) * 0.001
                    ' = 0.020 m.
                    Dim Auftraglast_N_pro_m = CDbl(getMittelKlemme(Modul).AbstandPVModule_mm + 2) * 0.001
                    Return CDec(Auftraglast_N_pro_m)
                Else
                    Return 0.01D
                End If
            End Get
        End Property

        ''' <summary>
        ''' Picks a flag from the roof construction: False only for a purlin roof, otherwise True.
        ''' This includes a roof construction of Nothing, because the Is comparisons then fail and
        ''' the Else branch runs. The flag reaches getAuskragung_m as its p_Hochkant argument, so it
        ''' selects which module height the spacing table is read with.
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Dim TraversenLast As Boolean = True
                Dim Dachkonstruktion As Galnelio.Typ.Dachkonstruktion = Me.Dachkonstruktion
                If Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    TraversenLast = True
                ElseIf Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    TraversenLast = False
                Else
                    TraversenLast = True
                End If

                Return CDec(getAuskragung_m(TraversenLast))
            End Get
        End Property

        ''' <summary>
        ''' Maximum hook spacing along the rail, in metres. It is looked up in the rail type's
        ''' static table by roof pitch, module height for the orientation, wind pressure and ground
        ''' snow load. Without a rail type it is 0.8 m. This value drives getAuskragung_m and
        ''' HakenProQm.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                If Me.Schienentyp Is Nothing Then
                    Return 0.8D
                Else
                    Dim Wert = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, _
                                                                                 Me.getModulHoehe_m(p_Hochkant), _
                                                                                 Me.Winddruck_kN_pro_m2, _
                                                                                 Me.SchneelastAmBoden_kN_pro_m2)
                    Return Wert
                End If
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property


        ''' <summary>
        ''' Vertical gap between module rows. On a rafter roof it is fixed at 0.01 m. Otherwise it
        ''' is the middle clamp's module gap plus 2 mm, for example 18 mm gives 0.020 m. With no
        ''' middle clamp it is 0.012 m.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m
            Get
                If getMittelKlemme(Modul) Is Nothing Then Return 0.012D
                If Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return 0.01D
                Else
                    Dim Auftraglast_N_pro_m = CDbl(getMittelKlemme(Modul).AbstandPVModule_mm + 2) * 0.001
                    Return CDec(Auftraglast_N_pro_m)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Estimates hook density on a reference field 100 modules wide and 100 rows high, so edge
        ''' effects count for little.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' Faktor_cm is used as the count of modules across the field. The width is 100
                ' module widths plus 99 horizontal gaps.
                Dim Faktor_cm As Integer = 100
                Dim Faktor As Integer = 100
                ' Portrait orientation is fixed here, so the spacing and both gaps are always
                ' those for p_Hochkant = True.
                Dim schieneHochkant As Boolean = True
                ' 2 * 100: the per-row hook count is multiplied by this factor, which treats each
                ' of the 100 rows as carrying hooks twice.
                Dim anzHakenProReihe As Double = Faktor * 2

                'rechnerisch bestimmen
                Dim Auflagelast_N_pro_m As Double = CDbl(Modul.Breite_mm / 1000 * Faktor_cm + (Me.HorizontalAbstand_m(schieneHochkant) * (Faktor_cm - 1)))
                ' Takes a cantilever off each end of the field width, so only the span between the
                ' outermost hooks is divided by the spacing.
                Dim AuflagelastMinuskg As Double = Auflagelast_N_pro_m - CDbl(2 * KragarmEindimensional_m)

                'Wie viele horizontale Hakenabstände gibt es?
                Dim anzHaken As Integer = CInt(Math.Ceiling(AuflagelastMinuskg / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(schieneHochkant)))) + 1

                ' anzHaken is the number of spacings, rounded up, plus one. The result is hooks
                ' per row times 2 * 100 rows,
                ' divided by the field area. The height is 100 rows of module length plus gap,
                ' minus one trailing gap. Example: width 100 m, Kragarm 0.3 m and spacing 0.8 m
                ' give Ceiling(99.4 / 0.8) + 1 = 126. Module length 1.7 m and gap 0.01 m give a
                ' height of 170.99 m, so 126 * 200 / (100 * 170.99) ≈ 1.47.
                Dim hakenProQuadratmeter As Decimal = CDec(anzHaken * anzHakenProReihe / _
                                                           (Auflagelast_N_pro_m * CDbl((Modul.Laenge_mm / 1000 + Me.VertikalAbstand_m(schieneHochkant)) * Faktor - Me.VertikalAbstand_m(schieneHochkant))))
                Return hakenProQuadratmeter
            End Get

        End Property


        ''' <summary>
        ''' Portrait mounting is allowed if, with TrapezAktiv set, the fastener is a trapezoidal or
        ''' clamp type; otherwise it is allowed only on a rafter roof. If this first result is
        ''' False, it still becomes True when the module allows clamping on its short side.
        ''' DirectCast requires Befestigungsmittel to be a Haken, otherwise an InvalidCastException
        ''' is thrown.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
            Get
                Dim ResultPreSet As Boolean = False

                If Me.TrapezAktiv Then
                    If DirectCast(Me.Befestigungsmittel, Global.Calnovia.Artikel.Haken).istTrapez Then
                        ResultPreSet = True
                    ElseIf DirectCast(Me.Befestigungsmittel, Global.Calnovia.Artikel.Haken).istKlemme Then
                        ResultPreSet = True
                    Else
                        'Dach- und DK- Einschränkung
                        ResultPreSet = p_Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    End If
                Else
                    'Dach- und DK- Einschränkung
                    ResultPreSet = p_Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                End If

                If ResultPreSet = False Then
                    ResultPreSet = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Me.Modul)
                End If
                Return ResultPreSet
            End Get
        End Property

        ''' <summary>
        ''' Mirrors HochkantmontageMoeglich. With TrapezAktiv and a trapezoidal or clamp fastener,
        ''' the first result is False. Otherwise landscape mounting needs a purlin roof. The
        ''' short-side clamping check can still turn False into True, so a trapezoidal fastener
        ''' allows landscape mounting only through that check.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich
            Get
                Dim ResultPreSet As Boolean = False

                If Me.TrapezAktiv Then
                    If DirectCast(Me.Befestigungsmittel, Global.Calnovia.Artikel.Haken).istTrapez Then
                        ResultPreSet = False
                    ElseIf DirectCast(Me.Befestigungsmittel, Global.Calnovia.Artikel.Haken).istKlemme Then
                        ResultPreSet = False
                    Else
                        'Dach- und DK- Einschränkung
                        ResultPreSet = p_Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    End If
                Else
                    'Dach- und DK- Einschränkung
                    ResultPreSet = p_Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                End If

                If ResultPreSet = False Then
                    ResultPreSet = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Me.Modul)
                End If
                Return ResultPreSet
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property


        ''' <summary>
        ''' Square 20 m by 20 m field limit, taken from MaximaleSchienenlaenge_m.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
            Get
                Dim Result = New System.Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' No lower bound on the field size.
        ''' </summary>
        Public Overrides ReadOnly Property MinimaleFelddimension_m() As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

            Get
                Dim Result = New System.Drawing.SizeF(0, 0)
                Return Result
            End Get
        End Property


        ''' <summary>
        ''' Returns a new module field object on each access, so callers share no state through it.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld
            Get
                Return New StatischesModulfeldEinlagigKlemmen
            End Get
        End Property

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Goes through the copy constructor, so the four fields of this class are carried over.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New KlemmsystemEinlagig(Me)
        End Function

        ''' <summary>
        ''' Handles the elements of this class and returns True for them. Any other element name
        ''' goes to the base reader. The element names must match those that WriteXml writes.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Schienentyp1"
                    ' WriteXml stores the assembly-qualified type name, so Type.GetType can
                    ' resolve the rail class here.
                    Dim typName As String = p_reader.GetAttribute("Typ")
                    Dim klasse As Type = Type.GetType(typName)
                    ' Unknown type: the error is logged, the element subtree is skipped and True
                    ' is returned. Reading goes on and Schienentyp keeps its previous value.
                    If klasse Is Nothing Then
                        Trace.TraceError("Typ '" & typName & "' wurde nicht gefunden.")
                        p_reader.Skip()
                        Return True
                    End If
                    ' Creates the rail through its parameterless constructor by reflection, then
                    ' lets it read its own content from the reader.
                    Dim schiene As Global.Calnovia.Typ.Schienentyp = CType(klasse.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Calnovia.Typ.Schienentyp)
                    Me.Schienentyp = schiene
                    Me.Schienentyp.ReadXml(p_reader)

                Case "Holzschraube"
                    Me.Holzschraube = New Global.Calnovia.Artikel.Schraube
                    Me.Holzschraube.ReadXml(p_reader)

                Case "Dachkonstruktion"
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                    Me.Dachkonstruktion.ReadXml(p_reader)
                    ' The property logic compares roof constructions with Is, which is reference
                    ' identity. A freshly read instance that equals one of the shared values is
                    ' replaced by that shared instance, so the rafter and purlin branches still
                    ' match after loading.
                    If Galnelio.Typ.Base.Equals(Me.Dachkonstruktion, Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    If Galnelio.Typ.Base.Equals(Me.Dachkonstruktion, Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH

                Case "TrapezAktiv"
                    ' ReadElementString consumes the whole element. XmlConvert accepts true,
                    ' false, 1 and 0.
                    m_TrapezAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        ''' <summary>
        ''' The base data is written first, then each object field only when it is set. TrapezAktiv
        ''' is always written.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)

            If Me.Schienentyp Is Nothing = False Then
                writer.WriteStartElement("Schienentyp1")
                ' Writes the assembly-qualified name so ReadXmlSelect can find the concrete rail
                ' class with Type.GetType.
                writer.WriteAttributeString("Typ", Me.Schienentyp.GetType.AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Holzschraube Is Nothing = False Then
                writer.WriteStartElement("Holzschraube")
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Dachkonstruktion Is Nothing = False Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

            writer.WriteElementString("TrapezAktiv", XmlConvert.ToString(m_TrapezAktiv))

        End Sub

        ''' <summary>
        ''' The base comparison runs first. If p1 is not of this class, the base result stands,
        ''' which at that point is True. Otherwise rail type, screw, roof construction and
        ''' TrapezAktiv are each compared through their own type's shared Equals.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim klem1 As KlemmsystemEinlagig
            Dim klem2 As KlemmsystemEinlagig

            If Not BasisGestellCalnovia.Equals(p1, p2) Then Return False
            If Not TypeOf p1 Is KlemmsystemEinlagig Then Return True

            klem1 = CType(p1, KlemmsystemEinlagig)
            klem2 = CType(p2, KlemmsystemEinlagig)

            If Not Global.Calnovia.Typ.Schienentyp.Equals(klem1.Schienentyp, klem2.Schienentyp) Then Return False
            If Not Global.Calnovia.Artikel.Schraube.Equals(klem1.Holzschraube, klem2.Holzschraube) Then Return False
            If Not Galnelio.Typ.Base.Equals(klem1.Dachkonstruktion, klem2.Dachkonstruktion) Then Return False
            If klem1.TrapezAktiv <> klem2.TrapezAktiv Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Instance equality goes through the shared comparison with Me as the first argument.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            Return KlemmsystemEinlagig.Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Builds on the base bill of materials. p_Dachzeichung must be a Dachzeichnung, because
        ''' CType throws otherwise. Clamps come first, then the optional under-construction part,
        ''' wood screws, carrier rails with connectors and, for frameless modules, profiles.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim Result = MyBase.getStueckliste(p_Dachzeichung)

            Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim Anzahl_klemmen As Integer = 0
            Dim Anzahl_Schienen As Integer = 0
            ' Only carrying and roof rails count, and the module carrier rails (Querschiene) the field
            ' lays. Each adds 2 to Anzahl_Schienen and adds
            ' floor(rail length / module width) - 1 middle clamps, one per joint between modules
            ' that fit end to end. Example: a 10.5 m rail with 1000 mm modules adds floor(10.5) -
            ' 1 = 9. Module gaps are not part of this division.
            For Each rail As Galnelio.Dachzeichnung.Data.Rail In dz.ListeSchienen
                If rail.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Tragschiene OrElse _
                    rail.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Dachschiene OrElse _
                    rail.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene Then
                    Anzahl_Schienen += 2
                    Anzahl_klemmen = CInt(Anzahl_klemmen + (Math.Floor(rail.SchienenLaenge_m / (dz.PVModul.Breite_mm / 1000)) - 1))
                End If
            Next

            ' Passes the rail-end count and the middle clamp count to klemmenHinzufuegen, together
            ' with the drawing's module and its ID.
            klemmenHinzufuegen(Result, CType(dz.PVModul, Galnelio.Artikel.PVModul), Anzahl_Schienen, Anzahl_klemmen, dz.ID)

            ' Only when the end clamp for the drawing's module belongs to the LAMINAT_ECO system
            ' is one under-construction part added for each rail end and each middle clamp.
            ' Example: 2 rails give 4, plus 9 middle clamps, for a quantity of 13.
            If Me.getEndKlemme(CType(dz.PVModul, Galnelio.Artikel.PVModul)) Is Nothing = False Then
                If Global.Calnovia.Typ.Klemmsystem.Equals(Me.getEndKlemme(CType(dz.PVModul, Galnelio.Artikel.PVModul)).KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) Then
                    Dim UnterkonstruktionName = "8239689 SL-EvoTop UntKon.Blech SL-H."
                    ' The article is looked up in the database by this exact name string.
                    Dim SL_EvoTop_Unterkonstruktion = CType(ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(UnterkonstruktionName), Galnelio.Artikel.Artikel)
                    Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Anzahl_Schienen + Anzahl_klemmen), 1D, SL_EvoTop_Unterkonstruktion, dz.ID))
                End If
            End If

            '3. Holzschrauben
            Dim pvmodul As Galnelio.Artikel.PVModul = CType(dz.PVModul, Galnelio.Artikel.PVModul)
            ' The hook count is taken from the hooks actually placed in the drawing.
            Dim Anzahl_Haken = dz.getAnzahlGesetzterHaken()
            ' Wood screws are added only when a screw is set and the fastener is a hook.
            ' calcAnzahlHolzschraube turns the hook count into the screw count.
            If Me.Holzschraube Is Nothing = False AndAlso Me.Befestigungsmittel.istHaken Then
                Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(calcAnzahlHolzschraube(Anzahl_Haken)), 1D, Holzschraube, dz.ID))
            End If


            'PROFILE DEFINITIONEN FÜR CALNOVIA
            Result.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(dz.getModulTraegerSchienen, dz, _
                                                                               ModPVscout.getNurStangenware, _
                                                                               Me.Schiene6MeterVerwenden, _
                                                                               Me.Schienentyp, _
                                                                               Me.GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, _
                                                                               Me))
            '###METALLPROFILE ARTIKEL (ENDPROFILE)####'

            If pvmodul.ModulRahmen Is Galnelio.Typ.PVModulrahmen.RAHMENLOS Then

                ' For frameless modules this profile is added with the same quantity as the
                ' under-construction part, rail ends plus middle clamps. Both lines can appear in
                ' one list.
                Dim aluProfil = "8239693 SL-EvoTop UntKon.Profil 800mm SL1/-EB"

                Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Anzahl_Schienen + Anzahl_klemmen), 1D, _
                                                               CType(ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(aluProfil), Galnelio.Artikel.Artikel), dz.ID))
            End If

            Return Result

        End Function

        ''' <summary>
        ''' True only when both an end clamp and a middle clamp exist for the current module. With
        ''' either one missing, the result is False.
        ''' </summary>
        Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean

            If getEndKlemme(Me.Modul) Is Nothing OrElse getMittelKlemme(Me.Modul) Is Nothing Then

                Return False
            Else

                Return True

            End If

        End Function


        Protected Overrides Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme
            ' Holds the module thickness in mm, despite its name. It is checked against each
            ' clamp's thickness range, with both bounds inclusive.
            Dim maxDKAbstand As Double = CDbl(p_PVModul.Dicke_mm)

            ' Framed or unknown modules choose RAPID or ALUMINIUM clamps by RapidKlemmeVerwenden.
            ' Frameless modules choose by the rail's Bezeichnung; without a Schienentyp no clamp
            ' is found. The first matching database clamp wins, so database order decides between equal
            ' candidates.
            If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) OrElse _
                Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.UNBEKANNT) Then

                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    ' RapidKlemmeVerwenden is checked inside the loop for each clamp, so a single
                    ' pass finds either a RAPID or an ALUMINIUM end clamp.
                    If Me.RapidKlemmeVerwenden Then
                        If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso _
                            Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) AndAlso _
                            maxDKAbstand <= CDbl(klem.MaxModulDicke_mm) AndAlso _
                            maxDKAbstand >= CDbl(klem.MinModulDicke_mm) AndAlso _
                            Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                            Return klem
                        End If
                    Else
                        If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso _
                            Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) AndAlso _
                            maxDKAbstand <= CDbl(klem.MaxModulDicke_mm) AndAlso _
                            maxDKAbstand >= CDbl(klem.MinModulDicke_mm) AndAlso _
                            Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                            Return klem
                        End If
                    End If
                Next

            ElseIf Me.Schienentyp Is Nothing Then
                ' Frameless module without a rail type: no end clamp.
                Return Nothing

            ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "378532 SL-PlusS SL1 L+=") Then

                ' This rail designation allows only LAMINAT_ECO end clamps.
                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso _
                        Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) AndAlso _
                        maxDKAbstand <= CDbl(klem.MaxModulDicke_mm) AndAlso _
                        maxDKAbstand >= CDbl(klem.MinModulDicke_mm) AndAlso _
                        Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                        Return klem
                    End If
                Next

            ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "385090 SL-Standard H.") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "385096 SL-PlusB SL1 L+=") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "395496 SL-PlusS SL1-EB") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "385093 SL-PlusB SL1-EB") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "Schienentyp6") Then

                ' These designations accept either LAMINAT_PROFI_B or LAMINAT_PROFI_S, whichever
                ' fitting clamp comes first in the database. String.Equals is ordinal and
                ' case-sensitive. Any other designation falls through to Nothing.
                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso _
                        (Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse _
                         Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) AndAlso _
                        maxDKAbstand <= CDbl(klem.MaxModulDicke_mm) AndAlso _
                        maxDKAbstand >= CDbl(klem.MinModulDicke_mm) AndAlso _
                        Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                        Return klem
                    End If
                Next

            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Same choice by frame and rail designation as getEndKlemme. For framed or unknown modules
        ''' the grounding flag must also match. Frameless branches ignore grounding. Thickness is
        ''' compared directly in Decimal, with inclusive bounds.
        ''' </summary>
        Protected Overrides Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme

            If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) OrElse _
                Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.UNBEKANNT) Then

                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    If Me.RapidKlemmeVerwenden Then
                        If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso _
                            Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) AndAlso _
                            p_PVModul.Dicke_mm <= klem.MaxModulDicke_mm AndAlso _
                            p_PVModul.Dicke_mm >= klem.MinModulDicke_mm AndAlso _
                            Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                            ' A clamp that fits in every other respect but whose MitErdung differs
                            ' from Erdungsmittelklemme is skipped and the search goes on. If no
                            ' clamp matches, Nothing is returned.
                            If Me.Erdungsmittelklemme AndAlso klem.MitErdung Then
                                Return klem
                            ElseIf Not Me.Erdungsmittelklemme AndAlso Not klem.MitErdung Then
                                Return klem
                            End If
                        End If
                    Else
                        If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso _
                            Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) AndAlso _
                            p_PVModul.Dicke_mm <= klem.MaxModulDicke_mm AndAlso _
                            p_PVModul.Dicke_mm >= klem.MinModulDicke_mm AndAlso _
                            Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                            If Me.Erdungsmittelklemme AndAlso klem.MitErdung Then
                                Return klem
                            ElseIf Not Me.Erdungsmittelklemme AndAlso Not klem.MitErdung Then
                                Return klem
                            End If
                        End If
                    End If
                Next

            ElseIf Me.Schienentyp Is Nothing Then
                Return Nothing

            ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "378532 SL-PlusS SL1 L+=") Then

                ' Frameless module on this rail designation: only LAMINAT_ECO middle clamps, with
                ' no grounding check.
                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso _
                        Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) AndAlso _
                        p_PVModul.Dicke_mm <= klem.MaxModulDicke_mm AndAlso _
                        p_PVModul.Dicke_mm >= klem.MinModulDicke_mm AndAlso _
                        Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                        Return klem
                    End If
                Next

            ElseIf String.Equals(Me.Schienentyp.Bezeichnung, "385090 SL-Standard H.") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "385096 SL-PlusB SL1 L+=") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "395496 SL-PlusS SL1-EB") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "385093 SL-PlusB SL1-EB") OrElse _
                String.Equals(Me.Schienentyp.Bezeichnung, "Schienentyp6") Then

                ' The first fitting PROFI_B or PROFI_S middle clamp in database order is returned.
                For Each klem As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
                    If Galnelio.Typ.KlemmenArt.Equals(klem.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso _
                        (Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse _
                         Global.Calnovia.Typ.Klemmsystem.Equals(klem.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) AndAlso _
                        p_PVModul.Dicke_mm <= klem.MaxModulDicke_mm AndAlso _
                        p_PVModul.Dicke_mm >= klem.MinModulDicke_mm AndAlso _
                        Me.EloxierteKlemmenVerwenden = klem.Eloxiert Then
                        Return klem
                    End If
                Next

            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' The cantilever is 40% of the maximum hook spacing. For AbstandDK_cm above 40 it is
        ''' capped at two thirds of AbstandDK_cm, converted to metres and rounded to two places.
        ''' Example: spacing 1.2 m gives 0.48 m, and AbstandDK_cm = 60 gives 60 / 3 * 2 / 100 =
        ''' 0.40, so the result is 0.40 m. At 40 cm or less no cap applies.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Dim AuskragungMax As Double
            Dim AuskragungVerfügbarer_m As Double = CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant))

            ' Aluminiumschienen: Max. Kragarmlänge = 40% des Mittenabstands
            AuskragungMax = AuskragungVerfügbarer_m * 0.4

            'Kraglängenmax.
            If Me.AbstandDK_cm > 40 Then
                AuskragungMax = Math.Min(Math.Round(Me.AbstandDK_cm / 3 * 2 / 100, 2), AuskragungMax)
            End If

            Return AuskragungMax
        End Function

#End Region

        ' Aus den Aufrufern: die Kraglänge des ersten Hakens in mm (der Kragarm des Systems).
        Public ReadOnly Property Haken1Kraglaenge_mm As Decimal
            Get
                ' Converts the cantilever from metres to millimetres, for example 0.40 m gives 400
                ' mm.
                Return Me.KragarmEindimensional_m * 1000D
            End Get
        End Property

    End Class

End Namespace
