' Represents a rail article that adds a bar flag, a length in millimetres and a rail type to the
' base article data, and carries these values to and from XML. ReadXml walks the element's
' children and hands each start element to ReadXmlSelect. ReadXmlSelect fills the rail fields it
' recognises and passes any other name to the base class. WriteXml writes the base data first,
' then the flag, the length and, if present, the nested rail type. The copy constructor and Copy
' build a new instance through the full constructor, and the shared Equals compares the base data
' and then each rail value in turn.
Option Strict On

Imports Galnelio

Namespace Lanvotra.Artikel
Partial Public Class Schiene
    Inherits Galnelio.Artikel.Artikel
    Implements PVscout.Interfaces.ITraegerprofil

    Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52"
    Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44"
    Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45"
    Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46"
    Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47"
    Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48"



#Region " XML-Serialisierung"

    Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
    Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
    Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
    Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"


#End Region

#Region " Felder"

    Private m_IstStange As Boolean
    Private m_SchienenLaenge_mm As Double
    Private m_Schienentyp As Typ.Schienentyp

#End Region


    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)


        Dim elementName As String

        Try
            ' An empty element has no child values, so it is consumed whole and the fields keep
            ' their current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            elementName = p_reader.LocalName
            ' The element's own name is kept so that the loop below stops at its matching end tag
            ' and not at the end tag of a nested element.
            p_reader.ReadStartElement(elementName)

            Do Until p_reader.LocalName = elementName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' When ReadXmlSelect recognises an element it consumes it and returns True,
                    ' which leaves the reader on the next node; only unrecognised elements are
                    ' skipped here.
                    If Me.ReadXmlSelect(p_reader) Then Continue Do
                    p_reader.Skip()
                Else
                    ' Text, whitespace and other non-element nodes are stepped over; at the end of
                    ' input the method returns without reading the end tag.
                    If p_reader.Read = False Then Exit Sub
                End If

            Loop

            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean


        Select Case p_reader.LocalName
            Case r.Schiene.getName(190)
                Me.ReadXml(p_reader)

            Case r.Schiene.getName(940)
                Me.m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)


            Case r.Schiene.getName(962)
                Me.m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0.0)

            Case r.Schienentyp.getName(1000)
                ' A new rail type object is created for each occurrence, so a later element
                ' replaces an earlier one instead of merging into it.
                Me.m_Schienentyp = New Typ.Schienentyp()
                Me.m_Schienentyp.ReadXml(p_reader)

            Case Else
                ' Names not handled here go to the base article so that its own fields are read;
                ' its result decides whether ReadXml skips the element.
                Return MyBase.ReadXmlSelect(p_reader)

        End Select


        Return True

    End Function
    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

        ' The base fields are written first, and the order does not matter on reading because
        ' ReadXml dispatches each child by its element name.
        MyBase.WriteXml(writer)

        writer.WriteElementString(r.Schiene.getName(940), System.Xml.XmlConvert.ToString(Me.m_IstStange))

        writer.WriteElementString(r.Schiene.getName(962), System.Xml.XmlConvert.ToString(Me.m_SchienenLaenge_mm))

        ' When there is no rail type, no element is written, so reading the XML back leaves
        ' m_Schienentyp as it was, which is Nothing for a new instance.
        If Not Me.Schienentyp Is Nothing Then
            writer.WriteStartElement(r.Schienentyp.getName(1000))
            Me.m_Schienentyp.WriteXml(writer)
            writer.WriteEndElement()

        End If
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me.m_SchienenLaenge_mm = 0

    End Sub

    Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Lanvotra.Typ.Schienentyp)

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
        ' The rail type is passed as the same reference, so the original and the copy share one
        ' Schienentyp object.
        Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
    End Sub

    Public Overloads Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean

        ' Each check runs only if the one before it passed, so the first difference returns False;
        ' the lengths are compared exactly, so 1000.0 and 1000.0000001 mm count as different.
        If Galnelio.Artikel.Artikel.Equals(objA, objB) Then
            If objA.IstStange = objB.IstStange Then
                If objA.SchienenLaenge_mm = objB.SchienenLaenge_mm Then
                    If Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

    Public Overloads Function Copy() As Schiene

        Return New Schiene(Me)

    End Function

#Region " Objekteigenschaften"

    Public Property IstStange() As Boolean
        Get
            Return Me.m_IstStange
        End Get
        Set(ByVal value As Boolean)
            Me.m_IstStange = value
        End Set
    End Property

    ''' <summary>
    ''' Länge der Schiene
    ''' </summary>
    Public Property SchienenLaenge_mm() As Double
        Get
            Return Me.m_SchienenLaenge_mm
        End Get
        Set(ByVal value As Double)
            Me.m_SchienenLaenge_mm = value
        End Set
    End Property

    Public Property Schienentyp() As Typ.Schienentyp
        Get
            Return Me.m_Schienentyp
        End Get
        Set(ByVal value As Typ.Schienentyp)
            Me.m_Schienentyp = value
        End Set
    End Property
#End Region

#Region "Interface"

    Public Overrides Function ToString() As String
        ' The text is the base article's first description, the same value that
        ' getTraegerprofillName returns.
        Return MyBase.getBeschreibung1
    End Function

    Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
        Return MyBase.getBeschreibung1
    End Function

#End Region

End Class
End Namespace
