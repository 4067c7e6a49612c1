' Describes one mounting rail profile and the data that belongs to it: a statics table, an ordered
' list of profile kinds, an article text, a cable-channel flag, a profile designation and an icon
' resource name. The designation (Bezeichnung) drives most behaviour. The classification functions
' compare it with the c_PROFIL_ constants, and the statics getter joins it with a scale suffix to
' name the embedded resource it loads on demand. ReadXMLSelect and WriteXml handle the same fields
' under the c_XML_ element names and leave base fields and unknown elements to
' Galnelio.BasisKlasse. The = and <> operators, the Equals overloads and the article-number lookup
' all rely on the shared field-by-field Equals.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Statik

Namespace RALLATIX.Typ
''' <summary>
''' Typen für Montageschienen des Systems MP
''' </summary>
Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region "Member"
    ''' <summary>
    ''' Element names shared by WriteXml and ReadXMLSelect; reading matches each child by exactly
    ''' this local name, so both sides must use the same string.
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
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_LightV As String = "LightV"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_LightN As String = "LightN"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardV As String = "StandardV"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardN As String = "StandardN"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPro As String = "StandardPro"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPlusPro As String = "StandardPlusPro"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPlusV As String = "StandardPlusV"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPlusN As String = "StandardPlusN"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_PremiumPlus As String = "PremiumPlus"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big101 As String = "Big101"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big121 As String = "Big121"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big150V As String = "Big150V"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big150N As String = "Big150N"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Giant200 As String = "Giant200"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardProEPR As String = "StandardProEPR"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPlusProEPR As String = "StandardPlusProEPR"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big101EPR As String = "Big101EPR"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardProX As String = "StandardProX"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_StandardPlusProX As String = "StandardPlusProX"

    ''' <summary>
    ''' Konstante für das Profil
    ''' </summary>
    Public Const c_PROFIL_Big101X As String = "Big101X"

    ''' <summary>
    ''' Konstante für 1:100 Schienen
    ''' </summary>
    Public Const c_1zu100Zusatz As String = "_1zu100"

    ''' <summary>
    ''' Konstante für 1:200 Schienen
    ''' </summary>
    Public Const c_1zu200Zusatz As String = "_1zu200"

    ''' <summary>
    ''' Cached statics table; the six-argument constructor, the setter or XML reading fill it, and
    ''' the default property also loads it from resources when it is Nothing or empty.
    ''' </summary>
    Private m_StatikWerteTabelle As StatikWerteTabelle
    ''' <summary>
    ''' Order matters here: the shared Equals compares entries position by position.
    ''' </summary>
    Private m_Arten As List(Of Galnelio.Typ.Profilart)
    ''' <summary>
    ''' Shown by ToString and written through an IXmlSerializable cast, so whatever is assigned must
    ''' support that interface.
    ''' </summary>
    Private m_Name As Galnelio.Interface.Artikel.IArtikelText
    Private m_Kabelkanal As Boolean
    Private m_Bezeichnung As String
    ''' <summary>
    ''' The six-argument constructor appends ".gif" to the name it is given, while XML reading and
    ''' the copy constructor store the value unchanged.
    ''' </summary>
    Private m_NameResourceStreamIcon As String

#End Region

#Region "Properties"
    ''' <summary>
    ''' Statikwerte für die Schiene
    ''' </summary>
    Default Public Property StatikWerteTabelle(ByVal p_ist1zu100 As Boolean) As StatikWerteTabelle
        Get
            ' Loads only when no table is held or the held table has no entries. Once a non-empty
            ' table is cached, it is returned for either flag value, so the flag only matters on
            ' the load that fills the cache.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim l_Dateipfade As String = Bezeichnung

                '### 1zu100 Profile im Namen hervorheben
                If p_ist1zu100 Then
                    ' Example: Bezeichnung "Big101" with p_ist1zu100 True gives the resource name
                    ' "Big101_1zu100", and with False it gives "Big101_1zu200".
                    l_Dateipfade &= c_1zu100Zusatz
                Else
                    l_Dateipfade &= c_1zu200Zusatz
                End If

                ' The string resource with that name is parsed by StatikWerteTabelle through a
                ' StringReader and replaces the cache. If no such resource exists, GetString
                ' returns Nothing, and the StringReader constructor throws an
                ' ArgumentNullException for Nothing.
                m_StatikWerteTabelle = New StatikWerteTabelle(New StringReader(My.Resources.ResourceManager.GetString(l_Dateipfade)))
            End If

            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As StatikWerteTabelle)
            ' Assigning an empty table or Nothing does not stop the getter from reloading from
            ' resources on its next call.
            m_StatikWerteTabelle = value
        End Set
    End Property

    ''' <summary>
    ''' Liste mit den Montageschienenarten (Verklemmschiene, Alu-Satteldach, Metalldach, ...)
    ''' </summary>
    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
        Get
            ' Returns the stored list itself, so callers that add to it change this instance.
            Return m_Arten
        End Get
        Set(ByVal value As List(Of Galnelio.Typ.Profilart))
            m_Arten = value
        End Set
    End Property

    ''' <summary>
    ''' Name bzw. Artikelnummer der Montageschiene
    ''' </summary>
    Public Property Name() As Galnelio.Interface.Artikel.IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal value As Galnelio.Interface.Artikel.IArtikelText)
            m_Name = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob die Schiene Kabelkanäle enthält
    ''' </summary>
    Public Property Kabelkanal() As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(ByVal value As Boolean)
            m_Kabelkanal = value
        End Set
    End Property

    ''' <summary>
    ''' Neuer Typ der Bezeichnung
    ''' </summary>
    Public Property Bezeichnung() As String
        Get
            ' Matched exactly against the c_PROFIL_ constants by the classification functions, and
            ' used as the stem of the statics resource name.
            Return m_Bezeichnung
        End Get
        Set(ByVal value As String)
            m_Bezeichnung = value
        End Set
    End Property

    ''' <summary>
    ''' Bild der Schiene
    ''' </summary>
    Public Property NameResourceStreamIcon() As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property
#End Region

#Region "Methoden"

    Public Sub New(ByVal p_Spannweitentabelle As StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As Galnelio.Interface.Artikel.IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
        MyBase.New()

        ' Passing Nothing as the table leaves loading to the default property on its first access.
        m_StatikWerteTabelle = p_Spannweitentabelle
        m_Arten = p_Arten
        m_Name = p_Name
        m_Bezeichnung = p_Bezeichnung
        ' Example: p_NameResourceStreamIcon "Big101" is stored as "Big101.gif".
        m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".gif"
    End Sub

    ''' <summary>
    ''' Konstruktor für die Deserialisierung
    ''' </summary>
    Public Sub New()
        ' Leaves every field at its default (Nothing or False) so that ReadXMLSelect can fill the
        ' fields from XML.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Clone)
    ''' </summary>
    Public Sub New(ByVal p_Schienentyp As Schienentyp)
        MyBase.New()
        ' The statics table and Name are shared by reference with the source. Only Arten gets a
        ' new list, so adding to or removing from one copy's list leaves the other untouched.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        ' If the source has Nothing as Arten, the copy keeps Nothing too rather than getting an
        ' empty list.
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

    ''' <summary>
    ''' Gibt zurück, ob es die Schiene auch als ProSchienen gibt.
    ''' </summary>
    ''' <returns>True, falls es die ProSchieniere gibt.</returns>
    Public Function istProSchiene() As Boolean
        ' Six designations count as Pro: StandardPro, StandardPlusPro, and the EPR and X variants
        ' of each. Any other value, including Nothing, gives False.
        Return Bezeichnung = c_PROFIL_StandardPlusPro OrElse Bezeichnung = c_PROFIL_StandardProEPR OrElse _
            Bezeichnung = c_PROFIL_StandardPlusProEPR OrElse Bezeichnung = c_PROFIL_StandardPro OrElse _
            Bezeichnung = c_PROFIL_StandardProX OrElse Bezeichnung = c_PROFIL_StandardPlusProX
    End Function

    ''' <summary>
    ''' ist die Schiene eine Schiene, die 2 Kabelkanäle hat
    ''' </summary>
    Public Function istSchieneMitZweiKanaelen() As Boolean
        ' The two-channel set is PremiumPlus, Big101, Big121, Big101EPR, StandardPlusV and
        ' StandardPlusN; Big101X, the Big150 profiles and Giant200 are not in it.
        Return Bezeichnung = c_PROFIL_PremiumPlus OrElse Bezeichnung = c_PROFIL_Big101 OrElse _
            Bezeichnung = c_PROFIL_Big121 OrElse Bezeichnung = c_PROFIL_Big101EPR OrElse _
            Bezeichnung = c_PROFIL_StandardPlusV OrElse Bezeichnung = c_PROFIL_StandardPlusN
    End Function

    ''' <summary>
    ''' ist die Schiene eine Schiene, die 2 Kabelkanäle hat
    ''' </summary>
    Public Function istSchieneMitZweiKanaelenPlus() As Boolean
        ' A subset of istSchieneMitZweiKanaelen, limited to the StandardPlus V and N profiles.
        Return Bezeichnung = c_PROFIL_StandardPlusV OrElse _
            Bezeichnung = c_PROFIL_StandardPlusN
    End Function

    ''' <summary>
    ''' Artikelnummer einer passenden Schiene die hinzugefügt werden muss
    ''' </summary>
    ''' <returns>Artikelnummer als string.</returns>
    Public Function getArtNrPassendeSchiene() As String
        ' Passes this instance to the shared overload.
        Return getArtNrPassendeSchiene(Me)
    End Function

    ''' <summary>
    ''' Artikelnummer einer passenden Schiene die hinzugefügt werden muss
    ''' </summary>
    ''' <param name="p_SchieneTyp">Schienentyp zu dem passende Schiene geladen werden soll</param>
    ''' <returns>Artikelnummer als string.</returns>
    Public Shared Function getArtNrPassendeSchiene(ByVal p_SchieneTyp As Schienentyp) As String

        '### Wenn Schiene als Pro-Version vorliegt, Passende Verbinder auswählen
        If p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPro) Then
            ' Each branch loads the database rail type for one profile constant and compares it
            ' with the overloaded = operator. That compares field by field through the shared
            ' Equals, not by reference. The first match wins, and a call can run up to twenty
            ' lookups. Several profiles share a number: StandardPro, StandardProEPR and
            ' StandardProX all give ArtNr_SchieneStandardPro.
            Return My.Resources.ArtNr_SchieneStandardPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardProEPR) Then
            Return My.Resources.ArtNr_SchieneStandardPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardProX) Then
            Return My.Resources.ArtNr_SchieneStandardPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPlusPro) Then
            ' StandardPlusPro and its EPR and X variants all map to ArtNr_SchieneStandardPlusPro.
            Return My.Resources.ArtNr_SchieneStandardPlusPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPlusProEPR) Then
            Return My.Resources.ArtNr_SchieneStandardPlusPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPlusProX) Then
            Return My.Resources.ArtNr_SchieneStandardPlusPro
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_LightV) Then
            ' The V and N variants of Light, Standard and StandardPlus each share one article
            ' number per pair.
            Return My.Resources.ArtNr_SchieneLight
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_LightN) Then
            Return My.Resources.ArtNr_SchieneLight
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardV) Then
            Return My.Resources.ArtNr_SchieneStandard
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardN) Then
            Return My.Resources.ArtNr_SchieneStandard
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPlusV) Then
            Return My.Resources.ArtNr_SchieneStandardPlus
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_StandardPlusN) Then
            Return My.Resources.ArtNr_SchieneStandardPlus
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_PremiumPlus) Then
            Return My.Resources.ArtNr_SchienePremiumPlus
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big101) Then
            Return My.Resources.ArtNr_SchieneBig101
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big121) Then
            Return My.Resources.ArtNr_SchieneBig121
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big150V) Then
            ' Big150V and Big150N both map to ArtNr_SchieneBig150.
            Return My.Resources.ArtNr_SchieneBig150
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big150N) Then
            Return My.Resources.ArtNr_SchieneBig150
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Giant200) Then
            Return My.Resources.ArtNr_SchieneGiant200
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big101EPR) Then
            ' Big101, Big101EPR and Big101X all map to ArtNr_SchieneBig101.
            Return My.Resources.ArtNr_SchieneBig101
        ElseIf p_SchieneTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(c_PROFIL_Big101X) Then
            Return My.Resources.ArtNr_SchieneBig101
        Else
            ' When no database entry matches field by field, the result is an empty string rather
            ' than Nothing.
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Called with the reader on a child element's start tag. Returns True when the element is
    ''' handled here; otherwise it returns whatever the base reader returns.
    ''' </summary>
    Public Overloads Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
        Dim l_Art As Galnelio.Typ.Profilart
        Dim elementKey As String

        elementKey = reader.LocalName

        Select Case elementKey
            Case c_XML_ELEMENT_STATIKWERTETABELLE

                ' A fresh table replaces any cached one and then reads its own content from the
                ' current position.
                m_StatikWerteTabelle = New StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(reader)

            Case c_XML_ELEMENT_LISTE_ARTEN

                ' ### Liste
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' The read and MoveToContent step off the Arten start tag onto its first child. The
                ' loop then skips nameless nodes such as whitespace until the closing Arten tag.
                reader.Read()
                reader.MoveToContent()

                ' Ends on the closing Arten tag. Example: for
                ' <Arten><Art>2</Art><Art>5</Art></Arten>, two entries are added in document
                ' order.
                While reader.NodeType <> XmlNodeType.EndElement
                    If reader.LocalName = c_XML_ELEMENT_ART Then
                        ' Enum.Parse accepts both the numeric form that WriteXml produces, such as
                        ' "2", and a member name. Text that is neither makes it throw.
                        l_Art = CType(System.Enum.Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString), Galnelio.Typ.Profilart)
                        ' Adds through the Arten property, which returns the list created just
                        ' above.
                        Arten.Add(l_Art)
                    ElseIf reader.LocalName.Equals(String.Empty) Then
                        reader.Read()
                    End If
                End While

                ' Steps past the closing Arten tag so that the next child is the reader's current
                ' node.
                reader.Read()

            Case c_XML_ELEMENT_NAME

                ' Whatever IArtikelText implementation was set before, reading always yields a
                ' Galnelio.Datentypen.ArtikelText.
                m_Name = New Galnelio.Datentypen.ArtikelText()
                ' The reader is still on the Name element when it is handed to ArtikelText's
                ' IXmlSerializable.ReadXml.
                CType(m_Name, System.Xml.Serialization.IXmlSerializable).ReadXml(reader)

            Case c_XML_ELEMENT_KABELKANAL

                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; WriteXml always
                ' writes "true" or "false".
                m_Kabelkanal = XmlConvert.ToBoolean(reader.ReadElementString)

            Case c_XML_ELEMENT_BEZEICHNUNG

                ' ReadElementString returns the element's text and moves the reader past its end
                ' tag.
                m_Bezeichnung = reader.ReadElementString

            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON

                m_NameResourceStreamIcon = reader.ReadElementString

            Case Else
                ' Elements not matched here, including those that MyBase.WriteXml writes, go to
                ' the base, and its result is passed on.
                Return MyBase.ReadXMLSelect(reader)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Writes the base fields first, then its own fields in a fixed order. Reading does not depend
    ''' on that order because it matches by element name.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)

        ' The statics table and Name are left out when they are Nothing.
        If Not m_StatikWerteTabelle Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' A Nothing or empty list writes no Arten element, so a freshly deserialised instance
        ' keeps Arten as Nothing rather than an empty list.
        If Arten IsNot Nothing AndAlso Arten.Count > 0 Then
            writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            For Each l_Art As Galnelio.Typ.Profilart In Arten
                ' Example: an entry whose numeric value is 3 is written as <Art>3</Art>; the enum
                ' member name is not written.
                writer.WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(CType(l_Art, Integer)))
            Next
            writer.WriteEndElement()
        End If

        If Not m_Name Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            CType(m_Name, System.Xml.Serialization.IXmlSerializable).WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' These last three elements are always written, even when the value is False or empty.
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))

        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)

        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)
    End Sub

    Public Overrides Function ToString() As String
        ' Returns the article text of Name, so it requires Name to be set.
        Return m_Name.getArtikelText()
    End Function

    ''' <summary>
    ''' Shared comparison behind both Equals overloads and the = and &lt;&gt; operators. The base
    ''' check runs first, and two Nothing values are equal. Otherwise p1 must be a Schienentyp, and
    ''' Arten, Name, Kabelkanal, Bezeichnung and the icon name must all match. The statics table is
    ''' not compared.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim l_s1 As Schienentyp
        Dim l_s2 As Schienentyp

        If Not Galnelio.BasisKlasse.Equals(p1, p2) Then
            Return False
        End If
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return True
        End If

        If TypeOf (p1) IsNot Schienentyp Then
            Return False
        End If

        l_s1 = DirectCast(p1, Schienentyp)
        l_s2 = DirectCast(p2, Schienentyp)

        ' Nothing and an empty list count as different. Two lists are equal only with the same
        ' entries in the same order, so {2, 5} and {5, 2} differ.
        If l_s1.Arten Is Nothing Then
            If l_s2.Arten IsNot Nothing Then
                Return False
            End If
        ElseIf l_s2.Arten Is Nothing Then
            If l_s1.Arten IsNot Nothing Then
                Return False
            End If
        Else
            If l_s1.Arten.Count <> l_s2.Arten.Count Then
                Return False
            End If

            If l_s1.Arten.Count > 0 Then
                For i As Integer = 0 To l_s1.Arten.Count - 1
                    If l_s1.Arten.Item(i) <> l_s2.Arten.Item(i) Then
                        Return False
                    End If
                Next
            End If
        End If

        If l_s1.m_Name Is Nothing Then
            If l_s2.m_Name IsNot Nothing Then
                Return False
            End If
        ElseIf l_s2.m_Name Is Nothing Then
            If l_s1.m_Name IsNot Nothing Then
                Return False
            End If
        ElseIf l_s1.m_Name IsNot Nothing And l_s2.m_Name IsNot Nothing Then
            ' Names are compared with ArtikelText.Equals, not by reference.
            If Not Galnelio.Datentypen.ArtikelText.Equals(l_s1.Name, l_s2.Name) Then
                Return False
            End If
        End If

        If l_s1.m_Kabelkanal <> l_s2.m_Kabelkanal Then
            Return False
        End If

        ' Shared String.Equals compares ordinally and treats two Nothing values as equal.
        If String.Equals(l_s1.m_Bezeichnung, l_s2.m_Bezeichnung) = False Then
            Return False
        End If

        ' VB's <> on strings treats Nothing and an empty string as equal, so these two icon values
        ' do not make the types differ.
        If l_s1.m_NameResourceStreamIcon <> l_s2.m_NameResourceStreamIcon Then
            Return False
        End If

        Return True
    End Function

    Public Overloads Overrides Function Equals(ByVal p As Object) As Boolean
        ' Passes Me as the first argument, so the type check applies to this instance.
        Return Equals(Me, p)
    End Function

    Public Overrides Function Clone() As Object
        ' The copy gets its own Arten list but shares the table and Name, as the copy constructor
        ' does.
        Return New Schienentyp(Me)
    End Function

    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        ' A value comparison, which is what lets getArtNrPassendeSchiene match database entries by
        ' content.
        Return Equals(p_left, p_right)
    End Operator

    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Equals(p_left, p_right)
    End Operator

#End Region

End Class
End Namespace
