' Models a rail type whose statics value table is loaded lazily from the application's string
' resources, keyed by its designation. XML reading goes element by element through ReadXMLSelect,
' which fills this class's fields and passes unknown elements to the base class. WriteXml writes
' the base content first and then this class's elements under the same names. Clone goes through
' the copy constructor. Equality first checks the base comparison and then compares the fields one
' by one; the statics table is left out of that comparison.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Statik


Namespace elmenia.Typ

Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

    ''' <summary>
    ''' These element names are used by both ReadXMLSelect and WriteXml, so renaming one changes the
    ''' format and stops older XML from being read back.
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

    ''' <summary>
    ''' Designation values like these contain spaces; the StatikWerteTabelle getter turns them into
    ''' underscores to build the resource key.
    ''' </summary>
    Public Const c_Typ_TS_PLUS As String = "TectoSun3 Plus"
    Public Const c_Typ_TS As String = "TectoSun3"
    Public Const c_Typ_TS_L As String = "TectoSun3 Laminat"
    Public Const c_Typ_TS_AUF_T As String = "TectoSun3 Aufständerung Träger"
    Public Const c_Typ_TS_AUF_S As String = "TectoSun3 Aufständerung Stütze"
    Public Const c_Typ_TS_AUF_SENK As String = "TectoSun3 Aufständerung senkrecht"

    Private m_StatikWerteTabelle As StatikWerteTabelle
    Public Property StatikWerteTabelle() As StatikWerteTabelle
        Get
            ' A table that is missing or has no values triggers a new load attempt. An empty
            ' fallback table is therefore retried on every access.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim r = My.Resources.Resources.ResourceManager
                Dim s = Me.Bezeichnung
                Try
                    ' The key is Bezeichnung with each space replaced by an underscore, so "A B"
                    ' is looked up as "A_B". A Nothing designation or a missing resource makes
                    ' this throw, and the Catch handles it.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(r.GetString(s.Replace(" ", "_")))) ' Das ist wichtig, weil sonst kein Zugriff auf die Ressourcen möglich ist!
                Catch e As Exception
                    ' Any failure leaves an empty table, so the getter never returns Nothing.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle()
                End Try
            End If
            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As StatikWerteTabelle)
            ' An empty table set here is replaced by a resource load on the next read.
            m_StatikWerteTabelle = value
        End Set
    End Property
    Private m_Arten As List(Of Galnelio.Typ.Profilart)
    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
        Get
            Return m_Arten
        End Get
        Set(ByVal value As List(Of Galnelio.Typ.Profilart))
            m_Arten = value
        End Set
    End Property
    Private m_Name As Galnelio.Interface.Artikel.IArtikelText
    Public Property Name() As Galnelio.Interface.Artikel.IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal value As Galnelio.Interface.Artikel.IArtikelText)
            m_Name = value
        End Set
    End Property
    Private m_Kabelkanal As Boolean
    Public Property Kabelkanal() As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(ByVal value As Boolean)
            m_Kabelkanal = value
        End Set
    End Property
    Private m_Bezeichnung As String
    Public Property Bezeichnung() As String
        Get
            Return m_Bezeichnung
        End Get
        Set(ByVal value As String)
            m_Bezeichnung = value
        End Set
    End Property
    Private m_NameResourceStreamIcon As String
    Public Property NameResourceStreamIcon() As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Only this constructor appends ".ico" to the icon name; the other constructors and XML
    ''' reading keep the stored value unchanged. The first parameter becomes the statics table.
    ''' </summary>
    Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As Galnelio.Interface.Artikel.IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
        MyBase.New()
        m_StatikWerteTabelle = p_Spannweitentabelle
        m_Arten = p_Arten
        m_Name = p_Name
        m_Kabelkanal = p_Kabelkanal
        m_Bezeichnung = p_Bezeichnung
        m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".ico"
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
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        ' The profile kinds get a new list, so adding to or removing from the clone's list leaves
        ' the source untouched. The statics table and Name stay shared references.
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

#Region "Implements ICloneable"
    Public Overrides Function Clone() As Object
        Return New Schienentyp(Me)
    End Function
#End Region

#Region "Implements IXmlSerializable"

    ''' <summary>
    ''' Called once per child element; it returns True when this class handled the element,
    ''' otherwise it returns the base class's result.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(ByVal reader As XmlReader) As Boolean
        Select Case reader.LocalName
            Case c_XML_ELEMENT_BEZEICHNUNG
                m_Bezeichnung = reader.ReadElementString
            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                m_NameResourceStreamIcon = reader.ReadElementString
            Case c_XML_ELEMENT_LISTE_ARTEN
                ' Reading Arten replaces any earlier list instead of appending to it.
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' Read steps past the start tag, and MoveToContent skips whitespace up to the
                ' first child or the end tag.
                reader.Read() '<Arten>
                reader.MoveToContent()
                ' Whitespace and text nodes have an empty LocalName and are skipped with Read
                ' until the closing Arten tag is reached.
                Do Until reader.NodeType = XmlNodeType.EndElement
                    If reader.LocalName = c_XML_ELEMENT_ART Then
                        ' Enum.Parse accepts a member name or a numeric string; text matching
                        ' neither throws ArgumentException.
                        Dim art As Galnelio.Typ.Profilart = [Enum].Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString) '<Art>Standard</Art>'
                        Arten.Add(art)
                    ElseIf reader.LocalName.Equals(String.Empty) Then
                        reader.Read()
                    End If
                Loop
                ' Consumes the closing Arten tag so the caller continues with the next sibling.
                reader.Read()
            Case c_XML_ELEMENT_KABELKANAL
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other text throws
                ' FormatException.
                m_Kabelkanal = XmlConvert.ToBoolean(reader.ReadElementString)
            Case c_XML_ELEMENT_NAME
                ' Name is always read back as an ArtikelText, whatever IArtikelText implementation
                ' was written.
                m_Name = New Galnelio.Datentypen.ArtikelText
                CType(m_Name, IXmlSerializable).ReadXml(reader)
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(reader)
            Case Else
                Return MyBase.ReadXMLSelect(reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The base class writes first; this class's elements follow in a fixed order.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
        ' Uses the field rather than the property, so a table that was never loaded is neither
        ' loaded nor written.
        If m_StatikWerteTabelle IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' An empty list is not written, so after a round trip Arten is Nothing instead of an empty
        ' list.
        If Arten IsNot Nothing AndAlso Arten.Count > 0 Then
            writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            For Each art As Galnelio.Typ.Profilart In Arten
                writer.WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(art))
            Next
            writer.WriteEndElement()
        End If
        If m_Name IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            CType(m_Name, IXmlSerializable).WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' These three elements are always written, unlike the optional ones above.
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))
        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)
        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)
    End Sub

    Public Overrides Function ToString() As String
        ' Needs Name to be set; with Nothing this throws NullReferenceException.
        Return Me.m_Name.getArtikelText
    End Function

    ''' <summary>
    ''' Shared comparison used by the instance Equals and by both operators.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If Not Galnelio.BasisKlasse.Equals(p1, p2) Then Return False
        ' Two Nothing values count as equal once the base comparison holds.
        If p1 Is Nothing AndAlso p2 Is Nothing Then Return True
        If Not TypeOf (p1) Is Schienentyp Then Return False
        Dim p_left As Schienentyp = CType(p1, Schienentyp)
        Dim p_right As Schienentyp = CType(p2, Schienentyp)
        If p_left.Arten Is Nothing Xor p_right.Arten Is Nothing Then Return False
        ' Lists of different lengths are unequal before the element loop runs.
        If Not p_left.Arten Is Nothing AndAlso Not p_right.Arten Is Nothing AndAlso Not p_left.Arten.Count = p_right.Arten.Count Then Return False
        If Not p_left.Arten Is Nothing AndAlso Not p_right.Arten Is Nothing Then
            ' The comparison depends on order, so [A, B] and [B, A] are unequal.
            For i As Integer = 0 To p_left.Arten.Count - 1
                If Not p_left.Arten(i) = p_right.Arten(i) Then Return False
            Next
        End If
        ' Names match when both are Nothing, or when both are set and ArtikelText.Equals holds.
        If (p_left.m_Name Is Nothing AndAlso Not p_right.m_Name Is Nothing) OrElse (Not p_left.m_Name Is Nothing AndAlso p_right.m_Name Is Nothing) OrElse (Not p_left.m_Name Is Nothing AndAlso Not Galnelio.Datentypen.ArtikelText.Equals(p_left.Name, p_right.Name)) Then Return False
        If p_left.m_Kabelkanal <> p_right.m_Kabelkanal Then Return False
        ' String.Equals compares ordinally and treats two Nothing values as equal.
        If Not String.Equals(p_left.m_Bezeichnung, p_right.m_Bezeichnung) Then Return False
        ' The VB string operator treats Nothing like "", so a Nothing icon name equals an empty
        ' one.
        If p_left.m_NameResourceStreamIcon <> p_right.m_NameResourceStreamIcon Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Delegates to the shared comparison with this instance as the left operand.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal p As Object) As Boolean
        Return Schienentyp.Equals(Me, p)
    End Function

    ''' <summary>
    ''' Both operators use the shared comparison, so Nothing = Nothing is True.
    ''' </summary>
    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Schienentyp.Equals(p_left, p_right)
    End Operator
    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Schienentyp.Equals(p_left, p_right)
    End Operator

#End Region

End Class

End Namespace
