' Holds one rail type: its structural-value table, profile kinds, article name, cable-duct flag,
' designation and icon resource name, and moves these to and from XML. WriteXml emits child
' elements after the base class's own. ReadXMLSelect is handed one child element at a time and
' fills the matching field, passing unknown elements to the base class. The structural table is
' loaded lazily from the resources, keyed by the designation, when none was set or read. Equality
' compares every field except that table, so two instances with different tables can still be
' equal.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Interface.Artikel


Namespace Zenlalio.Typ
Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region "Definitionen"

    ''' <summary>
    ''' XML element names used by both WriteXml and ReadXMLSelect; renaming one breaks reading of
    ''' previously written documents.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"

    Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
    Protected Const c_XML_ELEMENT_ART As String = "Art"
    Protected Const c_XML_ELEMENT_NAME As String = "Name"
    Protected Const c_XML_ELEMENT_KABELKANAL As String = "Kabelkanal"
    Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
    Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"
    ''' <summary>Bezeichnung des Schienentyps, nach der Klemmsystem die Teleskopklemmen freigibt (Schluessel mit eigenem Namen als Wert).</summary>
    Public Const SUPERFLEX As String = "SUPERFLEX"

    Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
    Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
    Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
    Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"


    ''' <summary>
    ''' Not written as an attribute here; the StatikWerteTabelle getter uses it as text to replace
    ''' inside the designation when it builds a resource key.
    ''' </summary>
    Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"

#End Region


#Region "Konstanten"

    Public Const c_Typ_LDC As String = "LDC"
    Public Const c_Typ_HDC As String = "HDC"
    Public Const c_Typ_SDC As String = "SDC"
    Public Const c_Typ_MLC As String = "MLC"
    Public Const c_Typ_HL As String = "HL"
    Public Const c_Typ_TR As String = "TR"

#End Region


#Region "Eigenschaften"

    ''' <summary>
    ''' Set by the first constructor, the copy constructor, deserialization or the setter; otherwise
    ''' filled on first read by the getter.
    ''' </summary>
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            ' Aus den Ressourcen laden, falls keine Werte vorhanden sind
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                ' Every "Type" in the designation becomes "m_", so a designation "TypeLDC" looks
                ' up the resource string "m_LDC". A missing resource, a Nothing designation or
                ' unparsable XML all land in the Catch, which leaves an empty table instead of
                ' throwing to the caller.
                Dim xml As String = Bezeichnung
                Dim resourceManager As System.Resources.ResourceManager = My.Resources.ResourceManager
                Try
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New StringReader(resourceManager.GetString(xml.Replace(c_XML_ATTRIBUTE_TYP, "m_"))))
                Catch ex As Exception
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                End Try
            End If
            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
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

    Private m_Name As IArtikelText
    Public Property Name() As IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal value As IArtikelText)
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

#End Region


#Region "Konstruktor"

    Public Sub New( _
        ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, _
        ByVal p_Arten As List(Of Galnelio.Typ.Profilart), _
        ByVal p_Name As IArtikelText, _
        ByVal p_Kabelkanal As Boolean, _
        ByVal p_Bezeichnung As String, _
        ByVal p_NameResourceStreamIcon As String)
        MyBase.New()
        m_StatikWerteTabelle = p_Spannweitentabelle
        m_Arten = p_Arten
        m_Name = p_Name
        m_Kabelkanal = p_Kabelkanal
        m_Bezeichnung = p_Bezeichnung
        ' Only this constructor appends ".bmp". The copy constructor and XML reading take the
        ' stored name as it is, so "LDC" becomes "LDC.bmp" here but is not extended again on
        ' cloning or reloading.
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
        ' The table and the name object are shared with the source by reference, while Arten gets
        ' a new list so that adding to or removing from one list leaves the other unchanged.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

#End Region


#Region "Methoden"

    ''' <summary>
    ''' Called with the reader on a child element's start tag. It returns True once that element has
    ''' been consumed, and defers to the base class for names it does not know.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(ByVal reader As XmlReader) As Boolean
        Dim elementName As String
        Dim art As Galnelio.Typ.Profilart
        elementName = reader.LocalName
        Select Case elementName

            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle()
                m_StatikWerteTabelle.ReadXml(reader)

            Case c_XML_ELEMENT_LISTE_ARTEN
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' Moves past the Arten start tag. The loop then reads each Art element and steps over
                ' whitespace until the closing tag.
                reader.ReadStartElement()
                While reader.NodeType <> XmlNodeType.EndElement
                    If reader.LocalName = c_XML_ELEMENT_ART Then
                        ' WriteXml stores each kind as its integer value, and Enum.Parse accepts
                        ' that numeric text, so "2" yields the member whose value is 2. A name
                        ' string would also parse.
                        art = CType([Enum].Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString()), Galnelio.Typ.Profilart)
                        Arten.Add(art)
                    ElseIf reader.LocalName.Equals(String.Empty) Then
                        ' Whitespace and text nodes have an empty LocalName; stepping over them
                        ' keeps the loop moving until the closing Arten tag.
                        reader.Read()
                    End If
                End While
                ' Consumes the closing Arten tag so the caller's reader is positioned on the next
                ' sibling.
                reader.Read()

            Case c_XML_ELEMENT_NAME
                m_Name = New Galnelio.Datentypen.ArtikelText()
                m_Name.ReadXml(reader)

            Case c_XML_ELEMENT_KABELKANAL
                m_Kabelkanal = XmlConvert.ToBoolean(reader.ReadElementString())

            Case c_XML_ELEMENT_BEZEICHNUNG
                m_Bezeichnung = reader.ReadElementString()

            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                m_NameResourceStreamIcon = reader.ReadElementString()

            Case Else
                ' Its result is passed through unchanged, so whether an unknown element counts as
                ' handled is decided by the base class.
                Return MyBase.ReadXMLSelect(reader)

        End Select
        Return True
    End Function


    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' Base fields come first, which matches reading, where unknown names fall through to the
        ' base class.
        MyBase.WriteXml(writer)

        If Not m_StatikWerteTabelle Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' An empty or Nothing list writes no Arten element; on reading back m_Arten then keeps its
        ' prior value, Nothing after the parameterless constructor.
        If Not Arten Is Nothing AndAlso Arten.Count > 0 Then
            writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            Dim art As Galnelio.Typ.Profilart
            For Each art In Arten
                writer.WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(CInt(art)))
            Next
            writer.WriteEndElement()
        End If

        If Not m_Name Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            m_Name.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' The flag, designation and icon name are written on every call, unlike the optional
        ' elements above.
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))

        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)

        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)

    End Sub


    Public Overrides Function ToString() As String
        ' Shows the article text of the name, as returned by getArtikelText.
        Return m_Name.getArtikelText()
    End Function

#End Region


#Region "Vergleichsoperator-überladung"

    ''' <summary>
    ''' Two Nothing values are equal. Otherwise the base comparison must succeed and p1 must be a
    ''' Schienentyp before the fields are compared. The structural table is not compared.
    ''' </summary>
    Shared Overloads Function Equals( _
        ByVal p1 As Object, _
        ByVal p2 As Object) As Boolean

        If p1 Is Nothing AndAlso p2 Is Nothing Then Return True
        If Galnelio.BasisKlasse.Equals(p1, p2) AndAlso TypeOf p1 Is Schienentyp Then
            Dim v1 As Schienentyp = CType(p1, Schienentyp)
            Dim v2 As Schienentyp = CType(p2, Schienentyp)

            ' Exactly one side having a list means unequal; both Nothing counts as a match and
            ' skips the element check.
            If v1.Arten Is Nothing AndAlso Not v2.Arten Is Nothing OrElse _
                    Not v1.Arten Is Nothing AndAlso v2.Arten Is Nothing Then
                Return False
            End If

            If Not v1.Arten Is Nothing AndAlso Not v2.Arten Is Nothing Then
                If v1.Arten.Count() = v2.Arten.Count Then
                    If v1.Arten.Count() > 0 Then
                        ' Order matters: lists {A, B} and {B, A} have the same count but differ at
                        ' index 0, so they are unequal.
                        For i As Integer = 0 To v1.Arten.Count() - 1
                            If v1.Arten(i) <> v2.Arten(i) Then
                                Return False
                            End If
                        Next
                    End If
                Else
                    Return False
                End If
            End If

            If (v1.m_Name Is Nothing AndAlso Not v2.m_Name Is Nothing) OrElse _
                    (Not v1.m_Name Is Nothing AndAlso v2.m_Name Is Nothing) Then
                Return False
            End If

            If Not v1.m_Name Is Nothing Then
                If Not Galnelio.Datentypen.ArtikelText.Equals(v1.Name, v2.Name) Then
                    Return False
                End If
            End If

            ' String.Equals treats two Nothing designations as equal. The VB = used for the icon
            ' also treats Nothing and "" as equal.
            If v1.m_Kabelkanal = v2.m_Kabelkanal AndAlso String.Equals(v1.m_Bezeichnung, v2.m_Bezeichnung) Then
                If v1.m_NameResourceStreamIcon = v2.m_NameResourceStreamIcon Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Forwards to the shared two-argument overload with this instance as p1.
    ''' </summary>
    Overloads Overrides Function Equals(ByVal p As Object) As Boolean
        Return Equals(Me, p)
    End Function

    Public Overrides Function Clone() As Object

        ' Goes through the copy constructor, so the clone has its own Arten list but shares the
        ' table and the name object.
        Return New Schienentyp(Me)
    End Function

    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        ' The shared Equals treats two Nothing operands as equal, so Nothing = Nothing is True for
        ' this type.
        Return Equals(p_left, p_right)
    End Operator

    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Equals(p_left, p_right)
    End Operator

#End Region

End Class
End Namespace
