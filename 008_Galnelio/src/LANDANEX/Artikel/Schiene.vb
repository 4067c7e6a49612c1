' Represents a rail article that adds a bar flag, a length in millimetres and a rail type to the
' general article, and uses its first description as the carrier profile name. Reading XML goes
' through ReadXml, which walks the child elements of the current element and hands each one to
' ReadXmlSelect. That method fills this class's fields, passes unknown names to the base class,
' and any element still unclaimed is skipped. WriteXml writes the base article's content first and
' then this class's values, which the name-based reader picks up in any order. Copies and equality
' cover both the article data and the three rail values.
Imports System.Xml

Namespace LANDANEX.Artikel
    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements PVscout.Interfaces.ITraegerprofil

#Region "Konstanten für XML Serialisierung/Deserialisierung"

        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

#End Region

#Region "Membervariablen"

        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double
        Private m_Schienentyp As LANDANEX.Typ.Schienentyp

#End Region

#Region "ITraeger"

        Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
            ' Returns the same text as ToString, which is the article's first description.
            Return Me.getBeschreibung1
        End Function

#End Region

#Region "Serialisierung"

        Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
            Try
                ' An empty element such as <Schiene/> has no children, so it is consumed and every
                ' field keeps its current value.
                If p_Reader.IsEmptyElement Then
                    p_Reader.ReadElementString()
                    Return
                End If
                ' The local name is kept so the loop can recognise the matching end tag.
                Dim v_NodeName As String = p_Reader.LocalName
                p_Reader.ReadStartElement(v_NodeName)
                While True
                    If p_Reader.LocalName = v_NodeName And p_Reader.NodeType = XmlNodeType.EndElement Then
                        p_Reader.ReadEndElement()
                        Return
                    End If
                    ' Text, whitespace and comment nodes between children are stepped over; if the
                    ' input ends before the end tag, reading just stops.
                    If p_Reader.NodeType <> XmlNodeType.Element Then
                        If Not p_Reader.Read Then
                            Return
                        End If
                        Continue While
                    End If
                    ' Elements that no level recognises are skipped whole so the loop always
                    ' advances.
                    If Not Me.ReadXmlSelect(p_Reader) Then
                        p_Reader.Skip()
                    End If
                End While
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when this class consumed the element; otherwise the base class's answer
        ''' decides whether ReadXml skips it.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
            Select Case p_Reader.LocalName
                Case c_XML_ELEMENT_SCHIENENTYP
                    ' A fresh rail type replaces any earlier one, and its ReadXml is given the
                    ' reader while it is positioned on the Schienentyp wrapper element.
                    m_Schienentyp = New Typ.Schienentyp
                    m_Schienentyp.ReadXml(p_Reader)
                Case c_XML_ELEMENT_SET
                    ' The set element is read with this same ReadXml, so its children are
                    ' dispatched into this object's fields.
                    Me.ReadXml(p_Reader)
                Case c_XML_ELEMENT_STANGE
                    ' Passes False to the shared XML helper as its second argument; the length
                    ' below likewise passes 0.
                    m_IstStange = CBool(Galnelio.Helper.XML.XMLStringToBoolean(p_Reader.ReadElementString(), False))
                Case c_XML_ELEMENT_LAENGE
                    m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_Reader.ReadElementString(), 0)
                Case Else
                    Return MyBase.ReadXmlSelect(p_Reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_Writer)
            ' XmlConvert writes culture-independent text, for example True as "true" and 2.5 as
            ' "2.5", whatever the current locale.
            p_Writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(m_IstStange))
            p_Writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(m_SchienenLaenge_mm))
            ' Without a rail type no element is written, so a fresh instance that reads this XML
            ' keeps the field as Nothing.
            If m_Schienentyp IsNot Nothing Then
                p_Writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
                m_Schienentyp.WriteXml(p_Writer)
                p_Writer.WriteEndElement()
            End If
        End Sub

#End Region

#Region "Konstrukoren"

        Public Sub New()
            MyBase.New()
            m_SchienenLaenge_mm = 0
        End Sub

        ''' <summary>
        ''' The article data goes to the base constructor, and the rail type is stored as the same
        ''' reference, so a copy shares its Schienentyp instance with the original.
        ''' </summary>
        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Typ.Schienentyp)
            MyBase.New(p_Base)
            m_SchienenLaenge_mm = 0
            m_IstStange = p_IstStange
            m_SchienenLaenge_mm = p_SchienenLaenge_mm
            m_Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub

#End Region

#Region "Gleichheit"

        ''' <summary>
        ''' The checks run from the base article data to the rail values and stop at the first
        ''' difference.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_ObjA As Schiene, ByVal p_ObjB As Schiene) As Boolean
            If Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB) = False Then
                Return False
            End If
            If p_ObjA.IstStange <> p_ObjB.IstStange Then
                Return False
            End If
            ' Lengths within 0.01 mm count as equal: 1000.005 and 1000.0 differ by 0.005 and
            ' match, while 1000.02 and 1000.0 do not.
            If (Math.Abs(p_ObjA.SchienenLaenge_mm - p_ObjB.SchienenLaenge_mm) > 0.01) Then
                Return False
            End If
            If Not LANDANEX.Typ.Schienentyp.Equals(p_ObjA.Schienentyp, p_ObjB.Schienentyp) Then
                Return False
            End If
            Return True
        End Function

#End Region

#Region "Kopieren"

        Public Function Copy() As Schiene
            ' Copy goes through the copy constructor, so the copy and the original share the same
            ' rail type instance.
            Copy = New Schiene(Me)
        End Function

#End Region

#Region "Accessors"

        Public Property IstStange() As Boolean
            Get
                Return m_IstStange
            End Get
            Set(ByVal value As Boolean)
                m_IstStange = value
            End Set
        End Property

        Public Property SchienenLaenge_mm() As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(ByVal Value As Double)
                m_SchienenLaenge_mm = Value
            End Set
        End Property

        Public Property Schienentyp() As LANDANEX.Typ.Schienentyp
            Get
                Schienentyp = m_Schienentyp
            End Get
            Set(ByVal value As LANDANEX.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

#End Region

        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1()
        End Function 'ToString

    End Class 'Schiene
End Namespace 'LANDANEX.Artikel
