' Describes a rail article that extends the base article with a set flag, a bar flag, a length in
' millimetres and a rail type object, and presents them as a beam profile. XML input goes through
' ReadXml, which walks the child elements of the current element and hands each one to
' ReadXmlSelect. ReadXmlSelect fills this class's fields or passes the element on to the base
' class. WriteXml writes the base data first and then this class's values under the same encoded
' names. The cross-section values are read from the held rail type, so it must be set before those
' properties are used.
Imports System.Xml
Imports PVscout.Interfaces
Imports Galnelio
Imports Galnelio.Interface.Statik
Imports Galnelio.Typ.Statik

Namespace Calnovia.Artikel
    ''' <summary>
    ''' Klasse, welche eine Schiene beschreibt.
    ''' </summary>
    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements ITraegerprofil, IProfil


#Region "Konstanten"
        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"
#End Region

        ''' <summary> Ist die Schiene ein Set? </summary>
        Private m_istEinSet As Boolean
        ''' <summary> Ist die Schiene eine Stange? </summary>
        Private m_IstStange As Boolean
        ''' <summary> Länge der Schiene in mm </summary>
        Private m_SchienenLaenge_mm As Double
        ''' <summary>
        ''' Source of height, weight per metre, moments of inertia and section moduli; it stays
        ''' Nothing until a constructor, the property or ReadXmlSelect sets it.
        ''' </summary>
        Private m_Schienentyp As Typ.Schienentyp

        Public Function getTraegerprofillName() As String Implements ITraegerprofil.getTraegerprofillName
            ' The profile name is taken from the base article's first description.
            Return Me.getBeschreibung1()
        End Function

        Public Overrides Sub ReadXml(p_reader As XmlReader)
            Try
                ' An empty element has no end tag, so ReadElementString consumes it in one step
                ' and the fields keep their current values.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                ' The name is kept so that the loop stops only at this element's own end tag and
                ' not at the end tags of nested children.
                Dim Feldname = p_reader.LocalName
                p_reader.ReadStartElement(Feldname)

                ' Element nodes go to ReadXmlSelect, and any other node such as whitespace or text
                ' is stepped over with Read; reaching the end of the stream leaves the method
                ' without reading an end tag.
                While Not (p_reader.LocalName = Feldname And p_reader.NodeType = Xml.XmlNodeType.EndElement)
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        If Not ReadXmlSelect(p_reader) Then
                            ' An element that neither this class nor the base handles is skipped
                            ' together with its whole subtree, so the loop moves forward instead
                            ' of landing on the same node again.
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Sub
                    End If
                End While
                ' Consumes this element's closing tag so that the caller's reader sits after it.
                p_reader.ReadEndElement()
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Compares the current element's local name with names in the encoded form that WriteXml
        ''' produces; each branch reads its whole element, and True tells ReadXml that the element
        ''' was consumed.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            Dim Feldname As String
            Feldname = p_reader.LocalName
            Select Case Feldname
                Case "?190"
                    ' This one name is compared without encoding; its element is read as a nested
                    ' container, and its children fill the fields of this same object.
                    Me.ReadXml(p_reader)
                Case Xml.XmlConvert.EncodeLocalName("?5046")
                    ' ReadElementString returns the element's text and moves the reader past its
                    ' end tag.
                    m_istEinSet = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                Case Xml.XmlConvert.EncodeLocalName("?940")
                    m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                Case Xml.XmlConvert.EncodeLocalName("?962")
                    m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                Case Xml.XmlConvert.EncodeLocalName("?1000")
                    ' A new instance is created each time this element appears, so a repeated
                    ' element replaces the earlier rail type rather than merging into it.
                    m_Schienentyp = New Typ.Schienentyp
                    m_Schienentyp.ReadXml(p_reader)
                Case Else
                    ' Unknown names go to the base class, whose result decides whether ReadXml
                    ' skips the element.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
            ' The base data comes first, followed by this class's values, each under the same
            ' encoded name that ReadXmlSelect tests for.
            MyBase.WriteXml(writer)
            ' XmlConvert writes invariant text, "true" or "false" for the flags and, for example,
            ' "2100.5" for a length of 2100.5 mm.
            writer.WriteElementString(Xml.XmlConvert.EncodeLocalName("?5046"), Xml.XmlConvert.ToString(m_istEinSet))

            writer.WriteElementString(Xml.XmlConvert.EncodeLocalName("?940"), Xml.XmlConvert.ToString(m_IstStange))
            writer.WriteElementString(Xml.XmlConvert.EncodeLocalName("?962"), Xml.XmlConvert.ToString(m_SchienenLaenge_mm))
            ' The rail type is written only when one is set, inside a wrapper element that is
            ' opened and closed here around its own content.
            If Me.Schienentyp Is Nothing = False Then
                writer.WriteStartElement(Xml.XmlConvert.EncodeLocalName("?1000"))
                m_Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub


        ''' <summary>
        ''' Initializes a new instance of the <see cref="Schiene"/> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The flags start as False and the rail type as Nothing, so only the length is set
            ' explicitly.
            m_SchienenLaenge_mm = 0
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="Schiene"/> class.
        ''' </summary>
        ''' <param name="p_Base">The p_ base.</param>
        ''' <param name="p_istEinSet">if set to <c>true</c> [p_ist ein set].</param>
        ''' <param name="p_IstStange">if set to <c>true</c> [p_ ist stange].</param>
        ''' <param name="p_SchienenLaenge_mm">The p_ schienen laenge_mm.</param>
        ''' <param name="p_Schienentyp">The p_ schienentyp.</param>
        Public Sub New(p_Base As Galnelio.Artikel.Artikel, p_istEinSet As Boolean, p_IstStange As Boolean, p_SchienenLaenge_mm As Double, p_Schienentyp As Typ.Schienentyp)
            MyBase.New(p_Base)
            ' The base constructor takes its article data from p_Base, and the values below are
            ' then stored through the properties, which assign the fields directly.
            m_SchienenLaenge_mm = 0

            Me.istEinSet = p_istEinSet
            Me.IstStange = p_IstStange
            Me.SchienenLaenge_mm = p_SchienenLaenge_mm
            Me.Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Eine Kopie von p_Vorlage: die Artikeldaten und die eigenen Werte (Set, Stange, Länge, Schienentyp).
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As Schiene)
            ' The template serves as the base article, and its values are passed on; the rail type
            ' reference is passed through unchanged, so the copy and the template share the same
            ' rail type instance.
            Me.New(p_Vorlage, p_Vorlage.istEinSet, p_Vorlage.IstStange, p_Vorlage.SchienenLaenge_mm, p_Vorlage.Schienentyp)
        End Sub

        ''' <summary>
        ''' Equalses the specified obj A.
        ''' </summary>
        ''' <param name="objA">The obj A.</param>
        ''' <param name="objB">The obj B.</param>
        ''' <returns></returns>
        Public Shared Shadows Function Equals(objA As Schiene, objB As Schiene) As Boolean
            ' Article equality is checked first, then each of this class's own values; the length
            ' is compared exactly as a Double, so 2100 and 2100.0001 count as different.
            Return Galnelio.Artikel.Artikel.Equals(objA, objB) AndAlso (objA.istEinSet = objB.istEinSet) AndAlso (objA.IstStange = objB.IstStange) AndAlso (objA.SchienenLaenge_mm = objB.SchienenLaenge_mm) AndAlso (Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp))
        End Function

        ''' <summary>
        ''' Kopiert das Objekt
        ''' </summary>
        ''' <returns></returns>
        Public Function Copy() As Schiene
            ' Goes through the copy constructor, so the new rail shares its rail type with this
            ' one.
            Return New Schiene(Me)
        End Function

        ''' <summary> Ist die Schiene ein Set? </summary>
        Public Property istEinSet As Boolean
            Get
                Return m_istEinSet
            End Get
            Set(value As Boolean)
                m_istEinSet = value
            End Set
        End Property

        ''' <summary> Ist die Schiene eine Stange? </summary>
        Public Property IstStange As Boolean
            Get
                Return m_IstStange
            End Get
            Set(value As Boolean)
                m_IstStange = value
            End Set
        End Property

        ''' <summary> Länge der Schiene in mm </summary>
        Public Property SchienenLaenge_mm As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(value As Double)
                m_SchienenLaenge_mm = value
            End Set
        End Property

        Public Property Schienentyp As Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property
#Region "ITraegerprofil"
        ''' <summary>
        ''' One-Dimensional Young's Modulus in N/mm²
        ''' </summary>
        Public Property EModul As Double Implements IProfil.EModul
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property


        ''' <summary>
        ''' Mass in kg per meter
        ''' </summary>
        Public Property Gewicht_kgProM As Double Implements IProfil.Gewicht_kgProM
            Get
                ' The weight per metre comes straight from the rail type.
                Return Me.Schienentyp.G_kgProM
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        ''' <summary>
        ''' Section height in m
        ''' </summary>
        Public Property Hoehe_m As Decimal Implements IProfil.Hoehe_m
            Get
                ' Converts the rail type's height from millimetres to metres, for example 40 mm
                ' becomes 0.04.
                Return CDec(m_Schienentyp.H_mm / 1000)
            End Get
            Set(value As Decimal)
                Throw New NotImplementedException()
            End Set
        End Property


        Public Property Laenge_m As Decimal Implements IProfil.Laenge_m
            Get
                ' For example, 2100 mm gives 2.1 m, and setting 2.1 stores 2100 mm again.
                Return CDec(m_SchienenLaenge_mm / 1000)
            End Get
            Set(value As Decimal)
                m_SchienenLaenge_mm = CDbl(value * 1000)
            End Set
        End Property

        Public Property MinIy_cm4 As Double Implements IProfil.MinIy_cm4
            Get
                ' The moments of inertia and section moduli below are taken from the rail type
                ' unchanged, in cm4 and cm3.
                Return m_Schienentyp.Iy_cm4
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property MinIz_cm4 As Double Implements IProfil.MinIz_cm4
            Get
                Return m_Schienentyp.Iz_cm4
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property MinWy_cm3 As Double Implements IProfil.MinWy_cm3
            Get
                Return m_Schienentyp.Wy_cm3
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property


        Public Property MinWz_cm3 As Double Implements IProfil.MinWz_cm3
            Get
                Return m_Schienentyp.Wz_cm3
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property MxMax As Double Implements IProfil.MxMax
            Get
                Throw New NotImplementedException()
            End Get
            Set
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property MyMax As Double Implements IProfil.MyMax
            Get
                Throw New NotImplementedException()
            End Get
            Set
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property ProfilSchienenTyp As Galnelio.Typ.Statik.SchienenTyp Implements IProfil.SchienenTyp
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Galnelio.Typ.Statik.SchienenTyp)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property Sy_cm3 As Double Implements IProfil.Sy_cm3
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property Sz_cm3 As Double Implements IProfil.Sz_cm3
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property ty_cm As Double Implements IProfil.ty_cm
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property tz_cm As Double Implements IProfil.tz_cm
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property Verstaerkungsgrad As Integer Implements IProfil.Verstaerkungsgrad
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Integer)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property ZulaessigeSpannungLFH_kNProcm2 As Double Implements IProfil.ZulaessigeSpannungLFH_kNProcm2
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Property ZulaessigeSpannungLFHZ_kNProcm2 As Double Implements IProfil.ZulaessigeSpannungLFHZ_kNProcm2
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As Double)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Function Clone() As Object Implements ICloneable.Clone
            ' Returns the same result as Copy, so the clone shares this rail's rail type instance.
            Return Me.Copy()
        End Function

        Public Shadows Function Equals(other As IProfil) As Boolean Implements IEquatable(Of IProfil).Equals
            ' The CType conversion requires other to be a Schiene or Nothing; any other IProfil
            ' implementation makes the conversion throw before the comparison runs.
            Return Equals(Me, CType(other, Schiene))
        End Function

        Public Function istEloxiert() As Boolean
            ' Only these four article numbers count as anodised; every other value, including
            ' Nothing, falls through to False.
            Select Case MyBase.Artikelnummer
                Case "?390828", "?390852", "?390876", "?390900"
                    Return True
            End Select

            Return False
        End Function

#End Region


        ' Aus den Aufrufern (Übernahme in eine Galnelio-Schiene): Stammdaten der Schiene.
        Public Property Groesse As String
        Public Property Material As String
        Public Property Breite_mm As Double

        ' Aus den Aufrufern: Länge, Höhe und Gewicht aus den Profilwerten der Schiene.
        Public ReadOnly Property Laenge_mm As Double
            Get
                ' The same value as SchienenLaenge_mm, so it is still in millimetres.
                Return Me.SchienenLaenge_mm
            End Get
        End Property

        Public ReadOnly Property Hoehe_mm As Double
            Get
                ' Goes through Hoehe_m and back again, for example 40 mm becomes 0.04 m and then
                ' 40 mm once more, so it also needs a rail type.
                Return CDbl(Me.Hoehe_m) * 1000
            End Get
        End Property

        Public ReadOnly Property Gewicht_kg As Double
            Get
                ' Weight per metre times length in metres, for example 1.2 kg/m times 2.1 m gives
                ' 2.52 kg.
                Return Me.Gewicht_kgProM * CDbl(Me.Laenge_m)
            End Get
        End Property

        ' Aus den Aufrufern: die Länge der Schiene in m.
        Public ReadOnly Property Laenge As Decimal
            Get
                ' This is the length in metres as a Decimal, taken from Laenge_m, not the
                ' millimetre value.
                Return Me.Laenge_m
            End Get
        End Property

    End Class

End Namespace
