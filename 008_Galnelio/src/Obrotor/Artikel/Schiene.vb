' Models a rail article that extends the base article with three values: whether it is a bar, its
' length in millimetres, and a nested rail type. ReadXml walks the child elements of the current
' element and passes each to ReadXmlSelect, which reads this class's own elements and hands the
' rest to the base class. WriteXml writes the base data first and then these values, in the same
' element names. Equality, copying and the display name build on the same three fields and the
' base article.
Imports System.Xml
Imports PVscout.Interfaces
Imports Galnelio.Helper

Namespace Obrotor.Artikel

Partial Public Class Schiene
    Inherits Galnelio.Artikel.Artikel
    Implements PVscout.Interfaces.ITraegerprofil

    Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52"
    Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44"

    Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45"
    Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46"

    Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47"
    Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48"


    ''' <summary>
    ''' Element names shared by ReadXmlSelect and WriteXml, so a changed name must stay identical on
    ''' both sides.
    ''' </summary>
    Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
    Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
    Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
    Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

    Private m_IstStange As Boolean
    Private m_SchienenLaenge_mm As Double
    Private m_Schienentyp As Obrotor.Typ.Schienentyp

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
    ''' </summary>
    Public Sub New(ByVal p_Schiene As Schiene)
        MyBase.New(p_Schiene)
        Me.m_IstStange = p_Schiene.m_IstStange
        Me.m_SchienenLaenge_mm = p_Schiene.m_SchienenLaenge_mm
        ' Reference assignment: the copy and the source share the same rail type object.
        Me.m_Schienentyp = p_Schiene.m_Schienentyp
    End Sub

    Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
        Return Me.getBeschreibung1()
    End Function

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

        Dim elementName As String
        Try
            ' An empty element has no children, so it is consumed whole and the fields keep their
            ' current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If
            elementName = p_reader.LocalName
            p_reader.ReadStartElement(elementName)

            Do While Not (p_reader.LocalName = elementName And p_reader.NodeType = XmlNodeType.EndElement)

                Select Case p_reader.NodeType
                    Case XmlNodeType.Element
                        ' Children that neither this class nor the base recognises are skipped
                        ' with their subtree, so the loop resumes at the next sibling.
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    Case Else
                        ' Text, whitespace and comments advance one node; if the stream ends here,
                        ' the method returns without reading an end tag.
                        If Not p_reader.Read() Then Return
                End Select

            Loop

            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim elementName As String = p_reader.LocalName

        If elementName = "foo" Then
            Me.ReadXml(p_reader)

        ElseIf elementName = c_XML_ELEMENT_STANGE Then
            m_IstStange = XML.XMLStringToBoolean(p_reader.ReadElementString(), False)

        ElseIf elementName = c_XML_ELEMENT_LAENGE Then
            m_SchienenLaenge_mm = XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)

        ElseIf elementName = c_XML_ELEMENT_SCHIENENTYP Then
            ' Each rail type element creates a fresh object, replacing any earlier one; that
            ' object reads its element up to and including the end tag.
            m_Schienentyp = New Obrotor.Typ.Schienentyp
            m_Schienentyp.ReadXml(p_reader)

        Else
            ' A False result from the base tells ReadXml to skip the element.
            Return MyBase.ReadXmlSelect(p_reader)
        End If

        Return True

    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        ' XmlConvert writes culture-independent text, e.g. True becomes "true" and 1250.5 becomes
        ' "1250.5".
        writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(m_IstStange))
        writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(m_SchienenLaenge_mm))

        ' With no rail type no element is written, so reading it back leaves the rail type as
        ' Nothing.
        If Not Me.Schienentyp Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
            m_Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

    Public Overloads Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean
        ' A single-pass block: the first mismatch exits to Return False, and only if every check
        ' passes is True returned.
        Do
            If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then Exit Do
            If objA.IstStange <> objB.IstStange Then Exit Do
            ' Lengths are compared exactly, so 2000 and 2000.0001 count as different.
            If objA.SchienenLaenge_mm <> objB.SchienenLaenge_mm Then Exit Do
            If Not Obrotor.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then Exit Do

            Return True
        Loop While False

        Return False
    End Function

    ''' <summary>
    ''' Uses the copy constructor, so the result shares this instance's rail type object.
    ''' </summary>
    Public Function Copy() As Schiene
        Return New Schiene(Me)
    End Function


    Public Overrides Function ToString() As String
        ' The display text is the same first description that getTraegerprofillName returns.
        Return Me.getBeschreibung1()
    End Function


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
        Set(ByVal value As Double)
            m_SchienenLaenge_mm = value
        End Set
    End Property

    Public Property Schienentyp() As Obrotor.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Obrotor.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property

End Class
End Namespace
