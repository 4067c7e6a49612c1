' Describes a rail type and makes it persistable, copyable and comparable. The fields are filled
' by the full constructor, by the copy constructor, or by ReadXMLSelect during deserialization
' after the parameterless constructor. WriteXml emits the same elements that ReadXMLSelect
' consumes, so the two must keep matching tag names and value formats. The StatikWerteTabelle
' property lazily loads its table from a string resource keyed by Bezeichnung, so Bezeichnung must
' be set before that getter is first used.
Namespace welvinex.Typ

Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region "XML-Tags"
    ''' <summary>
    ''' Element names shared by WriteXml and ReadXMLSelect; renaming one breaks reading previously
    ''' written data.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
    Protected Const c_XML_ELEMENT_ART As String = "Art"

    Protected Const c_XML_ELEMENT_NAME As String = "Name"

    'Handelt es sich bei der Schiene um ein Kabelkanal
    Protected Const c_XML_ELEMENT_KABELKANAL As String = "Kabelkanal"
    'werden als ComboBoxtext verwendet
    Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
    'Bezeichnung des Streams der das Icon enthält
    Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"

    'Listen mit Schienen zu Orientierung
    Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
    ''' <summary>
    ''' Element names not read or written by the code below.
    ''' </summary>
    Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
    Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
    Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"

    Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"
#End Region

    Public Const c_Typ_Alusol As String = "Alusol"

    ''' <summary>
    ''' May stay Nothing until the StatikWerteTabelle getter fills it from resources.
    ''' </summary>
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    ''' <summary>
    ''' Order matters: Equals compares this list position by position.
    ''' </summary>
    Private m_Arten As List(Of Galnelio.Typ.Profilart)
    Private m_Name As Galnelio.Interface.Artikel.IArtikelText
    Private m_Kabelkanal As Boolean
    Private m_Bezeichnung As String
    ''' <summary>
    ''' Holds the full stream name including the ".bmp" suffix added by the full constructor.
    ''' </summary>
    Private m_NameResourceStreamIcon As String


    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            ' A missing table, or one whose Werte is Nothing or empty, is rebuilt on every read,
            ' so assigning an empty table through the setter does not stick.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                ' The resource string looked up with Bezeichnung as its key is parsed as the
                ' table's text, so a resource must exist under that exact name.
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(My.Resources.ResourceManager.GetString(Bezeichnung)))
            End If
            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
            m_StatikWerteTabelle = value
        End Set
    End Property
    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
        Get
            Return m_Arten
        End Get
        Set(ByVal value As List(Of Galnelio.Typ.Profilart))
            m_Arten = value
        End Set
    End Property
    Public Property Name As Galnelio.Interface.Artikel.IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal Value As Galnelio.Interface.Artikel.IArtikelText)
            m_Name = Value
        End Set
    End Property
    Public Property Kabelkanal As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(ByVal value As Boolean)
            m_Kabelkanal = value
        End Set
    End Property
    Public Property Bezeichnung As String
        Get
            Return m_Bezeichnung
        End Get
        Set(ByVal value As String)
            m_Bezeichnung = value
        End Set
    End Property
    Public Property NameResourceStreamIcon As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property

    Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, _
                   ByVal p_Arten As List(Of Galnelio.Typ.Profilart), _
                   ByVal p_Name As Galnelio.Interface.Artikel.IArtikelText, _
                   ByVal p_Kabelkanal As Boolean, _
                   ByVal p_Bezeichnung As String, _
                   ByVal p_NameResourceStreamIcon As String _
                  )
        MyBase.New()
        Me.m_StatikWerteTabelle = p_Spannweitentabelle
        Me.m_Arten = p_Arten
        Me.m_Name = p_Name
        Me.m_Kabelkanal = p_Kabelkanal
        Me.m_Bezeichnung = p_Bezeichnung
        ' The suffix is added only here: a base name "Icon" is stored as "Icon.bmp", while the
        ' copy constructor and deserialization take the stored value unchanged, so callers must
        ' pass the name without an extension.
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".bmp"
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
        ' The table and Name are shared with the source, not duplicated, so changes to them are
        ' visible through both objects.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        ' Only the list itself is copied, so adding to or removing from the clone's Arten leaves
        ' the source untouched; a Nothing list stays Nothing.
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

    ''' <summary>
    ''' Called once per child element; returns True when the element was handled here, otherwise
    ''' defers to the base class for its own tags.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
        Select Case reader.LocalName
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                ' The field is replaced rather than reused, so a table set before reading is
                ' discarded.
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(reader)
            Case c_XML_ELEMENT_LISTE_ARTEN
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' The Read moves from the Arten start tag into its content and MoveToContent skips
                ' any whitespace there. The loop then stops at the Arten end tag.
                reader.Read()
                reader.MoveToContent()
                ' Each Art element is consumed by ReadElementString, and text nodes (empty
                ' LocalName) are stepped over.
                While reader.NodeType <> System.Xml.XmlNodeType.EndElement
                    If reader.LocalName = c_XML_ELEMENT_ART Then
                        Dim Type As Galnelio.Typ.Profilart
                        ' WriteXml stores each entry as its integer value, for example "2", and
                        ' Enum.Parse accepts such numeric strings as well as member names.
                        Type = CType(System.Enum.Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString), Galnelio.Typ.Profilart)
                        Arten.Add(Type)
                    ElseIf reader.LocalName.Equals(String.Empty) Then
                        reader.Read()
                    End If
                End While
                ' Consumes the Arten end tag so the caller continues at the next sibling.
                reader.Read()
            Case c_XML_ELEMENT_NAME
                ' Name is always read into an ArtikelText, whatever implementation was set before.
                m_Name = New Galnelio.Datentypen.ArtikelText
                CType(m_Name, System.Xml.Serialization.IXmlSerializable).ReadXml(reader)
            Case c_XML_ELEMENT_KABELKANAL
                ' XmlConvert accepts only "true", "false", "1" or "0" and throws on anything else.
                m_Kabelkanal = System.Xml.XmlConvert.ToBoolean(CStr(reader.ReadElementString))
            Case c_XML_ELEMENT_BEZEICHNUNG
                m_Bezeichnung = CStr(reader.ReadElementString)
            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                m_NameResourceStreamIcon = CStr(reader.ReadElementString)
            Case Else
                Return MyBase.ReadXMLSelect(reader)
        End Select

        Return True
    End Function
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' Base data is written first, then the elements in a fixed order that ReadXMLSelect does
        ' not depend on because it dispatches by tag name.
        MyBase.WriteXml(writer)
        ' Uses the field, not the property, so writing never triggers the resource lookup.
        If Not m_StatikWerteTabelle Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' An empty list is not written at all, so reading the result back leaves Arten as Nothing
        ' rather than an empty list.
        If Not Arten Is Nothing AndAlso Arten.Count > 0 Then
            writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            For Each buffer As Galnelio.Typ.Profilart In Arten
                writer.WriteElementString(c_XML_ELEMENT_ART, System.Xml.XmlConvert.ToString(CInt(buffer)))
            Next
            writer.WriteEndElement()
        End If
        If Not m_Name Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            CType(m_Name, System.Xml.Serialization.IXmlSerializable).WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' These three elements are always written, even when the strings are Nothing.
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, System.Xml.XmlConvert.ToString(m_Kabelkanal))
        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)
        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)
    End Sub
    Public Overrides Function ToString() As String
        ' Requires Name to be set, since it is dereferenced without a check.
        Return m_Name.getArtikelText()
    End Function
    ''' <summary>
    ''' Equal only when the base comparison agrees and Arten, Name, Kabelkanal, Bezeichnung and
    ''' NameResourceStreamIcon all match; the statics table is not compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If Not Galnelio.BasisKlasse.Equals(p1, p2) Then
            Return False
        End If
        ' Reached only after the base check has passed for both arguments.
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return True
        End If
        If Not TypeOf p1 Is Schienentyp Then
            Return False
        End If

        Dim l_Typ1 As Schienentyp = CType(p1, Schienentyp)
        Dim l_Typ2 As Schienentyp = CType(p2, Schienentyp)

        ' A Nothing list and an empty list count as different.
        If (l_Typ1.Arten Is Nothing) AndAlso Not (l_Typ2.Arten Is Nothing) Then
            Return False
        End If
        If Not (l_Typ1.Arten Is Nothing) AndAlso (l_Typ2.Arten Is Nothing) Then
            Return False
        End If
        If Not (l_Typ1.Arten Is Nothing) AndAlso Not (l_Typ2.Arten Is Nothing) Then
            If l_Typ1.Arten.Count <> l_Typ2.Arten.Count Then
                Return False
            End If
            If l_Typ1.Arten.Count > 0 Then
                Dim i As Integer
                ' Same entries in a different order are unequal, for example [a, b] against [b,
                ' a].
                For i = 0 To l_Typ1.Arten.Count - 1
                    If l_Typ1.Arten(i) <> l_Typ2.Arten(i) Then
                        Return False
                    End If
                Next
            End If
        End If

        If (l_Typ1.m_Name Is Nothing) AndAlso Not (l_Typ2.m_Name Is Nothing) Then
            Return False
        End If
        If Not (l_Typ1.m_Name Is Nothing) AndAlso (l_Typ2.m_Name Is Nothing) Then
            Return False
        End If
        If Not (l_Typ1.m_Name Is Nothing) Then
            If Not Galnelio.Datentypen.ArtikelText.Equals(l_Typ1.Name, l_Typ2.Name) Then
                Return False
            End If
        End If

        If l_Typ1.m_Kabelkanal <> l_Typ2.m_Kabelkanal Then
            Return False
        End If
        ' String.Equals treats Nothing and an empty string as different.
        If Not String.Equals(l_Typ1.m_Bezeichnung, l_Typ2.m_Bezeichnung) Then
            Return False
        End If
        ' The VB string operator treats Nothing and an empty string as equal, unlike the
        ' Bezeichnung comparison above.
        If l_Typ1.m_NameResourceStreamIcon <> l_Typ2.m_NameResourceStreamIcon Then
            Return False
        End If

        Return True
    End Function
    Public Overloads Overrides Function Equals(ByVal p As Object) As Boolean
        ' Routes the instance override to the shared comparison, so both give the same result.
        Return Equals(Me, p)
    End Function
    Public Overrides Function Clone() As Object
        ' The result shares the statics table and Name with this object; only Arten is a new list.
        Return New Schienentyp(Me)
    End Function
    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        ' Both operators delegate to the shared Equals, so Nothing operands follow its rules.
        Return Equals(p_left, p_right)
    End Operator
    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Equals(p_left, p_right)
    End Operator


End Class

End Namespace
