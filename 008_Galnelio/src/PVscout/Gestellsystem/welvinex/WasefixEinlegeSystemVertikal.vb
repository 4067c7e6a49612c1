' Holds the settings of one vertically laid rack system: it inherits the load and module inputs
' from the base class and adds a single TrapezAktiv flag. Most geometry values are fixed
' constants. Upright mounting is always allowed and cross mounting never. The spacing along the
' first dimension is the one value computed, looked up in the rail type's statics table.
' TrapezAktiv is carried by the copy constructor, by ReadXmlSelect/WriteXml and by Equals, so a
' new field must be added to all of them to survive copying, saving and comparison.
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface
Imports Galnelio.Typ
Imports Galnelio.Interface.BillOfMaterials

Namespace PVscout.Gestellsystem.welvinex

    Partial Public Class WasefixEinlegeSystemVertikal
        Inherits BasisGestellWelvinex
        Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the seven load and geometry inputs to the base constructor and stores only the
        ''' flag here.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.welvinex.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_BefestigungsArt As Global.welvinex.Typ.Befestigungsart, ByVal p_SchienenTyp As Global.welvinex.Typ.Schienentyp, ByVal p_TrapezAktiv As Boolean)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_BefestigungsArt, p_SchienenTyp)
            m_TrapezAktiv = p_TrapezAktiv
        End Sub

        ''' <summary>
        ''' Rebuilds the instance from the template's seven base properties plus its flag; Copy
        ''' depends on this, so base state outside that argument list is not carried over by this
        ''' path.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As WasefixEinlegeSystemVertikal)
            MyBase.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.BefestigungsArt, p_Vorlage.SchienenTyp)
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        End Sub


#Region "Konstanten"

        ''' <summary>
        ''' Distances in metres; the mid clamp gap doubles as the horizontal spacing between
        ''' modules.
        ''' </summary>
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.032D
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.031D
        ''' <summary>
        ''' A zero tolerance means Toleranz_m adds no slack to any size check that uses it.
        ''' </summary>
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D

#End Region

#Region "Klassenvariablen"
        Private m_TrapezAktiv As Boolean

        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property
#End Region

#Region "Klassenmethoden"
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Same 0.032 m gap for both orientations; p_Hochkant is not read.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return c_MITTELKLEMMASTAND_M
            End Get
        End Property
        ''' <summary>
        ''' Square limit built from the maximum rail length, so a field may be at most 20 m by 20 m;
        ''' the Decimal is narrowed to Single for SizeF.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New System.Drawing.SizeF(CType(MaximaleSchienenlaenge_m, Single), CType(MaximaleSchienenlaenge_m, Single))
            End Get
        End Property
        ''' <summary>
        ''' A 0 by 0 minimum sets no lower bound on field size from this class.
        ''' </summary>
        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New System.Drawing.SizeF(0, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Fixed 0.01 m vertical gap, independent of orientation.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return 0.01D
            End Get
        End Property
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return c_ENDKLEMMABSTAND_M
            End Get
        End Property
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
            Get
                Return Me.getHakenProQm
            End Get
        End Property
        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 0.3D
            End Get
        End Property
        Public ReadOnly Property KragarmZweidimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                Return 0.3D
            End Get
        End Property
        ''' <summary>
        ''' Fixed 10 m regardless of orientation.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return 10
            End Get
        End Property
        ''' <summary>
        ''' Same fixed 10 m; the extra spacing and direction arguments are ignored.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return 10
            End Get
        End Property
        Public ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return 0.1D
            End Get
        End Property
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Table lookup keyed by roof pitch, module height for the given orientation, wind
                ' pressure and ground snow load, all taken from the base properties set in the
                ' constructor.
                Dim MaxAnzahlKlemmen As Decimal = Me.SchienenTyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                ' Clamps to non-negative, so a table result of -1 is returned as 0 while 1.2
                ' passes unchanged.
                Return Math.Max(MaxAnzahlKlemmen, 0D)
            End Get
        End Property
        ''' <summary>
        ''' Ignores p_MaxDKAbstand_m and p_DK_Vertikal and returns the single-argument result, so
        ''' both overloads always agree.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property
        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property
        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property
        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New Global.welvinex.Modulfeld.WasefixEinlegeSystemVertikal
            End Get
        End Property

        ''' <summary>
        ''' Adds nothing to the base parts list; kept as the override point for system-specific
        ''' items.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            Return MyBase.getStueckliste(p_Dachzeichung)
        End Function

        ''' <summary>
        ''' Overhang is 30 % of the module width for the orientation, e.g. a 1.0 m wide module gives
        ''' 0.3 m.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Return Me.getModulBreite_m(p_Hochkant) * 0.3
        End Function

#End Region

#Region "Serialisation"

        ''' <summary>
        ''' Returns a new instance through the copy constructor, so the copy carries what that
        ''' constructor copies.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New WasefixEinlegeSystemVertikal(Me)
        End Function

        ''' <summary>
        ''' Called per element while reading; returns True once the element is consumed here,
        ''' otherwise the base decides.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName
                Case "TrapezAktiv"
                    ' ReadElementString reads the text and moves the reader past the element, so
                    ' the caller's loop continues with the next sibling.
                    m_TrapezAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case Else
                    ' Unknown elements go to the base so its own fields are read in the same pass.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' Base fields are written first; reading matches by element name, so this order is not
            ' required when reading back.
            MyBase.WriteXml(writer)

            writer.WriteElementString("TrapezAktiv", Xml.XmlConvert.ToString(Me.m_TrapezAktiv))

        End Sub

#End Region

        ''' <summary>
        ''' Routes instance comparison through the shared overload below so both entry points apply
        ''' the same rules.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            ' Base fields are checked first; any difference there ends the comparison.
            If Not BasisGestellWelvinex.Equals(p1, p2) Then Return False
            ' When p1 is another type, the base result stands and no flag comparison is made.
            If Not TypeOf (p1) Is WasefixEinlegeSystemVertikal Then Return True

            Dim obj1 As WasefixEinlegeSystemVertikal = CType(p1, WasefixEinlegeSystemVertikal)
            Dim obj2 As WasefixEinlegeSystemVertikal = CType(p2, WasefixEinlegeSystemVertikal)

            ' Two instances equal in all base fields but with TrapezAktiv True and False compare
            ' as not equal.
            If Not obj1.TrapezAktiv = obj2.TrapezAktiv Then Return False

            Return True
        End Function

    End Class

End Namespace
