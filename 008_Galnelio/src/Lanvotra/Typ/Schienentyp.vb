' Describes a rail type: its statics value table, its profile kinds, article name, cable-channel
' flag, designation and icon resource name. The statics table is loaded on demand from an embedded
' resource string chosen by the designation, then cached. ReadXMLSelect and WriteXml round-trip
' the same element names, with unknown elements passed to BasisKlasse. Equality compares every
' field after the base check. Clone goes through the copy constructor, and getSchienentypen picks
' two database types depending on whether the product is Plan.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio
Imports Galnelio.Statik
Imports Galnelio.Interface.Artikel

Namespace Lanvotra.Typ
  Partial Public Class Schienentyp
    Inherits BasisKlasse

    ''' <summary>
    ''' Element names written by WriteXml and matched by ReadXMLSelect, so a change here must be
    ''' made for both directions at once.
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
    ''' Designations used as database keys in getSchienentypen and compared against Bezeichnung when
    ''' picking the statics resource.
    ''' </summary>
    Public Const c_Typ_Universal As String = "Universal"
    Public Const c_Typ_UniversalLight As String = "Universal Light"

    Public Const c_Typ_Plan As String = "Plan"
    Public Const c_Typ_Little_Plan As String = "Little Plan"

    Public Const c_Typ_Medium As String = "Medium"
    Public Const c_Typ_Strong As String = "Strong"

    ' Eigenschaften
    Private m_StatikWerteTabelle As StatikWerteTabelle
    Private m_Arten As List(Of Galnelio.Typ.Profilart)
    Private m_Name As IArtikelText
    Private m_Kabelkanal As Boolean
    Private m_Bezeichnung As String
    Private m_NameResourceStreamIcon As String

    Public Property StatikWerteTabelle() As StatikWerteTabelle
      Get
        ' The table is rebuilt whenever it is missing or holds no values, so assigning an empty
        ' table is replaced on the next read.
        If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
          Dim rm As Resources.ResourceManager
          Dim serializedString As String

          rm = My.Resources.Resources.ResourceManager
          ' The resource key is derived from the designation: "Medium" becomes "Medium<Suffix>",
          ' "Universal Light" becomes "UniversalLight", and any other designation, such as
          ' "Strong", is used unchanged.
          serializedString = Me.Bezeichnung

          If serializedString = c_Typ_Medium Then
            serializedString = serializedString & "<Suffix>"
          ElseIf serializedString = c_Typ_UniversalLight Then
            serializedString = serializedString.Replace(" ", "")
          End If

          ' If no resource matches the key, GetString returns Nothing and the StringReader
          ' constructor throws, so every designation reaching here needs a resource entry.
          m_StatikWerteTabelle = New StatikWerteTabelle(New IO.StringReader(rm.GetString(serializedString)))
        End If
        Return m_StatikWerteTabelle
      End Get
      Set(value As StatikWerteTabelle)
        m_StatikWerteTabelle = value
      End Set
    End Property

    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
      Get
        Return m_Arten
      End Get
      Set(value As List(Of Galnelio.Typ.Profilart))
        m_Arten = value
      End Set
    End Property
    Public Property Name() As IArtikelText
      Get
        Return m_Name
      End Get
      Set(value As IArtikelText)
        m_Name = value
      End Set
    End Property
    Public Property Kabelkanal() As Boolean
      Get
        Return m_Kabelkanal
      End Get
      Set(value As Boolean)
        m_Kabelkanal = value
      End Set
    End Property
    Public Property Bezeichnung() As String
      Get
        Return m_Bezeichnung
      End Get
      Set(value As String)
        m_Bezeichnung = value
      End Set
    End Property

    Public Property NameResourceStreamIcon() As String
      Get
        Return m_NameResourceStreamIcon
      End Get
      Set(value As String)
        m_NameResourceStreamIcon = value
      End Set
    End Property

    Public Sub New(ByVal p_Spannweitentabelle As StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
      ' The table, list and name are stored by reference, so the caller's objects are shared with
      ' this instance.
      m_StatikWerteTabelle = p_Spannweitentabelle
      m_Arten = p_Arten
      m_Name = p_Name
      m_Kabelkanal = p_Kabelkanal
      m_Bezeichnung = p_Bezeichnung
      ' The ".png" extension is added only here; WriteXml writes the stored value and
      ' ReadXMLSelect reads it back unchanged, so a round trip does not add a second extension.
      m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".png"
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
        ' The statics table and name are shared with the source, while Arten gets a new list, so
        ' adding to or removing from the clone's list leaves the original untouched; a Nothing
        ' list stays Nothing.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub


    ''' <summary>
    ''' Gibt gemäß Parameter alle Schienentypen wieder, die für Lanvotra verwendet werden können.
    ''' </summary>
    ''' <param name="p_Dacheindeckung">Gibt die Dacheindeckung der Anlage wieder</param>
    ''' <param name="p_istPlan">Gibt an, ob das Produkt Plan ist, oder nicht</param>
    ''' <returns>Gibt die Liste der für Lanvotra freigegebenen Schienentypen wieder</returns>
    Public Shared Function getSchienentypen(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_istPlan As Boolean) As List(Of Schienentyp)
      Dim erg As New List(Of Schienentyp)

      ' Plan products get Little Plan then Plan, all others get Medium then Strong, always in that
      ' order and always two entries.
      If p_istPlan Then
        erg.Add(ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(Schienentyp.c_Typ_Little_Plan))
        erg.Add(ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(Schienentyp.c_Typ_Plan))
      Else
        erg.Add(ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(Schienentyp.c_Typ_Medium))
        erg.Add(ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(Schienentyp.c_Typ_Strong))
      End If

      Return erg
    End Function

    Public Overrides Function ReadXMLSelect(ByVal reader As XmlReader) As Boolean
      Dim r_Profilart As Galnelio.Typ.Profilart

      ' Returns True for each element handled here; any other element goes to the base class,
      ' whose result is returned as is.
      Select Case reader.LocalName
        Case c_XML_ELEMENT_NAME
          m_Name = New Galnelio.Datentypen.ArtikelText
          ' The ArtikelText instance reads its own content from the reader at the current element.
          DirectCast(m_Name, IXmlSerializable).ReadXml(reader)

        Case c_XML_ELEMENT_BEZEICHNUNG
          m_Bezeichnung = reader.ReadElementString()

        Case c_XML_ELEMENT_KABELKANAL
          m_Kabelkanal = XmlConvert.ToBoolean(reader.ReadElementString())

        Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
          m_NameResourceStreamIcon = reader.ReadElementString()

        Case c_XML_ELEMENT_LISTE_ARTEN
          m_Arten = New List(Of Galnelio.Typ.Profilart)
          ' Read steps into the list and MoveToContent skips whitespace, so the loop starts on the
          ' first child or on the closing tag of the list.
          reader.Read()
          reader.MoveToContent()
          Do While reader.NodeType <> XmlNodeType.EndElement
            If reader.LocalName = c_XML_ELEMENT_ART Then
              ' The value is parsed with Enum.Parse, which accepts the integer text WriteXml
              ' produces, for example "2" becomes the Profilart with value 2; ReadElementString
              ' also advances past the element.
              r_Profilart = CType([Enum].Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString()), Integer)
              Me.Arten.Add(r_Profilart)
            ElseIf reader.LocalName.Equals(String.Empty) Then
              reader.Read()
            End If
          Loop
          ' Consumes the closing tag of the list so the caller continues after it.
          reader.Read()

        Case c_XML_ELEMENT_STATIKWERTETABELLE
          m_StatikWerteTabelle = New StatikWerteTabelle
          m_StatikWerteTabelle.ReadXml(reader)

        Case Else
          Return MyBase.ReadXMLSelect(reader)

      End Select

      Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

      ' The base content is written first, then this class's elements in a fixed order.
      MyBase.WriteXml(writer)

      ' Eigenschaften
      If Not m_StatikWerteTabelle Is Nothing Then
        writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
        m_StatikWerteTabelle.WriteXml(writer)
        writer.WriteEndElement()
      End If

      ' An empty list is not written, so it reads back as Nothing rather than as an empty list.
      If Not Arten Is Nothing Then
        If Arten.Count > 0 Then
          writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
          For Each r_Art As Galnelio.Typ.Profilart In Arten
            ' Each kind is written as its integer value, not its name.
            writer.WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(CInt(r_Art)))
          Next
          writer.WriteEndElement()
        End If
      End If

      If Not m_Name Is Nothing Then
        writer.WriteStartElement(c_XML_ELEMENT_NAME)
        DirectCast(m_Name, IXmlSerializable).WriteXml(writer)
        writer.WriteEndElement()
      End If

      ' These three elements are always written, even when the designation or icon name is
      ' Nothing.
      writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))

      writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)
      writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)

    End Sub

    Public Overrides Function ToString() As String
      Return m_Name.getArtikelText()
    End Function

    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
      Dim A As Schienentyp
      Dim B As Schienentyp
      Dim i As Integer

      ' The base comparison runs first; only if it passes are the fields compared.
      If Not BasisKlasse.Equals(p1, p2) Then
        Return False
      End If
      If p1 Is Nothing AndAlso p2 Is Nothing Then
        Return True
      End If
      If Not TypeOf p1 Is Schienentyp Then
        Return False
      Else
        A = CType(p1, Schienentyp)
      End If
      B = CType(p2, Schienentyp)

      ' Eigenschaften
      If A.Arten Is Nothing And B.Arten Is Nothing Then
      ElseIf A.Arten Is Nothing Or B.Arten Is Nothing Then
        Return False
      ElseIf A.Arten.Count <> B.Arten.Count Then
        Return False
      ElseIf A.Arten.Count > 0 Then
        For i = 0 To A.Arten.Count - 1
          If Not A.Arten.Item(i) = B.Arten.Item(i) Then
            Return False
          End If
        Next
      End If
      If A.m_Name Is Nothing And B.m_Name Is Nothing Then
      ElseIf A.m_Name Is Nothing Or B.m_Name Is Nothing Then
        Return False
      ElseIf Not Galnelio.Datentypen.ArtikelText.Equals(A.Name, B.Name) Then
        Return False
      End If
      If A.m_Kabelkanal <> B.m_Kabelkanal Then
        Return False
      ElseIf Not String.Equals(A.m_Bezeichnung, B.m_Bezeichnung) Then
        Return False
      ElseIf A.m_NameResourceStreamIcon <> B.m_NameResourceStreamIcon Then
        Return False
      End If


      Return True
    End Function


    Public Overrides Function Equals(ByVal p As Object) As Boolean
      ' Delegates to the shared comparison with this instance as the first argument.
      Return Schienentyp.Equals(Me, p)
    End Function

    Public Overrides Function Clone() As Object
      Return New Schienentyp(Me)
    End Function


    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
      ' Inside the class, Equals resolves to the shared two-argument overload, so both operators
      ' use the full field comparison.
      Return Equals(p_left, p_right)
    End Operator
    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
      Return Not Equals(p_left, p_right)
    End Operator

        ' Aus den Aufrufern (Spannweite im Bildschirm): das Profil des Schienentyps, die erste Schiene dieses Typs in der Datenbank.
        Public ReadOnly Property Profil As Global.Lanvotra.Artikel.Schiene
            Get
                Dim liste = ModDatenbankLanvotra.getSortierteListeVonSchienenZuTyp(Me)
                ' Returns Nothing for a null or empty list instead of failing on the index.
                If liste Is Nothing OrElse liste.Count = 0 Then Return Nothing
                Return liste(0)
            End Get
        End Property

  End Class
End Namespace
