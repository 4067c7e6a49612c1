' Extends Galnelio.Artikel.Artikel with three rail values (the IstStange flag, SchienenLaenge_mm
' and a Schienentyp object) and round-trips them through XML. ReadXml walks the child elements of
' the current element and hands each one to ReadXmlSelect, which fills the three fields and passes
' every other element to the base class. WriteXml writes the base data first, then the flag and
' the length, and the nested Schienentyp element only when one is set. The copy constructor, Copy
' and the shared Equals all work on the same three values on top of the base article data.
Imports System
Imports Galnelio.Artikel
Imports PVscout.Interfaces
Imports welvinex.Typ
Imports System.Xml
Imports Galnelio.Helper

Namespace welvinex.Artikel
Partial Public Class Schiene
    Inherits Galnelio.Artikel.Artikel

    Implements ITraegerprofil

#Region "Konstante"

    Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52"
    Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44"
    Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45"
    Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46"

    Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47"
    Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48"

#End Region

#Region "Interface"

    ''' <summary>
    ''' Returns the same text as ToString, namely getBeschreibung1 of the base article.
    ''' </summary>
    Public Function getTraegerprofillName() As String Implements ITraegerprofil.getTraegerprofillName
        Return Me.getBeschreibung1
    End Function

#End Region

#Region "Read/WriteXml"

    Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
    Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
    Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
    Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Try
            ' A self-closing element is consumed whole and its text is discarded, so every field
            ' keeps its current value.
            If p_reader.IsEmptyElement Then   'Aufruf beim einlesen eines Referenzartikels z.B. Dachhaken
                Dim begin As String = p_reader.ReadElementString()
            Else    'Normales einlesen des Objekts
                ' Keeps the element's own name so the loop can recognise the end tag that closes
                ' it.
                Dim begin As String = p_reader.LocalName
                p_reader.ReadStartElement(begin)

                Do Until p_reader.LocalName = begin And p_reader.NodeType = XmlNodeType.EndElement
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' An element that neither this class nor the base recognises is skipped
                        ' together with its children, which keeps the reader positioned on the
                        ' next sibling.
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Sub
                    End If
                Loop
                p_reader.ReadEndElement()
            End If
        Catch ex As Exception
            ' Any exception ends reading silently, and fields already read before the failure stay
            ' set.
            Exit Sub
        End Try
    End Sub

    Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case c_XML_ELEMENT_SET
                ' The istEinSet element is read by recursing into ReadXml, so its children are
                ' applied to this same object rather than to a separate one.
                Me.ReadXml(p_reader)
            Case c_XML_ELEMENT_STANGE
                Me.m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
            Case c_XML_ELEMENT_LAENGE
                Me.m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0)
            Case c_XML_ELEMENT_SCHIENENTYP
                ' A new Schienentyp replaces any earlier one, and its own ReadXml consumes the
                ' whole element.
                Me.m_Schienentyp = New Schienentyp()
                Me.m_Schienentyp.ReadXml(p_reader)
            Case Else
                ' The base class's answer is passed through, so ReadXml skips the element when the
                ' base returns False.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

        MyBase.WriteXml(writer)

        ' XmlConvert writes culture-independent text, for example "true" for the flag and "1250.5"
        ' for a length of 1250.5.
        writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(Me.m_IstStange))
        writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(Me.m_SchienenLaenge_mm))

        ' When no Schienentyp is set, no element is written, so reading the output back leaves
        ' m_Schienentyp as Nothing.
        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
            Me.m_Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

#End Region

#Region "Konstruktoren / Destruktoren"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Schienentyp)
        MyBase.New(p_Base)

        Me.IstStange = p_IstStange
        Me.SchienenLaenge_mm = p_SchienenLaenge_mm
        Me.Schienentyp = p_Schienentyp
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
    ''' </summary>
    Public Sub New(ByVal p_Schiene As Schiene)
        ' The Schienentyp is assigned by reference, so the copy and the source share one
        ' Schienentyp object.
        Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
    End Sub

    Public Overloads Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean

        If Galnelio.Artikel.Artikel.Equals(objA, objB) Then

            If objA.IstStange = objB.IstStange Then

                ' Lengths are compared exactly, so 1000.0 and 1000.0000001 count as different
                ' rails.
                If objA.SchienenLaenge_mm = objB.SchienenLaenge_mm Then

                    If welvinex.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then

                        Return True

                    End If

                End If

            End If

        End If

        Return False
    End Function

#End Region

#Region "Methoden"

    Public Function Copy() As Schiene
        ' Builds the copy through the copy constructor, so it shares the same Schienentyp
        ' reference.
        Return New Schiene(Me)
    End Function

#End Region

#Region "Eigenschaften"

    Private m_IstStange As Boolean
    ''' <summary>
    ''' The length stays 0 until it is set through the constructor or the property, or read from
    ''' XML.
    ''' </summary>
    Private m_SchienenLaenge_mm As Double = 0
    Private m_Schienentyp As Schienentyp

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

    Public Property Schienentyp() As Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Schienentyp)
            m_Schienentyp = value
        End Set
    End Property

#End Region

#Region "Fremdmethoden"


    Public Overrides Function ToString() As String
        ' Uses the same description text as getTraegerprofillName.
        Return Me.getBeschreibung1
    End Function


#End Region

End Class
End Namespace
