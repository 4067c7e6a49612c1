' Represents a rail article: a base Artikel extended with a flag IstStange, a length in
' millimetres and an optional Schienentyp, and moves these values to and from XML. ReadXml walks
' the children of the element the reader is on and hands each one to ReadXmlSelect. ReadXmlSelect
' fills this class's fields by element name, passes other names to the base class, and ReadXml
' skips whatever neither consumes. WriteXml writes the base fields first and then this class's own
' fields. Copy and the shared Equals build on the copy constructor and on the base Artikel
' comparison.
Imports System.Xml.Serialization
Imports Galnelio
Imports Galnelio.Artikel
Imports LANNELIA.Typ

Namespace LANNELIA.Artikel
    ''' <summary>
    ''' Artikel für eine Schiene
    ''' </summary>
    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements PVscout.Interfaces.ITraegerprofil


#Region "Konstanten zum Beziehen von LANNELIA-Artikeln"

        Public Const c_ArtNrStandardProEprDeckKlemme = "GPV-02-0001-52"
        Public Const c_ArtNrStandardProEprDeckSchiene = "GPV-02-0001-44"
        Public Const c_ArtNrStandardPlusProEprDeckKlemme = "GPV-02-0001-45"
        Public Const c_ArtNrStandardPlusProEprDeckSchiene = "GPV-02-0001-46"
        Public Const c_ArtNrBigEprDeckKlemme = "GPV-02-0001-47"
        Public Const c_ArtNrBigEprDeckSchiene = "GPV-02-0001-48"

#End Region

#Region "Member"

        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double
        Private m_Schienentyp As LANNELIA.Typ.Schienentyp

#End Region

#Region "Methoden"

        Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
            Try
                ' A self-closing element is consumed whole and leaves every field at its current
                ' value.
                If (p_reader.IsEmptyElement) Then
                    p_reader.ReadElementString()
                    Return
                End If

                Dim sField As String = p_reader.LocalName

                ' The name of the start tag is kept so the loop can find the end tag with the same
                ' local name.
                p_reader.ReadStartElement(sField)

                Do While Not (p_reader.LocalName = sField And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)

                    If (p_reader.NodeType = System.Xml.XmlNodeType.Element) Then
                        ' A True result means the element was already consumed and the reader sits
                        ' on the next node, so no further Read is needed.
                        If Me.ReadXmlSelect(p_reader) Then
                            Continue Do
                        End If

                        ' Skip moves past an element nobody recognised, together with its whole
                        ' subtree.
                        p_reader.Skip()
                        Continue Do
                    End If

                    ' Text, whitespace and comment nodes are stepped over. If Read returns False
                    ' the stream has ended, and the method returns without reading an end tag.
                    If (p_reader.Read()) Then
                        Continue Do
                    End If

                    Return
                Loop

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Dim Element As String = p_reader.LocalName

            Select Case Element
                Case ""
                    Me.ReadXml(p_reader)
                Case Schiene.c_XML_ELEMENT_STANGE
                    Me.m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                Case Schiene.c_XML_ELEMENT_LAENGE
                    Me.m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                ' The literal matches c_XML_ELEMENT_SCHIENENTYP. The new Schienentyp reads its own
                ' wrapping element, mirroring the start and end element that WriteXml writes
                ' around it.
                Case "Schienentyp"
                    Me.m_Schienentyp = New LANNELIA.Typ.Schienentyp()
                    Me.m_Schienentyp.ReadXml(p_reader)
                Case Else
                    ' Unknown names go to the base class, and its result tells ReadXml whether to
                    ' skip the element.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
            ' Base fields come first. Reading does not depend on this order, because ReadXmlSelect
            ' dispatches by element name.
            MyBase.WriteXml(writer)
            ' XmlConvert gives culture-independent text such as "true" or "1500.5", which keeps
            ' the output readable on any locale.
            writer.WriteElementString(Schiene.c_XML_ELEMENT_STANGE, System.Xml.XmlConvert.ToString(m_IstStange))
            writer.WriteElementString(Schiene.c_XML_ELEMENT_LAENGE, System.Xml.XmlConvert.ToString(m_SchienenLaenge_mm))
            ' A Nothing rail type writes no element, so after reading it back m_Schienentyp stays
            ' Nothing.
            If (Me.Schienentyp IsNot Nothing) Then
                writer.WriteStartElement(Schiene.c_XML_ELEMENT_SCHIENENTYP)

                m_Schienentyp.WriteXml(writer)

                writer.WriteEndElement()
            End If
        End Sub

        ''' <summary>
        ''' Default ctor
        ''' </summary>
        Sub New()

            Me.m_SchienenLaenge_mm = 0
        End Sub

        ''' <summary>
        ''' Standardmäßiger ctor
        ''' </summary>
        Sub New(p_Base As Galnelio.Artikel.Artikel, _
                ByVal p_IstStange As Boolean, _
                p_SchienenLaenge_mm As Double, _
                p_Schienentyp As LANNELIA.Typ.Schienentyp)

            MyBase.New(p_Base)

            Me.m_SchienenLaenge_mm = 0
            Me.IstStange = p_IstStange
            Me.SchienenLaenge_mm = p_SchienenLaenge_mm
            Me.Schienentyp = p_Schienentyp

        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            ' The base data comes from p_Schiene through MyBase.New(p_Base). The copy holds the
            ' same Schienentyp instance, not a new one.
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub

        ''' <summary>
        ''' Returns True only if the base Artikel comparison, IstStange, the length and the rail
        ''' type all match. The length is compared exactly, so 1000.0 and 1000.0000001 count as
        ''' different.
        ''' </summary>
        Shared Overloads Function Equals(ByVal objA As Schiene, _
                               ByVal objB As Schiene) As Boolean
            If (Galnelio.Artikel.Artikel.Equals(objA, objB)) Then
                If (objA.IstStange = objB.IstStange) Then
                    If (objA.SchienenLaenge_mm = objB.SchienenLaenge_mm) Then
                        If (LANNELIA.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp)) Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Eine Offlinekopie von der Instanz ermitteln
        ''' </summary>
        Public Function Copy() As Schiene
            ' Because it goes through the copy constructor, the copy shares its Schienentyp object
            ' with the original.
            Return New Schiene(Me)
        End Function

#End Region

#Region "Properties"

        Public Property IstStange As Boolean
            Get
                Return m_IstStange
            End Get
            Set(value As Boolean)
                m_IstStange = value
            End Set
        End Property

        Public Property SchienenLaenge_mm As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(value As Double)
                m_SchienenLaenge_mm = value
            End Set
        End Property

        Public Property Schienentyp As LANNELIA.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As LANNELIA.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The profile name for ITraegerprofil is the article's first description text.
        ''' </summary>
        Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
            Return Me.getBeschreibung1()
        End Function
    End Class
End Namespace
