' Represents a clamp article and moves its data to and from XML, on top of the general article
' data from its base class. WriteXml writes the base class data, then this class's values, then
' the two nested type objects if they are set. ReadXml walks the child elements of one element and
' passes each to ReadXmlSelect, which fills a field by element name or hands the element to the
' base class. Equals, the = and <> operators and Copy all work on the same field set.
Imports System.Xml
Imports Galnelio.Typ

Namespace Zenlalio.Artikel
''' <summary>
''' In the debugger this shows the clamp type, the clamp system, the frame type and the module
''' thickness range in mm, all read from properties.
''' </summary>
<DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
Public Class Klemme
    Inherits Galnelio.Artikel.Artikel

#Region "Member"
    ''' <summary>
    ''' The lower and upper module thickness limits in mm; the setters store any value, so nothing
    ''' here enforces that the minimum stays at or below the maximum.
    ''' </summary>
    Private m_MinModulDicke_mm As Decimal
    Private m_MaxModulDicke_mm As Decimal

    Private m_MitErdung As Boolean
    Private m_AbstandPVModule_mm As Decimal

    ''' <summary>
    ''' RahmenArt and KlemmenArt may be Nothing; WriteXml then leaves out their elements, and
    ''' reading such XML leaves them Nothing on a new instance.
    ''' </summary>
    Private m_RahmenArt As PVModulrahmen
    Private m_KlemmenArt As KlemmenArt

    Private m_Eloxiert As Boolean
#End Region

#Region "xml Serialize"
    ''' <summary>
    ''' Reads the element the reader is on, so it must be called with the reader positioned on that
    ''' start element.
    ''' </summary>
    Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' An element like <x/> has no end tag, so it is consumed whole and nothing is read
            ' from it.
            If p_reader.IsEmptyElement Then 'ansonsten könnte Readendelement fehlschlagen
                p_reader.ReadElementString()
                Exit Sub
            End If
            Dim enumerationName As String = p_reader.LocalName
            p_reader.ReadStartElement(enumerationName)
            ' The loop stops at the end tag whose local name matches the opening one; nested
            ' elements with other names are handled inside ReadXmlSelect.
            Do Until (p_reader.LocalName = enumerationName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    If ReadXmlSelect(p_reader) = False Then
                        ' Elements that neither this class nor the base class recognise are
                        ' skipped with all their content, so unknown data does not stop the read.
                        p_reader.Skip()
                    End If
                Else
                    ' Text, whitespace and comments are stepped over; if the stream ends first,
                    ' the method returns without reading an end tag.
                    If p_reader.Read = False Then Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the element was consumed here, otherwise the base class result, which
    ''' decides whether ReadXml skips the element.
    ''' </summary>
    Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            ' This element is read through this class's ReadXml, so its child elements are stored
            ' on this same object.
            Case "m_MaterialX" : ReadXml(p_reader)
            Case "m_MinModulDicke_mm" : m_MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "m_MaxModulDicke_mm" : m_MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "m_MitErdung" : m_MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "m_AbstandPVModule_mm" : m_AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
            ' Each nested type is created new and reads its own element, so any earlier instance
            ' is replaced rather than updated.
            Case "m_RahmenArt" : m_RahmenArt = New PVModulrahmen() : m_RahmenArt.ReadXml(p_reader)
            Case "m_KlemmenArt" : m_KlemmenArt = New KlemmenArt() : m_KlemmenArt.ReadXml(p_reader)
            Case "m_Eloxiert" : m_Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())

            Case Else 'Artikeleigenschaften
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function
    ''' <summary>
    ''' The base class data comes first; since the reader matches elements by name, the order of the
    ''' elements below is free.
    ''' </summary>
    Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer) 'Artikel
        ' XmlConvert writes numbers and booleans without regard to culture, which matches the
        ' XmlConvert parsing in ReadXmlSelect.
        writer.WriteElementString("m_MinModulDicke_mm", XmlConvert.ToString(m_MinModulDicke_mm))
        writer.WriteElementString("m_MaxModulDicke_mm", XmlConvert.ToString(m_MaxModulDicke_mm))
        writer.WriteElementString("m_MitErdung", XmlConvert.ToString(m_MitErdung))
        writer.WriteElementString("m_AbstandPVModule_mm", XmlConvert.ToString(m_AbstandPVModule_mm))
        writer.WriteElementString("m_Eloxiert", XmlConvert.ToString(m_Eloxiert))
        If Not (m_RahmenArt Is Nothing) Then
            writer.WriteStartElement("m_RahmenArt")
            m_RahmenArt.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not (m_KlemmenArt Is Nothing) Then
            writer.WriteStartElement("m_KlemmenArt")
            m_KlemmenArt.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub
#End Region

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Compares the base article data first, then each field of this class; the two nested types
    ''' are compared with their own shared Equals.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
        If Not (Galnelio.Artikel.Artikel.Equals(objA, objB)) Then Return False
        If objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm Then Return False
        If objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm Then Return False
        If objA.m_MitErdung <> objB.m_MitErdung Then Return False
        If objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm Then Return False
        If Not PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then Return False
        If Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then Return False
        If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Copies the base article properties and this class's properties one by one through their
    ''' properties. RahmenArt and KlemmenArt are reference types, so the copy shares those instances
    ''' with the original.
    ''' </summary>
    Public Function Copy() As Klemme
        Dim neueKlemme As Klemme
        neueKlemme = New Klemme()
        neueKlemme.UpdateDatum = Me.UpdateDatum
        neueKlemme.Artikelnummer = Me.Artikelnummer
        neueKlemme.Hersteller = Me.Hersteller
        neueKlemme.Einheit = Me.Einheit
        neueKlemme.Image = Me.Image
        neueKlemme.HerstellerID = Me.HerstellerID
        neueKlemme.HerstellerWeb = Me.HerstellerWeb
        neueKlemme.VersionsNummer = Me.VersionsNummer
        neueKlemme.BestellNummer = Me.BestellNummer
        neueKlemme.VersionsZusatzNummer = Me.VersionsZusatzNummer
        neueKlemme.Preis = Me.Preis
        neueKlemme.Beschreibung1 = Me.Beschreibung1
        neueKlemme.Beschreibung2 = Me.Beschreibung2
        neueKlemme.Verpackungseinheit = Me.Verpackungseinheit
        neueKlemme.IstEigenerArtikel = Me.IstEigenerArtikel
        neueKlemme.MinModulDicke_mm = Me.MinModulDicke_mm
        neueKlemme.MaxModulDicke_mm = Me.MaxModulDicke_mm
        neueKlemme.MitErdung = Me.MitErdung
        neueKlemme.AbstandPVModule_mm = Me.AbstandPVModule_mm
        neueKlemme.RahmenArt = Me.RahmenArt
        neueKlemme.KlemmenArt = Me.KlemmenArt
        neueKlemme.Eloxiert = Me.Eloxiert
        Return neueKlemme
    End Function

    ''' <summary>
    ''' Both operators use the shared Equals, so = compares values, not references.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
        If Klemme.Equals(objA, objB) = True Then Return True Else Return False
    End Operator
    Public Overloads Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
        If Klemme.Equals(objA, objB) = True Then Return False Else Return True
    End Operator


#Region "Property"
    Public Property MinModulDicke_mm() As Decimal
        Get
            Return m_MinModulDicke_mm
        End Get
        Set(ByVal value As Decimal)
            m_MinModulDicke_mm = value
        End Set
    End Property
    Public Property MaxModulDicke_mm() As Decimal
        Get
            Return m_MaxModulDicke_mm
        End Get
        Set(ByVal value As Decimal)
            m_MaxModulDicke_mm = value
        End Set
    End Property
    Public Property MitErdung() As Boolean
        Get
            Return m_MitErdung
        End Get
        Set(ByVal value As Boolean)
            m_MitErdung = value
        End Set
    End Property
    Public Property AbstandPVModule_mm() As Decimal
        Get
            Return m_AbstandPVModule_mm
        End Get
        Set(ByVal value As Decimal)
            m_AbstandPVModule_mm = value
        End Set
    End Property
    Public Property RahmenArt() As PVModulrahmen
        Get
            Return m_RahmenArt
        End Get
        Set(ByVal value As PVModulrahmen)
            m_RahmenArt = value
        End Set
    End Property
    Public Property KlemmenArt() As KlemmenArt
        Get
            Return m_KlemmenArt
        End Get
        Set(ByVal value As KlemmenArt)
            m_KlemmenArt = value
        End Set
    End Property
    Public Property Eloxiert() As Boolean
        Get
            Return m_Eloxiert
        End Get
        Set(ByVal value As Boolean)
            m_Eloxiert = value
        End Set
    End Property

    ''' <summary>
    ''' True only for the four article numbers listed; every other number, including an empty one,
    ''' gives False.
    ''' </summary>
    Public ReadOnly Property istFuerFirstSolar
        Get
            Select Case Me.Artikelnummer
                Case "3475"
                    Return True
                Case "3525"
                    Return True
                Case "ARTIKELNR_FS_3"
                    Return True
                Case "ARTIKELNR_FS_4"
                    Return True
                Case Else : Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' True only for the four article numbers listed here; any other article number gives False.
    ''' </summary>
    Public ReadOnly Property istFuerAboundSolar
        Get
            Select Case Me.Artikelnummer

                Case "3536"
                    Return True
                Case "3535"
                    Return True
                Case "3527"
                    Return True
                Case "3496"
                    Return True

                Case Else : Return False
            End Select

        End Get
    End Property
#End Region


#Region "Helper"
    ''' <summary>
    ''' The text comes from the base class member getBeschreibung1.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function
#End Region


End Class
End Namespace
