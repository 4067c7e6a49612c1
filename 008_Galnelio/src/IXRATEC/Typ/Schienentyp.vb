' Describes a rail type: a static-values table, an ordered list of profile kinds, an article-text
' name, a cable-duct flag, a designation and an icon resource name, all round-tripped through XML
' via the base class hooks. The static-values table is loaded on demand from embedded string
' resources keyed by the designation whenever no table with values is present. ReadXMLSelect
' handles one child element per call and passes unknown names to the base class, while WriteXml
' writes the base content first and then its own elements. Equality is checked field by field
' after the base comparison, and the copy constructor shares the table and name but gives the
' clone its own kinds list.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Xml.Serialization
Imports System.Xml

Namespace IXRATEC.Typ
Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region "XML-Tags"

    ''' <summary>
    ''' Element names shared by ReadXMLSelect and WriteXml; reading matches on these exact strings,
    ''' so both sides must use the same values.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
    Protected Const c_XML_ELEMENT_ART As String = "Art"
    Protected Const c_XML_ELEMENT_NAME As String = "Name"
    Protected Const c_XML_ELEMENT_KABELKANAL As String = "Kabelkanal"
    Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
    Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"
    Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
    Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
    Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
    Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"


    Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"

#End Region

    ''' <summary>
    ''' Public designation strings for rail types, exposed as constants for comparison with
    ''' Bezeichnung.
    ''' </summary>
    Public Const c_Typ_DCL As String = "DC-L"
    Public Const c_Typ_DCQ As String = "DC-Q"
    Public Const c_Typ_T5 As String = "T5"
    Public Const c_Typ_TC As String = "Triple-C"
    Public Const c_Typ_C As String = "C"
    Public Const c_Typ_C_Stick As String = "C Stick"
    Public Const c_Typ_BS As String = "BS"
    Public Const c_Typ_ReLight As String = "ReLight"
    ''' <summary>Schlüssel (Bezeichnungen) der Schienentypen der ReLight-Ost-West-Aufständerung, wie ReLightOstWestAufstaenderung sie in der Schienentyp-Datenbank sucht.</summary>
    Public Const Get_PVRacks As String = "Get_PVRacks"
    Public Const Get_PVRacks_Q As String = "Get_PVRacks_Q"
    Public Const PVRacks_Ost_West_Klemme As String = "PVRacks_Ost_West_Klemme"

    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            ' The table is reloaded whenever it is Nothing, has no Werte list or has zero values,
            ' so an empty fallback table triggers a fresh resource lookup on every access.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim schiene As String
                Dim r As System.Resources.ResourceManager = My.Resources.Resources.ResourceManager
                Try

                    ' The resource key is the designation with hyphens removed, e.g. "DC-L"
                    ' becomes "DCL"; a missing resource makes GetString return Nothing, and the
                    ' StringReader then throws, landing in the Catch.
                    schiene = r.GetString(Bezeichnung.Replace("-", ""))
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New IO.StringReader(schiene))
                Catch e As Exception
                    ' Any failure here (no designation, no resource, unreadable content) ends
                    ' silently with an empty table rather than an exception.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                End Try

            End If
            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
            ' Assigning a table without values does not stick: the next Get replaces it with one
            ' loaded from resources.
            m_StatikWerteTabelle = value
        End Set
    End Property

    Private m_Arten As List(Of Galnelio.Typ.Profilart)

    Private m_Name As Galnelio.Interface.Artikel.IArtikelText

    Private m_Kabelkanal As Boolean
    Private m_Bezeichnung As String
    ' ReSharper disable once InconsistentNaming
    Private m_NameResourceStreamIcon As String

    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
        Get
            Return m_Arten
        End Get
        Set(ByVal value As List(Of Galnelio.Typ.Profilart))
            m_Arten = value
        End Set
    End Property

    Public Property Name() As Galnelio.Interface.Artikel.IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal value As Galnelio.Interface.Artikel.IArtikelText)
            m_Name = value
        End Set
    End Property

    Public Property Kabelkanal() As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(ByVal value As Boolean)
            m_Kabelkanal = value
        End Set
    End Property

    Public Property Bezeichnung() As String
        Get
            Return m_Bezeichnung
        End Get
        Set(ByVal value As String)
            m_Bezeichnung = value
        End Set
    End Property

    Public Property NameResourceStreamIcon() As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property

    ''' <summary>
    ''' The span table parameter becomes the static-values table. Only this constructor appends
    ''' ".bmp" to the icon name (e.g. "DCL" gives "DCL.bmp"); deserialization and copying keep the
    ''' stored name as is.
    ''' </summary>
    Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As Galnelio.Interface.Artikel.IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
        MyBase.New()

        m_StatikWerteTabelle = p_Spannweitentabelle
        m_Arten = p_Arten
        m_Name = p_Name
        m_Kabelkanal = p_Kabelkanal
        m_Bezeichnung = p_Bezeichnung
        ' ReSharper disable once InconsistentNaming
        m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".bmp"
    End Sub

    ''' <summary>
    ''' Konstruktor für die Deserialisierung
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Clone)
    ''' </summary>
    Public Sub New(ByVal p_Schienentyp As Schienentyp)
        MyBase.New()
        ' Table and name are shared with the source object, whereas Arten gets a new list, so
        ' adding or removing kinds on the copy leaves the source unchanged.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

#Region "Implementation der Schnittstelle 'IXmlSerializable'"

    ''' <summary>
    ''' Returns True when the element under the reader was consumed here; otherwise defers to the
    ''' base class and returns its result. Each branch must leave the reader past the element it
    ''' handled.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean

        Dim loNodeName As String
        Dim lo_art As Galnelio.Typ.Profilart

        loNodeName = reader.LocalName

        Select Case loNodeName
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                ' The table reads its own content from the reader positioned on the
                ' StatikWerteTabelle element.
                m_StatikWerteTabelle.ReadXml(reader)
            Case c_XML_ELEMENT_NAME
                ' The name is always rebuilt as an ArtikelText, whatever IArtikelText
                ' implementation was set before writing.
                m_Name = New Galnelio.Datentypen.ArtikelText
                CType(m_Name, IXmlSerializable).ReadXml(reader)
            Case c_XML_ELEMENT_BEZEICHNUNG
                m_Bezeichnung = CType(reader.ReadElementString(), String)
            Case c_XML_ELEMENT_KABELKANAL
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other text throws
                ' a FormatException.
                m_Kabelkanal = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                m_NameResourceStreamIcon = CType(reader.ReadElementString(), String)
            Case c_XML_ELEMENT_LISTE_ARTEN
                ' Any list read earlier is replaced, not extended.
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' These step past the opening Arten tag and any whitespace after it. The loop then
                ' collects Art elements up to the closing tag.
                reader.Read()
                reader.MoveToContent()
                While reader.NodeType <> XmlNodeType.EndElement
                    If reader.LocalName = c_XML_ELEMENT_ART Then
                        ' Enum.Parse accepts member names as well as the numeric text that
                        ' WriteXml produces, so "2" maps to the member whose value is 2; text
                        ' matching neither throws an ArgumentException.
                        lo_art = CType([Enum].Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString()), Galnelio.Typ.Profilart)
                        Arten.Add(lo_art)
                    ElseIf reader.LocalName.Equals(String.Empty) Then
                        reader.Read()
                    End If
                End While
                ' Consumes the closing Arten tag so the caller continues at the next sibling.
                reader.Read()
            Case Else
                Return MyBase.ReadXMLSelect(reader)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Writes base content first, then its own elements in a fixed order; reading dispatches by
    ''' element name, so that order is not required when reading back.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        'statikWerteTabelle
        If m_StatikWerteTabelle IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)

            m_StatikWerteTabelle.WriteXml(writer)

            writer.WriteEndElement()
        End If

        'Arten
        If Arten IsNot Nothing Then
            ' An empty list is not written at all, so after reading back Arten stays Nothing,
            ' which Equals treats as different from an empty list.
            If Arten.Count > 0 Then
                writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
                For Each l_art As Galnelio.Typ.Profilart In Arten
                    ' Kinds are stored as their integer value, e.g. a member with value 3 is
                    ' written as "3".
                    writer.WriteElementString(c_XML_ELEMENT_ART, Xml.XmlConvert.ToString(CType(l_art, Int32)))
                Next
                writer.WriteEndElement()
            End If
        End If

        'Name
        If m_Name IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            CType(m_Name, IXmlSerializable).WriteXml(writer)
            writer.WriteEndElement()
        End If

        'Kabelkanal
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, Xml.XmlConvert.ToString(m_Kabelkanal))

        'Bezeichnung
        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)

        'NameResourceStreamIcon
        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)

    End Sub

#End Region

    Public Overrides Function ToString() As String
        ' The display text comes from the article text of Name.
        Return Name.getArtikelText()
    End Function

    ''' <summary>
    ''' Shared comparison used by the instance Equals and both operators; the base class comparison
    ''' must pass first, and only p1 is type-checked before both are cast.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim lo_links, lo_rechts As Schienentyp

        If Not Galnelio.BasisKlasse.Equals(p1, p2) Then
            Return False
        End If
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return True
        End If

        If Not TypeOf p1 Is Schienentyp Then
            Return False
        End If

        lo_links = CType(p1, Schienentyp)
        lo_rechts = CType(p2, Schienentyp)

        ' Nothing and an empty list are not equal: both sides must either have a list or lack one.
        If lo_links.Arten Is Nothing Then
            If Not lo_rechts.Arten Is Nothing Then
                Return False
            End If
        Else
            If lo_rechts.Arten Is Nothing Then
                Return False
            End If
        End If

        If Not lo_links.Arten Is Nothing Then
            If Not lo_rechts.Arten Is Nothing Then
                If lo_links.Arten.Count <> lo_rechts.Arten.Count Then
                    Return False
                End If
                If lo_links.Arten.Count > 0 Then
                    ' The comparison is positional, so the same kinds in a different order, e.g.
                    ' [A, B] against [B, A], count as unequal.
                    For x = 0 To lo_links.Arten.Count - 1
                        If lo_links.Arten(x) <> lo_rechts.Arten(x) Then
                            Return False
                        End If
                    Next
                End If
            End If
        End If

        If lo_links.m_Name Is Nothing Then
            If Not lo_rechts.m_Name Is Nothing Then
                Return False
            End If
        Else
            If lo_rechts.m_Name Is Nothing Then
                Return False
            Else
                ' Names are only compared through ArtikelText.Equals when both sides have one.
                If Not Galnelio.Datentypen.ArtikelText.Equals(lo_links.Name, lo_rechts.Name) Then
                    Return False
                End If
            End If
        End If

        'Alles da. Nun noch auf Gleichheit prüfen.
        If lo_links.m_Kabelkanal <> lo_rechts.m_Kabelkanal _
            Then Return False
        ' String.Equals is ordinal and case-sensitive, and Nothing here differs from an empty
        ' string.
        If Not String.Equals(lo_links.m_Bezeichnung, lo_rechts.m_Bezeichnung) _
            Then Return False
        ' VB string inequality treats Nothing and "" as equal, so an unset icon name matches an
        ' empty one, unlike Bezeichnung above.
        If lo_links.m_NameResourceStreamIcon <> lo_rechts.m_NameResourceStreamIcon _
            Then Return False

        ' The static-values table takes no part in equality.
        Return True

    End Function

    Public Overloads Overrides Function Equals(ByVal p As Object) As Boolean
        ' Delegates to the shared overload with this instance as the left operand.
        Return Equals(Me, p)
    End Function

    Public Overloads Overrides Function Clone() As Object
        ' The clone follows the copy constructor's sharing rules.
        Return New Schienentyp(Me)
    End Function

    ''' <summary>
    ''' Both operators use the shared Equals, so they follow exactly the same rules for Nothing and
    ''' for each field.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Equals(p_left, p_right)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Equals(p_left, p_right)
    End Operator
End Class
End Namespace
