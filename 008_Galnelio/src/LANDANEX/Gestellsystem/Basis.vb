' Holds the shared state of a mounting-rack system: hook (Befestigungsmittel), clamp, PV module,
' wood screw, wind and snow loads, roof pitch and two short-rail flags. It writes that state to
' XML, reads it back and compares it field by field. Derived classes must supply spacing, field
' limits, copy and module-field behaviour. The base class works out module sizes from the module's
' length and width for the chosen orientation. It counts fasteners and screws for the bill of
' materials from the roof drawing's placed hooks and turns rail lengths into bars, connectors and
' screws found in the article database by fixed article names. Clamp lookup scans the database
' clamp list for the first available end or middle clamp that matches the module's frame type,
' thickness and version.
Option Strict On
Option Explicit On
Option Infer On

Imports LANDANEX.Typ
Imports Galnelio.Typ
Imports LANDANEX.Datenbank.ModDatenbank
Imports Galnelio.Interface.Gestellsystem
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Dachzeichnung

Namespace LANDANEX.Gestellsystem
    ''' <summary>
    ''' Derived classes must define orientation checks, spacings, field size limits, IModulfeld and
    ''' Copy; the base keeps the shared article and load state and implements XML reading and
    ''' writing and value equality over it.
    ''' </summary>
    Public MustInherit Class Basis
        Implements IGestellsystem, System.Xml.Serialization.IXmlSerializable, System.IEquatable(Of Object)

#Region "Const"

        ''' <summary>
        ''' Element names written by WriteXml and matched in ReadXmlSelect; renaming one means XML
        ''' stored under the old name is no longer recognised on reading.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_KLEMME As String = "Klemme"
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"

        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
        ''' <summary>
        ''' GrScKu and MoScKu carry the two public short-rail flags; these short names are what
        ''' appears in the stored XML.
        ''' </summary>
        Protected Const c_XML_ELEMENT_GRUNDSCHIENE_KURZ_AKTIV As String = "GrScKu"
        Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE_KURZ_AKTIV As String = "MoScKu"
        Protected Const c_XML_ELEMENT_KLEMMEN_SET_VERWENDEN As String = "KlemmenSetsVerwenden"

        ''' <summary>
        ''' Attribute holding the assembly-qualified runtime type of a nested article; ReadXmlSelect
        ''' evaluates it only for the Befestigungsmittel element.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' One value serves both the horizontal and the vertical minimum fastener spacing.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        ''' <summary>
        ''' Factor in the denominator of getHakenProQm; raising it lowers the hooks-per-square-metre
        ''' result in inverse proportion.
        ''' </summary>
        Protected Const c_AnnahmeDachkonstruktionAbstand As Double = 0.6

#End Region ' Const

#Region "Properties"
        ''' <summary>
        ''' Declared with the Galnelio base type, but only assigned through the Befestigungsmittel
        ''' setter, which takes LANDANEX.Artikel.Haken, so the CType in the getter receives that
        ''' type or Nothing.
        ''' </summary>
        Private m_Befestigungsmittel As Galnelio.Artikel.Haken
        Private m_Klemme As LANDANEX.Artikel.Klemme
        Private m_Modul As Galnelio.Artikel.PVModul
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal
        Private m_Holzschraube As LANDANEX.Artikel.Schraube
        Private m_HolzschraubeAktiv As Boolean
        ''' <summary>
        ''' Public fields rather than properties: set by the constructor, read back from GrScKu and
        ''' MoScKu, and included in Equals.
        ''' </summary>
        Public m_GrundTraegerKurzeSchieneVerwenden As Boolean
        Public m_ModultragerTraegerKurzeSchieneVerwenden As Boolean

        Public Property Klemme As LANDANEX.Artikel.Klemme
            Get
                Return m_Klemme
            End Get
            Set(value As LANDANEX.Artikel.Klemme)
                m_Klemme = value
            End Set
        End Property

        Public Property Befestigungsmittel As LANDANEX.Artikel.Haken
            Get
                Return CType(m_Befestigungsmittel, LANDANEX.Artikel.Haken)
            End Get
            Set(value As LANDANEX.Artikel.Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor and ReadXmlSelect assign through this property, so an override in a
        ''' derived class already runs while the base constructor executes, before the derived
        ''' constructor's own code.
        ''' </summary>
        Public Overridable Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        Public Property Holzschraube As LANDANEX.Artikel.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(value As LANDANEX.Artikel.Schraube)
                m_Holzschraube = value
            End Set
        End Property

        Public Property HolzschraubeAktiv As Boolean
            Get
                Return m_HolzschraubeAktiv
            End Get
            Set(value As Boolean)
                m_HolzschraubeAktiv = value
            End Set
        End Property

#End Region 'Properties

#Region "abstract Properties"
        ''' <summary>
        ''' None of the base class's own members call these abstract members; they are reached only
        ''' through IGestellsystem or derived code.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich
        Public MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m
        Public MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich
        Public MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MaximaleFelddimension_m
        Public MustOverride ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m
        Public MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements IGestellsystem.IModulfeld

        Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy
#End Region ' abstract Properties

#Region "virtual Properties"
        ''' <summary>
        ''' Base value is the effective module height for the orientation, e.g. about 1.65 for a
        ''' 1650 mm long module in portrait, converted from Single to Decimal.
        ''' </summary>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
            End Get

        End Property

        ''' <summary>
        ''' The base returns 0; Anstellwinkel_grad and NeigungWinkel_Grad are both derived from this
        ''' value, so overriding it changes them as well.
        ''' </summary>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                Return 0
            End Get

        End Property


        ''' <summary>
        ''' CInt rounds to the nearest integer with ties to even, so 12.5 degrees becomes 12 and
        ''' 13.5 becomes 14.
        ''' </summary>
        Public Overridable ReadOnly Property Anstellwinkel_grad As Integer
            Get
                Return CInt(Aufstaenderungswinkel_Grad)
            End Get

        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements IGestellsystem.NeigungWinkel_Grad
            Get
                ' Same conversion as Anstellwinkel_grad but not overridable, so it keeps following
                ' Aufstaenderungswinkel_Grad even when a subclass overrides Anstellwinkel_grad.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module the height is 0; otherwise the portrait height (module length)
                ' is used whatever the actual orientation, e.g. 1.65 m gives 1650.
                If Me.Modul Is Nothing Then Return 0
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary>
        ''' Minimaler Abstand zwischen zwei Haken/Befestigungspunkten in Meter (Horizontal)
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' Not overridable; horizontal and vertical both return the same 0.33 m constant,
                ' so they cannot differ.
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        ''' <summary>
        ''' Minimaler Abstand zwischen zwei Haken/Befestigungspunkten in Meter (Vertikal).
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        ''' <summary>
        ''' liefert die effektiven Modulabmessungen inkl. Modulrahmen usw.
        ''' </summary>
        ''' <returns>Modulabmessungen als SIzeF in Meter
        ''' </returns>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF Implements IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height exchange between the orientations, e.g. a 1650 x 992 mm module
                ' gives 0.992 x 1.65 m in portrait and 1.65 x 0.992 m otherwise; with no module
                ' both are 0.
                Return New System.Drawing.SizeF(CSng(getModulBreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant)))
            End Get
        End Property

        ''' <summary>
        ''' liefert die Abmessungen der Befestigungsmittel in Meter.
        ''' </summary>
        ''' <returns>Abmessungen der Befestigungsmittel als SIzeF in Meter
        ''' </returns>
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Uses the literal 0.1 m, not the c_BEFESTIGUNGSSMITTEL constants, so changing
                ' those constants does not change this value.
                Return New System.Drawing.SizeF(0.1F, 0.1F)
            End Get
        End Property
#End Region ' virtual Properties

#Region "Constructor / Destructor"
        ''' <summary>
        ''' Assigns every value through the properties (the two short-rail flags go directly into
        ''' their fields); no argument is checked, so Nothing for the articles is accepted and later
        ''' handled by the Nothing checks in WriteXml, Equals and getStueckliste.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As LANDANEX.Artikel.Haken, _
                       ByVal p_Modul As Galnelio.Artikel.PVModul, _
                       ByVal p_Winddruck_kN_pro_m2 As Decimal, _
                       ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                       ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_Holzschraube As LANDANEX.Artikel.Schraube, _
                       ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_Klemme As LANDANEX.Artikel.Klemme, _
                       ByVal p_ModultragerTraegerKurzeSchieneVerwenden As Boolean, _
                       ByVal p_GrundTraegerKurzeSchieneVerwenden As Boolean)

            Me.Befestigungsmittel = p_Befestigungsmittel
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.Holzschraube = p_Holzschraube
            Me.HolzschraubeAktiv = p_HolzschraubeAktiv
            Me.Klemme = p_Klemme
            Me.m_ModultragerTraegerKurzeSchieneVerwenden = p_ModultragerTraegerKurzeSchieneVerwenden
            Me.m_GrundTraegerKurzeSchieneVerwenden = p_GrundTraegerKurzeSchieneVerwenden

        End Sub

#End Region

#Region "interface method IXmlSerializable"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' The XML shape is defined solely by WriteXml and ReadXmlSelect.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the wrapper element whose name is taken from the current node, then hands each
        ''' child element to ReadXmlSelect until the matching end tag; children may come in any
        ''' order and unknown ones are skipped node by node.
        ''' </summary>
        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty wrapper such as <X/> is consumed and leaves all current values
                ' unchanged.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim elementName As String
                elementName = reader.LocalName

                reader.ReadStartElement(elementName)

                While Not (reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement)
                    ' Non-element nodes such as whitespace, text or end tags of skipped children
                    ' are stepped over; if Read returns False at the end of input, reading stops
                    ' without ReadEndElement.
                    If reader.NodeType = XmlNodeType.Element Then
                        ' ReadXmlSelect returns True only after it has consumed the whole child
                        ' element, so the reader is advanced here only for unrecognised names; for
                        ' those only the start tag is passed, and their children are then
                        ' dispatched by name in this same loop.
                        If Not Me.ReadXmlSelect(reader) Then
                            reader.Read()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While

                reader.ReadEndElement()

            Catch ex As Exception
                ' Any exception is written to the console and swallowed; values read before the
                ' failure stay assigned, so the object can be left partly loaded.
                Dim s As String = ex.Message + ex.StackTrace
                System.Console.WriteLine(s)
            End Try

        End Sub

        ''' <summary>
        ''' Derived classes can override this to add their own elements and call the base for the
        ''' shared ones; True means the element was fully consumed, False means the reader was not
        ''' moved.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                    ' The Typ attribute holds the assembly-qualified name written by WriteXml;
                    ' Type.GetType resolves it, and the type must derive from
                    ' LANDANEX.Artikel.Haken, otherwise an InvalidCastException carrying the type
                    ' name is thrown and then caught and logged by ReadXml.
                    Dim value As String = CStr(p_reader.GetAttribute(c_XML_ATTRIBUT_TYP))
                    Dim BefestigungsmittelTyp As Type = Type.GetType(value)
                    If BefestigungsmittelTyp Is Nothing = False AndAlso Not GetType(LANDANEX.Artikel.Haken).IsAssignableFrom(BefestigungsmittelTyp) Then
                        Throw New InvalidCastException(value)
                    End If
                    ' InvokeMember with CreateInstance calls the parameterless constructor of the
                    ' resolved type, so the exact hook subclass is recreated before it reads its
                    ' own content.
                    Dim NeuesBefestigungsmittel As LANDANEX.Artikel.Haken = CType(BefestigungsmittelTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Artikel.Haken)
                    Me.Befestigungsmittel = NeuesBefestigungsmittel
                    ' ReadXml treats the element as consumed after this returns True, so the
                    ' hook's ReadXml must read up to and including its end tag.
                    Me.Befestigungsmittel.ReadXml(p_reader)
                Case c_XML_ELEMENT_KLEMME
                    ' Unlike Befestigungsmittel, the clamp is always created as
                    ' LANDANEX.Artikel.Klemme; the Typ attribute written for it is not evaluated.
                    Dim Klemmtyp As Type = GetType(LANDANEX.Artikel.Klemme)
                    Dim Neueklemme As LANDANEX.Artikel.Klemme = CType(Klemmtyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Artikel.Klemme)
                    Me.Klemme = Neueklemme
                    Me.Klemme.ReadXml(p_reader)
                Case c_XML_ELEMENT_HOLZSCHRAUBE
                    ' Holzschraube has no Typ attribute; a plain Schraube is created and reads its
                    ' content from the element.
                    Me.Holzschraube = New LANDANEX.Artikel.Schraube()
                    Me.Holzschraube.ReadXml(p_reader)
                Case c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
                    Me.HolzschraubeAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case c_XML_ELEMENT_MODUL
                    ' As with the clamp, the module is always created as Galnelio.Artikel.PVModul
                    ' regardless of the Typ attribute.
                    Dim ModulTyp As Type = GetType(Galnelio.Artikel.PVModul)
                    Dim NeuesModul As Galnelio.Artikel.PVModul = CType(ModulTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                    Me.Modul = NeuesModul
                    Me.Modul.ReadXml(p_reader)
                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    Dim s As String = CStr(p_reader.ReadElementString)
                    ' Commas are turned into dots before the culture-independent XmlConvert parse,
                    ' so both 0,65 and 0.65 become 0.65.
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(s.Replace(",", "."))
                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    Dim s As String = CStr(p_reader.ReadElementString)
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(s.Replace(",", "."))
                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Dim s As String = CStr(p_reader.ReadElementString)
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(s.Replace(",", "."))
                Case c_XML_ELEMENT_GRUNDSCHIENE_KURZ_AKTIV
                    Me.m_GrundTraegerKurzeSchieneVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case c_XML_ELEMENT_MODULTRAEGERSCHIENE_KURZ_AKTIV
                    Me.m_ModultragerTraegerKurzeSchieneVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case Else
                    ' Unknown names are left to the caller; ReadXml then advances one node.
                    Return False
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Writes only the child elements; the enclosing element is written by the caller, as
        ''' IXmlSerializable.WriteXml requires, and ReadXml reads that wrapper back.
        ''' </summary>
        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' XmlConvert writes decimals with a dot regardless of culture, e.g. 0.65.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))
            ' Articles that are Nothing are left out entirely; on reading, the missing element
            ' leaves whatever value the object already had.
            If Me.Befestigungsmittel Is Nothing = False Then
                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' The assembly-qualified name lets ReadXmlSelect recreate the exact hook subclass.
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Modul Is Nothing = False Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Klemme Is Nothing = False Then
                writer.WriteStartElement(c_XML_ELEMENT_KLEMME)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Klemme.GetType.AssemblyQualifiedName)
                Me.Klemme.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' Written without a Typ attribute, matching ReadXmlSelect, which always creates a
            ' Schraube.
            If Me.Holzschraube Is Nothing = False Then
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' Flags are always written, as true or false, which XmlConvert.ToBoolean reads back.
            writer.WriteElementString(c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, XmlConvert.ToString(Me.m_HolzschraubeAktiv))
            writer.WriteElementString(c_XML_ELEMENT_GRUNDSCHIENE_KURZ_AKTIV, XmlConvert.ToString(Me.m_GrundTraegerKurzeSchieneVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_MODULTRAEGERSCHIENE_KURZ_AKTIV, XmlConvert.ToString(Me.m_ModultragerTraegerKurzeSchieneVerwenden))

        End Sub


#End Region ' interface method IXmlSerializable

#Region ".NET Framework Object Overriding"


        ''' <summary>
        ''' Delegates to the shared overload with Me as the first argument, so p1 is always a Basis
        ''' here.
        ''' </summary>
        Public Overrides Function Equals(ByVal other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
            Return Equals(Me, other)
        End Function

        ''' <summary>
        ''' Compares the runtime type, then the three articles, the loads, the wood screw, the flags
        ''' and finally the roof pitch; only fields declared in Basis take part in this comparison.
        ''' </summary>
        Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            Dim b As LANDANEX.Gestellsystem.Basis = Nothing
            Dim c As LANDANEX.Gestellsystem.Basis = Nothing

            ' Value Types need to be compared via Value
            ' Reference Types need to be compared via Referencess, ggf. bei bestimmten Typen aber auch per Wert
            ' Don't use Object.ReferenceEquals() for value types, for some it may work, but this is like
            ' playing with fire...
            ' We try not to to use the = operator, but call the Equals() function, mostly better when dealing with value types,
            ' at least if you don't overload this operator explicitly.
            If p1 Is p2 Then
                Return True
            ElseIf p1 Is Nothing AndAlso p2 Is Nothing = False Then
                Return False
            ElseIf p1 Is Nothing = False AndAlso p2 Is Nothing Then
                Return False
            Else
                ' Wir können darauf zugreifen, dass p1 und p2 beide != Nothing sind
                If p1.GetType.Equals(p2.GetType) = False Then
                    Return False
                ElseIf Not TypeOf p1 Is LANDANEX.Gestellsystem.Basis Then
                    Debug.Assert(False)
                    Return True
                Else
                    b = CType(p1, Gestellsystem.Basis)
                    c = CType(p2, Gestellsystem.Basis)

                    ' For each article the first two branches reject Nothing on exactly one side;
                    ' the third compares only when both are present, so Nothing on both sides
                    ' counts as equal.
                    If b.Befestigungsmittel Is Nothing AndAlso c.Befestigungsmittel Is Nothing = False Then
                        Return False
                    ElseIf b.Befestigungsmittel Is Nothing = False AndAlso c.Befestigungsmittel Is Nothing Then
                        Return False
                    ElseIf b.Befestigungsmittel Is Nothing = False AndAlso c.Befestigungsmittel Is Nothing = False AndAlso Not Galnelio.Artikel.Haken.Equals(b.Befestigungsmittel, c.Befestigungsmittel) Then
                        Return False
                    ElseIf b.Modul Is Nothing AndAlso c.Modul Is Nothing = False Then
                        Return False
                    ElseIf b.Modul Is Nothing = False AndAlso c.Modul Is Nothing Then
                        Return False
                    ElseIf b.Modul Is Nothing = False AndAlso c.Modul Is Nothing = False AndAlso Not b.Modul.Equals(c.Modul) Then
                        Return False
                    ElseIf b.Klemme Is Nothing AndAlso c.Klemme Is Nothing = False Then
                        Return False
                    ElseIf b.Klemme Is Nothing = False AndAlso c.Klemme Is Nothing Then
                        Return False
                    ElseIf b.Klemme Is Nothing = False AndAlso c.Klemme Is Nothing = False AndAlso Not LANDANEX.Artikel.Klemme.Equals(b.Klemme, c.Klemme) Then
                        Return False
                    ElseIf b.Winddruck_kN_pro_m2 <> c.Winddruck_kN_pro_m2 Then
                        Return False
                    ElseIf b.SchneelastAmBoden_kN_pro_m2 <> c.SchneelastAmBoden_kN_pro_m2 Then
                        Return False
                    ElseIf b.Holzschraube <> c.Holzschraube Then
                        Return False
                    ElseIf b.HolzschraubeAktiv <> c.HolzschraubeAktiv Then
                        Return False
                    ElseIf b.m_ModultragerTraegerKurzeSchieneVerwenden <> c.m_ModultragerTraegerKurzeSchieneVerwenden Then
                        Return False
                    ElseIf b.m_GrundTraegerKurzeSchieneVerwenden <> c.m_GrundTraegerKurzeSchieneVerwenden Then
                        Return False
                    End If
                End If
            End If
            ' Last and least: bis hierher war alles OK => die Dachneigung entscheidet.
            Return b.Dachneigung_Grad = c.Dachneigung_Grad

        End Function

#End Region ' .NET Framework Object Overriding

#Region "Methoden"

        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
            ' The base places no modules and returns False without touching roofElemente; derived
            ' systems override it.
            Return False
        End Function

        ''' <summary>
        ''' fügt das Modularray in die Dachgeometrie ein. 
        ''' </summary>
        Public Overridable Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
            ' Like platziereModule, the base adds nothing and returns False.
            Return False

        End Function

#End Region ' Methoden

#Region "Berechnungsmethoden"

        ''' <summary>
        ''' Portrait uses the module length as height and landscape its width, e.g. 1650 mm long and
        ''' 992 mm wide gives 1.65 m or 0.992 m; returns 0 without a module.
        ''' </summary>
        Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return Decimal.Zero
            If p_Hochkant Then
                Return (Me.Modul.Laenge_mm / 1000)
            Else
                Return (Me.Modul.Breite_mm / 1000)
            End If
        End Function

        ''' <summary>
        ''' Mirror image of getModulHoehe_m, so width and height always swap between the two
        ''' orientations.
        ''' </summary>
        Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return Decimal.Zero
            If p_Hochkant Then
                Return (Me.Modul.Breite_mm / 1000)
            Else
                Return (Me.Modul.Laenge_mm / 1000)
            End If
        End Function

#End Region ' Berechnungsmethoden

#Region "Stückliste"

        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
            ' Expects a Galnelio Dachzeichnung; CType throws for any other object. Without a
            ' BedarfsListe the list comes back empty.
            Dim ret As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim bdl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dach.BedarfsListe
            If bdl Is Nothing Then Return ret
            Dim artikel As Galnelio.Artikel.Artikel = Nothing
            Dim anzahl As Double = 0

            ' Both branches end with the same number: when the counts differ the placed-hook count
            ' is taken, and when they are equal it is the same value, so anzahl is always
            ' dach.getAnzahlGesetzterHaken.
            If bdl.AnzahlBefestigungsmittel_St <> dach.getAnzahlGesetzterHaken Then
                anzahl = dach.getAnzahlGesetzterHaken
            Else
                anzahl = bdl.AnzahlBefestigungsmittel_St
            End If

            ' Trapezblech roofs count two fastener units per hook, e.g. 10 placed hooks give 20.
            If dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                anzahl *= 2
            End If

            ' Nothing is listed for zero hooks or without a Befestigungsmittel, and the wood screw
            ' entry also depends on this condition.
            If anzahl > 0 AndAlso Befestigungsmittel Is Nothing = False Then
                ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzahl), Decimal.One, Befestigungsmittel, dach.ID))

                If Not Holzschraube Is Nothing AndAlso Me.HolzschraubeAktiv Then
                    ' Four wood screws per fastener unit, counted after the Trapezblech doubling:
                    ' 10 hooks on Trapezblech give 20 fasteners and 80 screws.
                    ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzahl * 4), Decimal.One, Holzschraube, dach.ID))
                End If

            End If
            Return ret
        End Function

        ''' <summary>
        ''' Ermittelt der den Bedarf an Schienen unter Berücksichtigung der Reste
        ''' </summary>
        Protected Sub getSchienen(ByRef r_Bill As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), _
                               ByVal p_Schienen As Collections.Generic.List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), _
                               ByVal p_aktuellerSchienentyp As LANDANEX.Typ.Schienentyp, _
                               ByVal p_DachID As Integer, _
                               ByVal p_isTrapez As Boolean, ByVal p_isZweilagig As Boolean, _
                               ByVal p_isKurzeSchieneVerwenden As Boolean)

            ' Adds entries to r_Bill for the given rail runs; nothing happens if the rail type,
            ' the bill or the list is Nothing, or if the list is empty.
            If p_aktuellerSchienentyp Is Nothing OrElse r_Bill Is Nothing OrElse p_Schienen Is Nothing Then
                Return
            ElseIf p_Schienen.Count = 0 Then
                Return
            Else
                ' anzahlGrundSchiene counts the extra bars needed beyond the first bar of each
                ' run; after the Select it sets the quantity of the connector article and of each
                ' screw article.
                Dim anzahlGrundSchiene As Integer = 0
                Dim grundSchieneName As String = ""
                Dim grundSchraube01Name As String = ""
                Dim grundSchraube02Name As String = ""
                Dim grundSchraube03Name As String = ""
                ' Select Case compares the given rail type with the database entries for the three
                ' named types; any other type adds nothing to r_Bill.
                Select Case p_aktuellerSchienentyp
                    Case GetDatabase_Schienentyp("Obrotor Sunny Way")
                        'zuerst die Grundschiene auswählen zugehörig zum Schienentyp
                        Dim schienenListe As List(Of LANDANEX.Artikel.Schiene) = LANDANEX.Datenbank.ModDatenbank.ErzeugeSchienenMitGleichemTypFromDatabase(p_aktuellerSchienentyp)

                        Dim laengeGesammt As Decimal = 0
                        ' Bar article for this type; the _kurz variant replaces it when short
                        ' rails are requested, and its SchienenLaenge_mm sets the length of one
                        ' bar.
                        Dim aktuelleGrundschiene As LANDANEX.Artikel.Schiene = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("SPSW_T104A")
                        If p_isKurzeSchieneVerwenden Then
                            aktuelleGrundschiene = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("SPSW_T104A_kurz")
                        End If

                        For Each dzi As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            ' Verpackungseinheit is divided by 1000 to get metres, e.g. 10000
                            ' becomes 10 m.
                            Dim laenge_m As Decimal = CDec(dzi.Verpackungseinheit / 1000)

                            If Not schienenListe Is Nothing AndAlso schienenListe.Count > 0 Then
                                ' Bars per run are rounded up, and each bar beyond the first adds
                                ' Anzahl to the count: with a 4000 mm bar, a 10000 mm run with
                                ' Anzahl 2 needs 3 bars and adds 4.
                                Dim anzahlStangen As Decimal = CDec(Math.Ceiling(CDbl(laenge_m) / (aktuelleGrundschiene.SchienenLaenge_mm / 1000)))
                                Dim restlaenge As Decimal = CDec(CDbl(laenge_m) - (CDbl(anzahlStangen) * (aktuelleGrundschiene.SchienenLaenge_mm / 1000)))

                                ' Lengths of all runs are summed, so in this branch the bars are
                                ' ordered from the total rather than per run.
                                laengeGesammt += dzi.Anzahl * laenge_m
                                If anzahlStangen > 1 Then anzahlGrundSchiene = CInt(anzahlGrundSchiene + ((anzahlStangen - 1) * dzi.Anzahl))
                            End If

                        Next

                        If laengeGesammt > 0 Then
                            ' Total bars are the total length divided by the bar length, rounded
                            ' up, plus one extra, e.g. 20 m of runs with 4 m bars gives 5 + 1 = 6.
                            r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(CDbl(laengeGesammt) / (aktuelleGrundschiene.SchienenLaenge_mm / 1000)) + 1), Decimal.One, aktuelleGrundschiene, p_DachID))
                        End If

                        ' Only the third screw name is set in this branch.
                        grundSchieneName = "SPSW_T104A"
                        grundSchraube03Name = "SOL_10593_500"

                        ' Single-layer Trapez mounting resets the extra-bar count, so no connector
                        ' or screws are added below; the bars already added stay in r_Bill.
                        If p_isTrapez AndAlso p_isZweilagig = False Then
                            anzahlGrundSchiene = 0
                        End If

                    Case GetDatabase_Schienentyp("Obrotor Sunny Way Pro")

                        Dim schienenListe As List(Of LANDANEX.Artikel.Schiene) = LANDANEX.Datenbank.ModDatenbank.ErzeugeSchienenMitGleichemTypFromDatabase(p_aktuellerSchienentyp)

                        For Each dzi As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            Dim laenge_m As Decimal = CDec(dzi.Verpackungseinheit / 1000)
                            If Not schienenListe Is Nothing AndAlso schienenListe.Count > 0 Then

                                ' The bar article is looked up again for every run, with the _kurz
                                ' variant chosen the same way as in the Sunny Way branch.
                                Dim aktuelleGrundschiene As LANDANEX.Artikel.Schiene = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("SPSW_T0989")
                                If p_isKurzeSchieneVerwenden Then
                                    aktuelleGrundschiene = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("SPSW_T0989_kurz")
                                End If


                                ' Here bars are listed per run, rounded up and multiplied by
                                ' Anzahl, with no spare: a 10000 mm run with Anzahl 2 and 4000 mm
                                ' bars adds 6 bars.
                                Dim mengeGrundSchienen As Decimal = CDec(Math.Ceiling(CDbl(laenge_m) / (aktuelleGrundschiene.SchienenLaenge_mm / 1000)))
                                Dim restlaenge As Decimal = CDec(CDbl(laenge_m) - (CDbl(mengeGrundSchienen) * (aktuelleGrundschiene.SchienenLaenge_mm / 1000)))

                                If mengeGrundSchienen > Decimal.Zero Then
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(mengeGrundSchienen * dzi.Anzahl), Decimal.One, aktuelleGrundschiene, p_DachID))
                                End If

                                If mengeGrundSchienen > Decimal.One Then
                                    ' Same extra-bar counting as in the Sunny Way branch: 3 bars
                                    ' per run with Anzahl 2 adds 4.
                                    anzahlGrundSchiene = CInt(anzahlGrundSchiene + ((mengeGrundSchienen - 1) * dzi.Anzahl))
                                End If
                            End If
                        Next

                        grundSchieneName = "SPSW_T0989"
                        ' This branch sets screw names 01 and 02 and clears 03.
                        grundSchraube01Name = "SOL_29345_1000"
                        grundSchraube02Name = "SOL_10594_500"
                        grundSchraube03Name = ""

                        If p_isTrapez AndAlso p_isZweilagig = False Then
                            anzahlGrundSchiene = 0
                        End If

                    Case GetDatabase_Schienentyp("Obrotor Quadra")
                        Dim schienenListe As List(Of LANDANEX.Artikel.Schiene) = LANDANEX.Datenbank.ModDatenbank.ErzeugeSchienenMitGleichemTypFromDatabase(p_aktuellerSchienentyp)

                        For Each dzi As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            Dim laenge_m As Decimal = CDec(dzi.Verpackungseinheit / 1000)
                            If Not schienenListe Is Nothing AndAlso schienenListe.Count > 0 Then
                                Dim aktuelleGrundSchiene = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene("SPSW_T101")

                                Dim anzahlGrundSchienen As Decimal = CDec(Math.Ceiling(CDbl(laenge_m) / (aktuelleGrundSchiene.SchienenLaenge_mm / 1000)))
                                Dim restLaenge As Decimal = CDec(CDbl(laenge_m) - (CDbl(anzahlGrundSchienen) * (aktuelleGrundSchiene.SchienenLaenge_mm / 1000)))

                                If anzahlGrundSchienen > 0 Then
                                    ' Bars per run as in the Pro branch, but this type has no
                                    ' short-rail variant.
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlGrundSchienen * dzi.Anzahl, Decimal.One, aktuelleGrundSchiene, p_DachID))
                                End If

                                ' Quadra clears grundSchieneName after the loop, so the connector
                                ' block below never runs for it, whatever this count is.
                                If anzahlGrundSchienen > 1 Then anzahlGrundSchiene = CInt(anzahlGrundSchiene + (anzahlGrundSchienen * dzi.Anzahl))

                            End If
                        Next

                        'durchgehende Schienen
                        grundSchieneName = String.Empty
                End Select

                ' The connector comes from the sub-construction table and the screws from the
                ' screw table; each lookup that returns Nothing is skipped, and each screw article
                ' found gets two per counted unit, e.g. a count of 4 gives 8.
                If anzahlGrundSchiene > 0 AndAlso grundSchieneName <> "" Then
                    Dim grundSchiene As LANDANEX.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(grundSchieneName)
                    If grundSchiene Is Nothing = False Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlGrundSchiene, Decimal.One, grundSchiene, p_DachID))
                    End If

                    'zugehörige Schrauben
                    Dim grundSchraube03 As LANDANEX.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(grundSchraube03Name)
                    If grundSchraube03 Is Nothing = False Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlGrundSchiene * 2, Decimal.One, grundSchraube03, p_DachID))
                    End If

                    Dim grundSchraube02 As LANDANEX.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(grundSchraube02Name)
                    If grundSchraube02 Is Nothing = False Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlGrundSchiene * 2, Decimal.One, grundSchraube02, p_DachID))
                    End If

                    Dim grundSchraube01 As LANDANEX.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(grundSchraube01Name)
                    If grundSchraube01 Is Nothing = False Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlGrundSchiene * 2, Decimal.One, grundSchraube01, p_DachID))
                    End If

                End If

            End If
        End Sub

        ''' <summary>
        ''' ermittelt die Anzahl der Schienen anhand der vorhanden Reste aus den Befestigungsmittel/Haben-Positionen.
        ''' </summary>
        ''' <param name="stangenlaenge_m">Stangenlänge in Meter (auf die die Schienen geschnitten werden)</param>
        ''' <param name="restlaengen">Restlängen als List(Of Decimal)</param>
        Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer
            ' Greedy first-fit packing: the first remaining piece opens a new bar, later pieces
            ' are added in list order while the sum stays within stangenlaenge_m, and all packed
            ' pieces are removed; this repeats until none remain. The caller's list is copied and
            ' not changed.
            Dim anzahlSchiene As Integer = 0
            Dim l_restlaengen As New List(Of Decimal)(restlaengen)
            Do
                ' A last single piece always gets its own bar, even if it is longer than
                ' stangenlaenge_m.
                If l_restlaengen.Count = 1 Then
                    anzahlSchiene += 1

                    l_restlaengen.RemoveAt(0)
                Else
                    'es müssen mehrere durchlaufen werden, um die minimale Anzahl von Schienen zu ermitteln.
                    Dim temp_addierteRestlaengen As New List(Of Integer)
                    ' Item(0) is read before any count check, so the list must contain at least
                    ' one length.
                    Dim summeRestlaengen As Decimal = CDec(l_restlaengen.Item(0)) 'zb. 3m
                    temp_addierteRestlaengen.Add(0)
                    ' Example with a 6 m bar and pieces 3, 2, 1.5, 2: 3+2=5 fits, while 1.5 and 2
                    ' no longer do; the next pass packs 1.5+2, giving 2 bars in total.
                    For i1 As Integer = 1 To l_restlaengen.Count - 1 'zb. liste von 6m, 2m, 1.5m
                        If CDec(summeRestlaengen) + CDec(l_restlaengen.Item(i1)) <= stangenlaenge_m Then
                            summeRestlaengen += CDec(l_restlaengen.Item(i1))
                            temp_addierteRestlaengen.Add(i1)
                        End If
                    Next

                    anzahlSchiene += 1

                    ' Indices are removed from highest to lowest, so each removal does not shift
                    ' the positions still waiting to be removed.
                    For i2 As Integer = temp_addierteRestlaengen.Count - 1 To 0 Step -1
                        l_restlaengen.RemoveAt(temp_addierteRestlaengen.Item(i2))
                    Next
                End If
            Loop Until l_restlaengen.Count = 0

            Return anzahlSchiene
        End Function

#End Region

        ''' <summary>
        ''' Ermittelt die Anzahl Haken, die pro Quadratmeter zulässig (empfohlen) sind für eine Dachkonstruktion
        ''' </summary>
        Public Function getHakenProQm() As Decimal
            Dim anzahlHakenProQm As Double

            ' Two hooks per area of four portrait module heights times the assumed spacing: a 1.65
            ' m module gives 2 / (6.6 * 0.6) ≈ 0.505 per m². Without a module the divisor is 0,
            ' the Double result is infinite, and CDec raises an OverflowException.
            anzahlHakenProQm = 2 / (CDbl(Me.getModulHoehe_m(True) * 4) * c_AnnahmeDachkonstruktionAbstand)
            Return CDec(anzahlHakenProQm)
        End Function


#Region "Klemmen Datenbank"

        Public Function gibtEsMittelUndEndKlemmen() As Boolean
            ' True only if the database holds both an end clamp and a middle clamp for the current
            ' module; the middle clamp must match the version of the current Klemme, or be a
            ' non-version-2 clamp when none is set.
            Dim version2 As Boolean = False
            If Me.Klemme Is Nothing = False Then
                version2 = Me.Klemme.istVersion2
            End If

            If Me.Modul Is Nothing Then
                Return False
            End If

            If Me.getEndKlemme(Me.Modul) Is Nothing = False AndAlso Me.getMittelKlemme(Me.Modul, version2) Is Nothing = False Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns the first available database clamp that fits, so the order of GetDatabaseKlemmen
        ''' decides between several matches. Framed modules need a framed end clamp whose thickness
        ''' range includes the module thickness; frameless modules only need a frameless end clamp.
        ''' Any other frame value never matches and gives Nothing.
        ''' </summary>
        Public Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As LANDANEX.Artikel.Klemme
            For Each k As LANDANEX.Artikel.Klemme In LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen
                If k.ArtikelIstVerfuegbar = False Then
                    Continue For
                End If

                If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    If Not (k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN) Then
                        Continue For
                    ElseIf Not Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                        Continue For
                    ElseIf Not (p_PVModul.Dicke_mm <= k.MaxModulDicke_mm) Then
                        Continue For
                    ElseIf Not (p_PVModul.Dicke_mm >= k.MinModulDicke_mm) Then
                        Continue For
                    End If
                    Return k
                ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    If Not Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                        Continue For
                    ElseIf Not (k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS) Then
                        Continue For
                    End If
                    Return k
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Als Mittelklemme bezeichnen wir eine Vorgefertigte Stecklemme, die bei Spezialmodulen als
        ''' MittelKlemme verwendet wird.
        ''' </summary>
        Public Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal _version2 As Boolean) As LANDANEX.Artikel.Klemme
            ' Same search as getEndKlemme but for middle clamps, with the extra rule that
            ' istVersion2 must equal _version2 for both frame types.
            For Each k As LANDANEX.Artikel.Klemme In LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen
                If k.ArtikelIstVerfuegbar = False Then
                    Continue For
                End If

                If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    If Not (k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN) Then
                        Continue For
                    ElseIf Not Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        Continue For
                    ElseIf Not (p_PVModul.Dicke_mm <= k.MaxModulDicke_mm) Then
                        Continue For
                    ElseIf Not (p_PVModul.Dicke_mm >= k.MinModulDicke_mm) Then
                        Continue For
                    ElseIf _version2 <> k.istVersion2 Then
                        Continue For
                    End If
                    Return k
                ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    If Not Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        Continue For
                    ElseIf Not (k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS) Then
                        Continue For
                    ElseIf _version2 <> k.istVersion2 Then
                        Continue For
                    End If
                    Return k
                End If
            Next

            Return Nothing
        End Function

        Protected Function getSchraubeRahmenKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_istEndklemme As Boolean) As LANDANEX.Artikel.Schraube
            Dim schraube As LANDANEX.Artikel.Schraube = Nothing
            Return schraube

        End Function


#End Region ' Klemmen Datenbank

    End Class
End Namespace
