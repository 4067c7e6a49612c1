' Sizes an AluGrid mounting row for one PV module at a 10° or 15° tilt by picking matching parts
' from the static part lists and deriving the row's geometry from the chosen windsafe sheet. The
' module, tilt, support height and sun angle are the only stored state; every part property and
' every measurement is recomputed on each access, so changing the module or tilt immediately
' changes all results. Geometry methods build on each other: Gesamthoehe_mm feeds the module
' projection, the windsafe overhang, the real tilt and the shading distance. The same four stored
' values round-trip through ReadXml and WriteXml.
Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports Calnovia.Montagesysteme.AluGrid
Imports System.Xml
Imports System.Xml.Serialization

Namespace Calnovia.Montagesysteme.AluGrid
Public NotInheritable Class Berechnungen
    Implements IXmlSerializable

    ''' <summary>
    ''' Fixed width added to the windsafe overhang in UeberstandWindsafe_mm.
    ''' </summary>
    Public Const BreiteBelastungsblech_mm As Double = 120.4
    Public Const IneinanderGreifenMaximal_mm As Double = 90

#Region "Felder"

    ''' <summary>
    ''' Part lookups compare against these enum values directly; the degree number comes only from
    ''' Aufstaenderungswinkel_Wert_Grad.
    ''' </summary>
    Public Enum Aufstaenderungswinkel
        FUENFZEHN = 1
        ZEHN = 2
    End Enum

#End Region

#Region "Eigenschaften"
    Private m_PvModul As PVModul
    Public Property PvModul() As PVModul
        Get
            Return m_PvModul
        End Get
        Set(ByVal value As PVModul)
            m_PvModul = value
        End Set
    End Property

    Private m_Aufstaenderungswinkel_Grad As Aufstaenderungswinkel
    Public Property Aufstaenderungswinkel_Grad() As Aufstaenderungswinkel
        Get
            Return m_Aufstaenderungswinkel_Grad
        End Get
        Set(ByVal value As Aufstaenderungswinkel)
            m_Aufstaenderungswinkel_Grad = value
        End Set
    End Property

    Private m_HoeheModulauflager_mm As Double
    Public Property HoeheModulauflager_mm() As Double
        Get
            Return m_HoeheModulauflager_mm
        End Get
        Set(ByVal value As Double)
            m_HoeheModulauflager_mm = value
        End Set
    End Property

    Private m_Sonneneinstrahlwinkel As Double
    Public Property Sonneneinstrahlwinkel() As Double
        Get
            Return m_Sonneneinstrahlwinkel
        End Get
        Set(ByVal value As Double)
            m_Sonneneinstrahlwinkel = value
        End Set
    End Property

    ''' <summary>
    ''' Rescans WindsafeBlech.ListeWindsafeBleche on every read and returns Nothing if no available
    ''' sheet fits the module and tilt.
    ''' </summary>
    Public ReadOnly Property WindsafeBlech() As WindsafeBlech
        Get
            Return getWindsafeBlech(Me.PvModul, Me.m_Aufstaenderungswinkel_Grad)
        End Get
    End Property

    Public ReadOnly Property Endkappe() As Endkappe
        Get
            Return getEndkappe(Me.PvModul, Me.m_Aufstaenderungswinkel_Grad)
        End Get
    End Property

    ''' <summary>
    ''' Depends only on the tilt, not on the module.
    ''' </summary>
    Public ReadOnly Property Modulauflager() As Modulauflager
        Get
            Return getModulauflager(Me.m_Aufstaenderungswinkel_Grad)
        End Get
    End Property

    Public ReadOnly Property ArtNrModulklemme() As String
        Get
            Return getArtNrModulklemme(Me.PvModul)
        End Get
    End Property

    Public ReadOnly Property Modultragprofil() As Modultragprofil
        Get
            Return getModultragprofil(Me.PvModul, Me.m_Aufstaenderungswinkel_Grad)
        End Get
    End Property

    Public ReadOnly Property Aufstaenderungswinkel_Wert_Grad() As Integer
        Get
            ' Anything other than ZEHN gives 15, including the value 0 set by the parameterless
            ' constructor.
            Return If(Me.Aufstaenderungswinkel_Grad = Berechnungen.Aufstaenderungswinkel.ZEHN, 10, 15)
        End Get
    End Property

#End Region

#Region "Konstruktor"
    Public Sub New()
        ' The tilt 0 matches neither enum member, so part lookups that compare the tilt find
        ' nothing until a real tilt is set or read from XML.
        Me.New(Nothing, CType(0, Aufstaenderungswinkel), 0, 0)
    End Sub

    Public Sub New(ByVal p_PvModul As PVModul, ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel, ByVal p_HoeheModulauflager_mm As Double, ByVal p_SonnenEinstrahlwinkel As Double)
        Me.m_PvModul = p_PvModul
        Me.m_Aufstaenderungswinkel_Grad = p_Aufstaenderungswinkel
        Me.m_HoeheModulauflager_mm = p_HoeheModulauflager_mm
        Me.m_Sonneneinstrahlwinkel = p_SonnenEinstrahlwinkel
    End Sub
#End Region

#Region "Methode"
    ''' <summary>
    ''' Vertical rise of the sheet, Hoehe times the sine of its Anstellwinkel, less the support
    ''' height. Example: Hoehe 400, 30°, support 50 gives 400 × 0.5 − 50 = 150. If no sheet matches,
    ''' WindsafeBlech is Nothing and reading Hoehe throws.
    ''' </summary>
    Public Function Gesamthoehe_mm() As Double
        Return Me.WindsafeBlech.Hoehe * Math.Abs(System.Math.Sin(Me.WindsafeBlech.Anstellwinkel * System.Math.PI / 180)) - Me.HoeheModulauflager_mm
    End Function

    ''' <summary>
    ''' Horizontal leg of a right triangle whose hypotenuse is the module width and whose rise is
    ''' Gesamthoehe_mm. Example: width 1000, rise 150 gives sqrt(1000000 − 22500) ≈ 988.7.
    ''' </summary>
    Public Function Modulausladung_mm() As Double
        Return Math.Max(0, Math.Sqrt(Me.PvModul.Breite_mm * Me.PvModul.Breite_mm - Me.Gesamthoehe_mm * Me.Gesamthoehe_mm))
    End Function

    Public Function UeberstandWindsafe_mm() As Double
        ' The subtracted term adds the support height back, leaving Hoehe × |sin|, so the root is
        ' Hoehe × |cos|. Example: 400 at 30° gives 346.4, plus 120.4 = 466.8.
        Return Math.Sqrt(Me.WindsafeBlech.Hoehe * Me.WindsafeBlech.Hoehe - (Me.Gesamthoehe_mm + Me.HoeheModulauflager_mm) * (Me.Gesamthoehe_mm + Me.HoeheModulauflager_mm)) + BreiteBelastungsblech_mm
    End Function

    Public Function Gesamtlaenge_mm() As Double
        Return Me.Modulausladung_mm + Me.UeberstandWindsafe_mm
    End Function

    ''' <summary>
    ''' Tilt actually reached once the support height is taken off. Example: 988.7 / 1000 gives acos
    ''' ≈ 8.63°, the same as asin(150 / 1000).
    ''' </summary>
    Public Function RealerAufstaenderungswinkel_Grad() As Double
        Return Math.Max(0, System.Math.Acos(Me.Modulausladung_mm / Me.PvModul.Breite_mm) / System.Math.PI * 180)
    End Function

    Public Function VerschattungsAbstand_mm() As Double
        ' Ground distance shaded behind the row. Example: rise 150 at a 20° sun angle gives 150 /
        ' 0.364 ≈ 412. With a sun angle of 0 the tangent is 0 and the double division yields
        ' infinity.
        Return ((Me.Gesamthoehe_mm / System.Math.Tan(Me.Sonneneinstrahlwinkel * System.Math.PI / 180)))
    End Function
#End Region

#Region "Statische Methoden"

    ''' <summary>
    ''' Returns the first sheet in list order whose width and length ranges include the module,
    ''' whose tilt matches and whose article exists and is available. The module arrives as Object
    ''' and is cast for each test, so a Nothing module throws on the first Breite_mm access.
    ''' </summary>
    Private Shared Function getWindsafeBlech(ByVal p_PvModul As Object, _
                                                ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel) _
            As WindsafeBlech
        For Each l_WindsafeBlech As WindsafeBlech In WindsafeBlech.ListeWindsafeBleche
            If CType(p_PvModul, PVModul).Breite_mm >= l_WindsafeBlech.ModulbreiteMinimal AndAlso _
               CType(p_PvModul, PVModul).Breite_mm <= l_WindsafeBlech.ModulbreiteMaximal AndAlso _
               CType(p_PvModul, PVModul).Laenge_mm >= l_WindsafeBlech.ModullaengeMinimal AndAlso _
               CType(p_PvModul, PVModul).Laenge_mm <= l_WindsafeBlech.ModullaengeMaximal AndAlso _
               p_Aufstaenderungswinkel = l_WindsafeBlech.MoeglicherAufstaenderungswinkel AndAlso _
               l_WindsafeBlech.Artikel IsNot Nothing AndAlso _
               l_WindsafeBlech.Artikel.ArtikelIstVerfuegbar Then
                Return l_WindsafeBlech
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same first-match scan as getWindsafeBlech, but it checks only the module width, not the
    ''' length.
    ''' </summary>
    Private Shared Function getEndkappe(ByVal p_PvModul As Object, _
                                             ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel) As Endkappe

        For Each l_Endkappe As Endkappe In Endkappe.ListeEndkappen
            If CType(p_PvModul, PVModul).Breite_mm >= l_Endkappe.ModulbreiteMinimal AndAlso
                CType(p_PvModul, PVModul).Breite_mm <= l_Endkappe.ModulbreiteMaximal AndAlso
                p_Aufstaenderungswinkel = l_Endkappe.MoeglicherAufstaenderungswinkel AndAlso
                l_Endkappe.Artikel IsNot Nothing AndAlso
                l_Endkappe.Artikel.ArtikelIstVerfuegbar Then
                Return l_Endkappe
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Public and shared, so it can be called without an instance. It returns the first available
    ''' support for the tilt, or Nothing.
    ''' </summary>
    Public Shared Function getModulauflager(ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel) As Modulauflager

        For Each l_Modulauflager As Modulauflager In Modulauflager.ListeModulauflager

            If p_Aufstaenderungswinkel = l_Modulauflager.MoeglicherAufstaenderungswinkel AndAlso
                l_Modulauflager.Artikel IsNot Nothing AndAlso
                l_Modulauflager.Artikel.ArtikelIstVerfuegbar Then
                Return l_Modulauflager
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps the module thickness to a clamp article number. The Integer literals become strings by
    ''' implicit conversion.
    ''' </summary>
    Private Shared Function getArtNrModulklemme(ByVal p_PvModul As Object) As String
        Dim tmpDicke_mm = Convert.ToDouble(CType(p_PvModul, PVModul).Dicke_mm)
        Dim Ergebnis As String = ""

        ' Single-value ranges need exact equality, so a thickness of 30.5 or 41.5 matches no
        ' branch and falls to Else. A thickness of 40.5 lies within 40–41 and matches.
        If between(30, 30, tmpDicke_mm) Then
            Ergebnis = 397132
        ElseIf between(31, 31, tmpDicke_mm) Then
            Ergebnis = 397156
        ElseIf between(32, 32, tmpDicke_mm) Then
            Ergebnis = 397180
        ElseIf between(33, 33, tmpDicke_mm) Then
            Ergebnis = 397204
        ElseIf between(34, 34, tmpDicke_mm) Then
            Ergebnis = 397228
        ElseIf between(35, 35, tmpDicke_mm) Then
            Ergebnis = 397252
        ElseIf between(36, 36, tmpDicke_mm) Then
            Ergebnis = 397276
        ElseIf between(37, 37, tmpDicke_mm) Then
            Ergebnis = 397300
        ElseIf between(38, 38, tmpDicke_mm) Then
            Ergebnis = 397324
        ElseIf between(39, 39, tmpDicke_mm) Then
            Ergebnis = 397348
        ElseIf between(40, 41, tmpDicke_mm) Then
            Ergebnis = 397372
        ElseIf between(42, 43, tmpDicke_mm) Then
            Ergebnis = 397396
        ElseIf between(44, 45, tmpDicke_mm) Then
            Ergebnis = 397420
        ElseIf between(46, 47, tmpDicke_mm) Then
            Ergebnis = 397444
        ElseIf between(48, 49, tmpDicke_mm) Then
            Ergebnis = 397468
        ElseIf between(50, 50, tmpDicke_mm) Then
            Ergebnis = 397492
        Else
            Ergebnis = 397492
        End If
        Return Ergebnis
    End Function

    Private Shared Function getModultragprofil(ByVal p_PvModul As Object, ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel) As Modultragprofil
        For Each l_Modultragprofil As Modultragprofil In Modultragprofil.ListeModultragprofil
            ' Compares the module length, not its width, against the profile's
            ' ModulbreiteMinimal/Maximal range. Availability comes from the profile's own
            ' Verfuegbar flag rather than from an article.
            If CType(p_PvModul, PVModul).Laenge_mm >= l_Modultragprofil.ModulbreiteMinimal AndAlso _
               CType(p_PvModul, PVModul).Laenge_mm <= l_Modultragprofil.ModulbreiteMaximal AndAlso _
               p_Aufstaenderungswinkel = l_Modultragprofil.MoeglicherAufstaenderungswinkel AndAlso _
               l_Modultragprofil.Verfuegbar Then
                Return l_Modultragprofil
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Inclusive range test that accepts the bounds in either order. Example: between(41, 40, 40.5)
    ''' is True. Equal bounds reduce to an exact equality test.
    ''' </summary>
    Private Shared Function between(ByVal p_Start As Double, ByVal p_Ende As Double, ByVal p_Punkt As Double) As Boolean
        If p_Start = p_Ende Then Return p_Punkt = p_Start
        If Math.Max(p_Start, p_Ende) < p_Punkt Then Return False
        If Math.Min(p_Start, p_Ende) > p_Punkt Then Return False

        Return True
    End Function
#End Region

#Region "Implementierung der Schnittstelle IXmlSerializable"

    ''' <summary>
    ''' Element names shared by ReadXml and WriteXml; renaming one breaks reading of files written
    ''' earlier.
    ''' </summary>
    Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
    Protected Const c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL As String = "Aufstaenderungswinkel_Grad"
    Protected Const c_XML_ELEMENT_HOEHEMODULAUFLAGER As String = "HoeheModulauflager_mm"
    Protected Const c_XML_ELEMENT_SONNENEINSTRAHLWINKEL As String = "Sonneneinstrahlwinkel"
    Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on this object's own wrapper element and leaves it after the matching end
    ''' element.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim tmpEndElement As String

            ' An empty wrapper leaves every field unchanged.
            If reader.IsEmptyElement Then
                ' Den leeren Knoten auch "lesen"
                reader.ReadElementString()
                Exit Sub
            Else
                tmpEndElement = reader.LocalName

                reader.ReadStartElement(tmpEndElement)
            End If

            ' Children are dispatched by name, so their order does not matter. The loop ends only
            ' at an end element with the wrapper's name.
            Do Until reader.LocalName = tmpEndElement And reader.NodeType = System.Xml.XmlNodeType.EndElement
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    Select Case True
                        ' ReadXmlSelect consumes a known element itself. An unknown element is
                        ' advanced by just one node, so its children are then visited one by one
                        ' and any known names among them are still read.
                        Case Me.ReadXmlSelect(reader) AndAlso True
                            'nichts
                        Case Else
                            'Das Element überspringen
                            reader.Read()
                    End Select
                Else
                    ' At end of input the method returns without reading an end element.
                    If Not reader.Read() Then Exit Sub
                End If
            Loop
            reader.ReadEndElement()
        Catch p_Exception As Exception
            ' Errors are written to the console and passed on. Fields read before the error keep their new
            ' values, and the caller gets the exception.
            Console.WriteLine(p_Exception.Message & " " & p_Exception.StackTrace)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when it recognised and consumed the current element, and False without moving
    ''' the reader otherwise. ReadXml relies on this to decide whether to skip the element.
    ''' </summary>
    Public Function ReadXmlSelect(p_reader As XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case c_XML_ELEMENT_MODUL
                Dim l_Type As Type
                l_Type = GetType(PVModul)
                ' Always creates a PVModul. The Typ attribute that WriteXml stores is not read
                ' here.
                Dim l_Modul As PVModul = CType(l_Type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), PVModul)
                m_PvModul = l_Modul
                m_PvModul.ReadXml(p_reader)

            Case c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL
                ' The element text is the enum member name, as written by WriteXml through
                ' getEnumName.
                m_Aufstaenderungswinkel_Grad = _
                    Galnelio.Helper.Enum.getEnumFromName(GetType(Berechnungen.Aufstaenderungswinkel), CType(p_reader.ReadElementString, String))

            Case c_XML_ELEMENT_HOEHEMODULAUFLAGER
                m_HoeheModulauflager_mm = Galnelio.Helper.XML.XMLStringToDouble(CType(p_reader.ReadElementString, String), 0) 'in mm

            Case c_XML_ELEMENT_SONNENEINSTRAHLWINKEL
                m_Sonneneinstrahlwinkel = Galnelio.Helper.XML.XMLStringToDouble(CType(p_reader.ReadElementString, String), 0)

            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Writes only child elements; the wrapper element belongs to the caller, as IXmlSerializable
    ''' requires.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' XmlConvert writes culture-independent numbers, so files read the same under any locale.
        writer.WriteElementString(c_XML_ELEMENT_SONNENEINSTRAHLWINKEL, XmlConvert.ToString(Me.Sonneneinstrahlwinkel))
        writer.WriteElementString(c_XML_ELEMENT_HOEHEMODULAUFLAGER, XmlConvert.ToString(Me.HoeheModulauflager_mm))
        writer.WriteElementString(c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL, Galnelio.Helper.Enum.getEnumName(GetType(Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel), m_Aufstaenderungswinkel_Grad))

        ' A missing module writes no Modul element, so reading that file back keeps whatever
        ' module the target object already had.
        If Me.PvModul IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_MODUL)
            writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.PvModul.GetType().AssemblyQualifiedName)
            Me.PvModul.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub

#End Region

End Class
End Namespace
