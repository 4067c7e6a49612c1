' Describes one rack system for PV modules whose rails hold the modules horizontally. It extends
' the shared base rack with a single flag, TrapezAktiv. That flag is passed through the
' constructors, written and read as an XML element, and compared in Equals. Most geometry values
' are fixed constants. The first-dimension fastener spacing is looked up in the rail type's
' static-value table from roof pitch, module height, wind pressure and snow load. The bill of
' materials is taken from the base class unchanged.
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports System.Drawing
Imports Galnelio.Interface.BillOfMaterials
Imports Calnovia.Montagesysteme
Imports Calnovia.Artikel
Imports System.Linq
Imports Galnelio.Interface
Imports welvinex.Typ
Imports welvinex.Modulfeld

Namespace PVscout.Gestellsystem.welvinex

    Partial Public Class SewafixEinlegeSystemHorizontal
        Inherits BasisGestellWelvinex
        Implements IZweidimensionalesGestell

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Roof, load and rail parameters all go to the base constructor; this class itself keeps
        ''' only the TrapezAktiv flag.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.welvinex.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_BefestigungsArt As Global.welvinex.Typ.Befestigungsart, ByVal p_SchienenTyp As Global.welvinex.Typ.Schienentyp, ByVal p_TrapezAktiv As Boolean)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_BefestigungsArt, p_SchienenTyp)
            m_TrapezAktiv = p_TrapezAktiv
        End Sub

        ''' <summary>
        ''' Copy constructor used by Copy: it rebuilds the base state from the template's public
        ''' properties and copies the flag field directly.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As SewafixEinlegeSystemHorizontal)
            MyBase.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.BefestigungsArt, p_Vorlage.SchienenTyp)
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        End Sub


        Private m_TrapezAktiv As Boolean

        Public Overrides Function Copy() As Object
            Return New SewafixEinlegeSystemHorizontal(Me)
        End Function
        ''' <summary>
        ''' Part of the element-by-element XML read. The reader is positioned on an element, and its
        ''' local name selects the handler. ReadElementString consumes the element's text and moves
        ''' past it. XmlConvert.ToBoolean accepts "true", "false", "1" or "0". Every other element
        ''' name is passed to the base class, and the base result is returned, so True here means
        ''' this class handled the element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim l_LocalName As String

            l_LocalName = p_reader.LocalName

            Select Case l_LocalName
                Case "TrapezAktiv"
                    m_TrapezAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True

        End Function

        ''' <summary>
        ''' Base elements are written first and the flag last. The element name must match the one
        ''' ReadXmlSelect checks, or the flag is lost on reload. XmlConvert writes "true" or
        ''' "false".
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)
            writer.WriteElementString("TrapezAktiv", Xml.XmlConvert.ToString(m_TrapezAktiv))
        End Sub
        ''' <summary>
        ''' Both objects must first be equal at base level. When p1 is of this type, p2 is cast to
        ''' it too and the two flags must match. For example, two base-equal racks with TrapezAktiv
        ''' True and False give False. When p1 is not of this type, base equality alone returns
        ''' True.
        ''' </summary>
        Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
            Dim l_p1 As SewafixEinlegeSystemHorizontal, l_p2 As SewafixEinlegeSystemHorizontal
            If BasisGestellWelvinex.Equals(p1, p2) Then
                If TypeOf p1 Is SewafixEinlegeSystemHorizontal Then
                    l_p1 = DirectCast(p1, SewafixEinlegeSystemHorizontal)
                    l_p2 = DirectCast(p2, SewafixEinlegeSystemHorizontal)
                    If l_p1.TrapezAktiv = l_p2.TrapezAktiv Then
                        Return True
                    End If
                    Return False
                End If
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Passes Me as p1, so calls through an instance always compare the TrapezAktiv flags as
        ''' well.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

#Region " Eigenschaften "
        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property
        ''' <summary>
        ''' Upright mounting is allowed for every roof construction; the parameter is not used.
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Fixed 0.01 m horizontal gap between modules in both orientations.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return 0.01D
            End Get
        End Property
        ''' <summary>
        ''' Square limit taken from MaximaleSchienenlaenge_m: 20 m by 20 m, converted from Decimal
        ''' to Single.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                Return New SizeF(CSng(MaximaleSchienenlaenge_m), CSng(MaximaleSchienenlaenge_m))
            End Get
        End Property
        Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                Return New SizeF(0, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' The vertical gap is the middle-clamp spacing of 0.032 m in either orientation.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return c_MITTELKLEMMASTAND_M
            End Get
        End Property
        ''' <summary>
        ''' Spacing at the end clamps, 0.031 m.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IZweidimensionalesGestell.EndklemmAbstand_m
            Get
                Return c_ENDKLEMMABSTAND_M
            End Get
        End Property
        ''' <summary>
        ''' Delegates to the base class's getHakenProQm.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Decimal Implements IZweidimensionalesGestell.HakenProQm
            Get
                Return Me.getHakenProQm()
            End Get
        End Property
        ''' <summary>
        ''' Both overhang values return the minimum rail length constant, 0.3 m.
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return c_MIN_SCHIENENLAENGE_M
            End Get
        End Property
        Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                Return c_MIN_SCHIENENLAENGE_M
            End Get
        End Property
        ''' <summary>
        ''' Fixed value of 10; the orientation is not used. The three-parameter overload below
        ''' returns the same value.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return 10

            End Get
        End Property
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return 10
            End Get
        End Property
        ''' <summary>
        ''' The two-dimensional rail width shares the one-dimensional constant, 0.1 m.
        ''' </summary>
        Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The table takes roof pitch, the module height for the chosen orientation, wind
                ' pressure and ground snow load. Math.Max keeps the result non-negative: a table
                ' value of -1 becomes 0, while 1.2 stays 1.2.
                Dim l_MaxAbstand As Decimal = Me.SchienenTyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                Return Math.Max(l_MaxAbstand, 0D)
            End Get
        End Property
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The extra parameters are ignored, so the result equals the single-parameter
                ' overload.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property
        ''' <summary>
        ''' Die maximale Schienenlänge dieses Gestells in Metern.
        ''' </summary>
        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IZweidimensionalesGestell.MaximaleSchienenlaenge_m
            Get
                ' This 20 m also bounds both sides of MaximaleFelddimension_m.
                Return 20
            End Get
        End Property
#End Region

#Region " Konstanten "
        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property
        ''' <summary>
        ''' Zero tolerance, from c_TOLERANZ_M.
        ''' </summary>
        Public ReadOnly Property Toleranz_m As Decimal Implements IZweidimensionalesGestell.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Das Modulfeld mit dem Gestellsystem
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' A new module-field object from the welvinex.Modulfeld namespace is created on
                ' every access.
                Return New Global.welvinex.Modulfeld.SewafixEinlegeSystemHorizontal
            End Get
        End Property

        ''' <summary>
        ''' The base list is returned as is, with no items added or removed.
        ''' </summary>
        Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            Dim l_Stueckliste As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            'Gibt die gesamte Stückliste zurück
            Return l_Stueckliste
        End Function
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            ' Result: 30% des Auflageabstands
            Dim l_Auflageabstand As Double = CDbl(Me.getModulBreite_m(p_Hochkant))
            ' The module width for the given orientation, converted to Double, times 0.3. For
            ' example, a 1.0 m width gives 0.3 m.
            Dim l_Auskragung As Double = l_Auflageabstand * 0.3
            Return l_Auskragung
        End Function
        ''' <summary>
        ''' Fixed dimensions in metres that back the properties above.
        ''' </summary>
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.032D
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.031D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    End Class
End Namespace
