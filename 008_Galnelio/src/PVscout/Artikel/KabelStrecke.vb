' Represents a cable route: an inherited cable article extended with connection, plug and
' route-type objects, a one-way length in metres and a count, exposed through the IKabel and
' IStrecke interfaces. Reading XML starts at ReadXml, which walks the child elements and hands
' each one to ReadXmlSelect. That method fills the route fields itself, sends a nested Kabel
' element to the base reader and leaves any other name to the base class. WriteXml emits the base
' content first and then the route fields, leaving out object fields that are Nothing. Equality,
' copying and conversion to a Verkabelung.Strecke all use the same five route fields.
Imports Galnelio.Typ
Imports System.Xml
Imports Galnelio.Interface.Elektrik
Imports System.Runtime.CompilerServices

Namespace PVscout.Artikel

    ''' <summary>
    ''' Kabelstrecke (dto) mit erweiterten Eigenschaften (kein reiner Materialtyp)
    ''' </summary>
    Public Class KabelStrecke : Inherits Galnelio.Artikel.Kabel : Implements Galnelio.Interface.Elektrik.IStrecke

        ''' <summary>
        ''' Route-specific state kept beside the inherited cable data; the three object fields stay
        ''' Nothing until they are set or read from XML.
        ''' </summary>
        Private m_Anschluss As Galnelio.Typ.Anschluss
        Private m_Stecker As Galnelio.Typ.Stecker
        Private m_StreckenTyp As Galnelio.Typ.Strecke
        ''' <summary>
        ''' One-way length in metres; getWiderstand_Ohm doubles it.
        ''' </summary>
        Private m_EinfacheLaenge_m As Double
        Private m_Anzahl As Integer

#Region "XML"
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' A self-closing element has no children, so it is consumed and the fields keep
                ' their current values.
                If p_reader.IsEmptyElement Then : p_reader.ReadElementString() : Exit Sub : End If
                ' The start tag's local name is remembered so the loop can stop at the matching
                ' end tag rather than at a nested one with another name.
                Dim EndElement As String = p_reader.LocalName
                p_reader.ReadStartElement(EndElement)
                While (Not (p_reader.LocalName = EndElement And p_reader.NodeType = XmlNodeType.EndElement))
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' ReadXmlSelect consumes any element it recognises; a False result means
                        ' nothing handled it, so Skip moves past that element's whole subtree.
                        If Me.ReadXmlSelect(p_reader) Then

                        Else


                            p_reader.Skip()
                        End If
                    Else
                        ' Text, whitespace and comment nodes are stepped over; at the end of input
                        ' the method returns without reading the end tag.
                        If Not p_reader.Read Then Exit Sub
                    End If
                End While
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal reader As System.Xml.XmlReader) As Boolean
            Select Case reader.LocalName
                Case "Kabel"
                    ' Base cable fields come from a nested Kabel element, which is handed whole to
                    ' the inherited reader.
                    MyBase.ReadXml(reader)
                Case "Anschluss"
                    m_Anschluss = New Anschluss
                    CType(m_Anschluss, Galnelio.Typ.Base).ReadXml(reader)
                Case "Stecker"
                    m_Stecker = New Stecker
                    m_Stecker.ReadXml(reader)
                Case "StreckenTyp"
                    m_StreckenTyp = New Strecke
                    CType(m_StreckenTyp, Galnelio.Typ.Base).ReadXml(reader)
                Case "EinfacheLänge"
                    m_EinfacheLaenge_m = Galnelio.Helper.XML.XMLStringToDouble(reader.ReadElementString, 0.0)
                Case "Anzahl"
                    m_Anzahl = Galnelio.Helper.XML.XMLStringToInt32(reader.ReadElementString, 0)
                Case "Preis"
                    Me.Preis = Galnelio.Helper.XML.XMLStringToDecimal(reader.ReadElementString, 0D)
                Case Else
                    ' Unknown names go to the base class, and its result tells ReadXml whether to
                    ' skip the element.
                    Return MyBase.ReadXmlSelect(reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)
            ' Object fields are written only when set, so on reading they stay Nothing when the
            ' element is absent; length and count are always written.
            If Not Me.m_Anschluss Is Nothing Then writer.WriteStartElement("Anschluss") : CType(m_Anschluss, Galnelio.Typ.Base).WriteXml(writer) : writer.WriteEndElement()
            If Not Me.m_Stecker Is Nothing Then writer.WriteStartElement("Stecker") : m_Stecker.WriteXml(writer) : writer.WriteEndElement()
            If Not Me.m_StreckenTyp Is Nothing Then writer.WriteStartElement("StreckenTyp") : CType(m_StreckenTyp, Galnelio.Typ.Base).WriteXml(writer) : writer.WriteEndElement()
            ' XmlConvert writes culture-independent text, so a length of 2.5 is written as 2.5
            ' whatever the machine's decimal separator.
            writer.WriteElementString("EinfacheLänge", Xml.XmlConvert.ToString(m_EinfacheLaenge_m))
            writer.WriteElementString("Anzahl", Xml.XmlConvert.ToString(m_Anzahl))
        End Sub
#End Region

#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copy constructor: the base data goes through the base copy constructor, then the five
        ''' route fields through their properties; Copy relies on it.
        ''' </summary>
        Public Sub New(ByVal p_KabelStrecke As KabelStrecke)
            MyBase.New(p_KabelStrecke)
            Me.Anschluss = p_KabelStrecke.Anschluss
            Me.Stecker = p_KabelStrecke.Stecker
            Me.StreckenTyp = p_KabelStrecke.StreckenTyp

            Me.EinfacheLaenge_m = p_KabelStrecke.EinfacheLaenge_m
            Me.Anzahl = p_KabelStrecke.Anzahl

        End Sub

        Public Sub New(ByVal p_Base As Galnelio.Artikel.Kabel, _
            ByVal p_Anschluss As Galnelio.Typ.Anschluss, ByVal p_Stecker As Galnelio.Typ.Stecker, ByVal p_Strecke As Galnelio.Typ.Strecke, _
            ByVal p_EinfacheLaenge_m As Decimal, ByVal p_Anzahl As Integer)
            ' The Decimal length is converted to Double when it is stored.
            MyBase.New(p_Base)
            Me.Anschluss = p_Anschluss
            Me.Stecker = p_Stecker
            Me.StreckenTyp = p_Strecke
            Me.EinfacheLaenge_m = p_EinfacheLaenge_m
            Me.Anzahl = p_Anzahl
        End Sub
#End Region

#Region "Funktionen"
        Public Overloads Function Equals(ByVal p_obj As KabelStrecke) As Boolean
            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Base article equality is checked first. Each route field must then match under its
        ''' type's own inequality operator, and the first mismatch returns False.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As KabelStrecke, ByVal p_objB As KabelStrecke) As Boolean
            If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then Return False
            If p_objA.Anschluss <> p_objB.Anschluss Then Return False
            If p_objA.Stecker <> p_objB.Stecker Then Return False
            If p_objA.StreckenTyp <> p_objB.StreckenTyp Then Return False
            If p_objA.EinfacheLaenge_m <> p_objB.EinfacheLaenge_m Then Return False
            If p_objA.Anzahl <> p_objB.Anzahl Then Return False
            Return True
        End Function

        Public Overrides Function Copy() As Object
            Return New KabelStrecke(Me)
        End Function

        ''' <summary>
        ''' Both operators delegate to the shared Equals, so = and Equals always agree.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As KabelStrecke, ByVal p_objB As KabelStrecke) As Boolean
            Return KabelStrecke.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As KabelStrecke, ByVal p_objB As KabelStrecke) As Boolean
            Return Not KabelStrecke.Equals(p_objA, p_objB)
        End Operator

        Public Property Anschluss() As Anschluss Implements Galnelio.Interface.Elektrik.IKabel.Anschluss
            Get
                Return m_Anschluss
            End Get
            Set(ByVal value As Anschluss)
                m_Anschluss = value
            End Set
        End Property

        Public Property Stecker() As Stecker Implements Galnelio.Interface.Elektrik.IKabel.Stecker
            Get
                Return m_Stecker
            End Get
            Set(ByVal value As Stecker)
                m_Stecker = value
            End Set
        End Property

        Public Property StreckenTyp() As Strecke Implements Galnelio.Interface.Elektrik.IKabel.StreckenTyp
            Get
                Return m_StreckenTyp
            End Get
            Set(ByVal value As Strecke)
                m_StreckenTyp = value
            End Set
        End Property

        ''' <summary>
        ''' Private explicit implementation that exposes the inherited Nennquerschnitt_mm2 through
        ''' IKabel.
        ''' </summary>
        Private ReadOnly Property IKabel_Nennquerschnitt_mm2() As Decimal Implements Galnelio.Interface.Elektrik.IKabel.Nennquerschnitt_mm2
            Get
                Return Nennquerschnitt_mm2
            End Get
        End Property

        Public Property EinfacheLaenge_m() As Double Implements Galnelio.Interface.Elektrik.IStrecke.EinfacheLaenge_m
            Get
                Return m_EinfacheLaenge_m
            End Get
            Set(ByVal value As Double)
                m_EinfacheLaenge_m = value
            End Set
        End Property

        Public Property Anzahl() As Integer Implements Galnelio.Interface.Elektrik.IStrecke.Anzahl
            Get
                Return m_Anzahl
            End Get
            Set(ByVal value As Integer)
                m_Anzahl = value
            End Set
        End Property
#End Region

        Public Function getWiderstand_Ohm() As Decimal
            ' Resistance = 2 × length / (cross-section × copper conductivity). For example, 10 m
            ' on 4 mm² with a conductivity of 50 gives 20 / 200 = 0.1 Ohm. With a zero
            ' cross-section, the Double division yields Infinity and the conversion to Decimal
            ' throws an OverflowException.
            Return CType(2 * m_EinfacheLaenge_m / (Me.Nennquerschnitt_mm2 * CType(Kabelmaterial.KUPFER.Kappa_m_pro_ohm_qmm, Double)), Decimal)
        End Function

        Public Overrides Function ToString() As String
            ' The display text is the inherited Typ value.
            Return Me.Typ
        End Function

        Public Function KonvertiereZuIStrecke() As Galnelio.Auslegung.Verkabelung.Strecke Implements Galnelio.Interface.Elektrik.IStrecke.KonvertiereZuIStrecke
            ' Kabel returns this object, so the new Strecke receives this route itself as its
            ' cable; the length is converted back to Decimal.
            Return New Galnelio.Auslegung.Verkabelung.Strecke(Me.Kabel, CType(Me.EinfacheLaenge_m, Decimal), Me.Stecker, Me.StreckenTyp, Me.Anschluss, 0)
        End Function

        Public Function gettyp() As System.Type Implements Galnelio.Interface.Elektrik.IStrecke.gettyp
            ' Returns the runtime type, so a derived class reports itself rather than
            ' KabelStrecke.
            Return Me.GetType
        End Function

        Public Property Kabel() As Galnelio.Interface.Elektrik.IKabel Implements Galnelio.Interface.Elektrik.IStrecke.Kabel
            Get
                ' The route serves as its own cable, since the class inherits Kabel.
                Return Me
            End Get
            Set(ByVal value As Galnelio.Interface.Elektrik.IKabel)
            End Set
        End Property

    End Class
End Namespace
