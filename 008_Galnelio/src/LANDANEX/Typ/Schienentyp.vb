' Models a rail type: a statics value table, a list of profile kinds, an article text name, a
' cable-channel flag, a designation and an icon resource name. The statics table is loaded lazily
' from the application resources, keyed by the icon name without its ".ico" extension. WriteXml
' and ReadXMLSelect convert the fields to and from XML elements, and ReadXMLSelect handles one
' element per call, passing unknown names to the base class. Copying, cloning, Equals and the =
' and <> operators give value semantics over most of the fields. GetSchienentypen chooses two rail
' types from the database according to whether the roof is flat.
Option Strict On
Option Explicit On

Imports Galnelio.Interface.Artikel
Imports System.Resources
Imports System.Xml.Serialization


Namespace LANDANEX.Typ

Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region " XML - Kostanten "
    ''' <summary>
    ''' These element names are shared by WriteXml and ReadXMLSelect, so renaming one makes files
    ''' written earlier unreadable for that element.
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


    ''' <summary> Konstanten für Schienentypen </summary>
    Public Const c_Typ_MultiRail As String = "Multi-Rail"
    Public Const c_Typ_Trail As String = "T-Rail"

    ''' <summary> Konstant aus der Production Config: Schienentyp Basisprofil </summary>
    Public Const c_Typ_Basisprofil_Aufstaenderung As String = "Basisprofil"
    Public Const c_Typ_Universal_Aufstaenderungswinkel As String = "Trägerprofil gross"
    Public Const c_Typ_UniversalLight_Aufstaenderungswinkel As String = "Trägerprofil klein"
    ''' <summary> Statikwerte-Tabelle </summary>
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            ' A null table, or one with a null or empty Werte collection, is rebuilt from the
            ' resource string named by the icon name with ".ico" removed, for example "Profil.ico"
            ' becomes key "Profil"; Replace strips every ".ico" in the string, not just a trailing
            ' one. A null icon name throws here, and a key with no resource string makes
            ' StringReader throw on Nothing.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim resources As ResourceManager = My.Resources.ResourceManager
                Dim stream As String = m_NameResourceStreamIcon
                stream = stream.Replace(".ico", "")
                ' The table is cached in the field, so later reads reuse it until it is replaced
                ' or emptied.
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(resources.GetString(stream)))
            End If

            Return m_StatikWerteTabelle
        End Get
        Set(ByVal Value As Galnelio.Statik.StatikWerteTabelle)
            m_StatikWerteTabelle = Value
        End Set
    End Property

    ''' <summary> Profilart </summary>
    Private m_Arten As List(Of Galnelio.Typ.Profilart)
    Public Property Arten() As List(Of Galnelio.Typ.Profilart)
        Get
            Return m_Arten
        End Get
        Set(ByVal Value As List(Of Galnelio.Typ.Profilart))
            m_Arten = Value
        End Set
    End Property

    ''' <summary> Produktbezeichnung </summary>
    Private m_Name As IArtikelText
    Public Property Name() As IArtikelText
        Get
            Return m_Name
        End Get
        Set(ByVal Value As IArtikelText)
            m_Name = Value
        End Set
    End Property

    ''' <summary> Kabelkanal </summary>
    Private m_Kabelkanal As Boolean
    Public Property Kabelkanal() As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(ByVal Value As Boolean)
            m_Kabelkanal = Value
        End Set
    End Property

    ''' <summary> Bezeichnung </summary>
    Private m_Bezeichnung As String
    Public Property Bezeichnung() As String
        Get
            Return m_Bezeichnung
        End Get
        Set(ByVal Value As String)
            m_Bezeichnung = Value
        End Set
    End Property

    ''' <summary>Text für Icondatei</summary>
    Private m_NameResourceStreamIcon As String
    Public Property NameResourceStreamIcon() As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal Value As String)
            m_NameResourceStreamIcon = Value
        End Set
    End Property

    ''' <summary>
    ''' The list and the name are stored by reference, not copied. The icon name gets ".ico"
    ''' appended, so "Profil" is stored as "Profil.ico", which the statics getter turns back into
    ''' the resource key "Profil".
    ''' </summary>
    Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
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
        ' Only the Arten list is copied into a new list, so adding or removing kinds on the copy
        ' leaves the source alone; the statics table and the name object are shared with the
        ' source. A null source throws when its fields are read.
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub


    ''' <summary>Liefert eine Liste der möglichen Schienentypen</summary>
    Public Shared Function GetSchienentypen(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_isFlachdach As Boolean) As List(Of Schienentyp)
        ' A pitched roof (p_isFlachdach False) gives Basisprofil then Universal, and a flat roof
        ' gives Universal then UniversalLight. Each list holds exactly two entries in that order,
        ' whatever the database lookup returns for each key.
        Dim Liste As New List(Of Schienentyp)

        If (p_isFlachdach = False) Then
            Liste.Add(Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Basisprofil_Aufstaenderung))
            Liste.Add(Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Universal_Aufstaenderungswinkel))
        Else
            Liste.Add(Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Universal_Aufstaenderungswinkel))
            Liste.Add(Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_UniversalLight_Aufstaenderungswinkel))
        End If

        Return Liste
    End Function

#Region " XML-Deserialisierung "

    ''' <summary>
    ''' Dispatches on the current element's local name and returns True when the element was handled
    ''' here. Each branch must move the reader past its element, either with ReadElementString or
    ''' with the nested ReadXml, so that the next call starts on the following sibling.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
        Dim Value As String = p_Reader.LocalName
        Select Case Value
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle()
                m_StatikWerteTabelle.ReadXml(p_Reader)

            Case c_XML_ELEMENT_LISTE_ARTEN
                m_Arten = New List(Of Galnelio.Typ.Profilart)
                ' Steps past the Arten start element and any whitespace after it before looking for
                ' Art children.
                p_Reader.Read()
                p_Reader.MoveToContent()
                ' Art values go through Enum.Parse, which takes a member name or a numeric string;
                ' WriteXml writes the numeric form, so a kind with value 2 is stored as "2" and
                ' parsed back to the same member. Nodes with an empty local name, such as text,
                ' are skipped one by one with Read.
                While p_Reader.NodeType <> System.Xml.XmlNodeType.EndElement
                    If p_Reader.LocalName = c_XML_ELEMENT_ART Then
                        Dim Art As Galnelio.Typ.Profilart = CType(System.Enum.Parse(GetType(Galnelio.Typ.Profilart), CStr(p_Reader.ReadElementString())), Galnelio.Typ.Profilart)
                        Arten.Add(Art)
                    ElseIf p_Reader.LocalName.Equals(String.Empty) Then
                        p_Reader.Read()
                    End If
                End While
                ' Consumes the closing Arten tag, leaving the reader on the next sibling as the
                ' other branches do.
                p_Reader.Read()

            Case c_XML_ELEMENT_NAME
                m_Name = New Galnelio.Datentypen.ArtikelText()
                m_Name.ReadXml(p_Reader)

            Case c_XML_ELEMENT_KABELKANAL
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", matching what
                ' XmlConvert.ToString writes.
                m_Kabelkanal = System.Xml.XmlConvert.ToBoolean(p_Reader.ReadElementString())

            Case c_XML_ELEMENT_BEZEICHNUNG
                m_Bezeichnung = p_Reader.ReadElementString

            Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                m_NameResourceStreamIcon = p_Reader.ReadElementString

            Case Else
                Return MyBase.ReadXMLSelect(p_Reader)
        End Select
        Return True
    End Function
#End Region

#Region " XML-Serialisierung "

    ''' <summary>
    ''' Base content is written first, then the statics table, Arten and Name only when they are
    ''' set. An empty Arten list is not written, so reading the XML back leaves Arten as Nothing,
    ''' and Equals treats Nothing and an empty list as different.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_Writer)

        ' Statikwerte
        If Not m_StatikWerteTabelle Is Nothing Then
            p_Writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(p_Writer)
            p_Writer.WriteEndElement()
        End If

        ' Arten
        If Not Arten Is Nothing AndAlso Arten.Count > 0 Then
            p_Writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            For Each Art As Galnelio.Typ.Profilart In Me.Arten
                p_Writer.WriteElementString(c_XML_ELEMENT_ART, System.Xml.XmlConvert.ToString(CInt(Art)))
            Next
            p_Writer.WriteEndElement()
        End If

        If Not m_Name Is Nothing Then
            p_Writer.WriteStartElement(c_XML_ELEMENT_NAME)
            m_Name.WriteXml(p_Writer)
            p_Writer.WriteEndElement()
        End If

        ' These three elements are always written. A Nothing designation becomes an empty element
        ' and reads back as an empty string, which String.Equals does not treat as equal to
        ' Nothing.
        p_Writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, System.Xml.XmlConvert.ToString(m_Kabelkanal))
        p_Writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)
        p_Writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)
    End Sub
#End Region


#Region " equals operator "
    Public Overrides Function ToString() As String
        ' Needs a non-null name; an instance built by the parameterless constructor with no Name
        ' element read throws here.
        Return m_Name.getArtikelText()
    End Function

    ''' <summary>
    ''' The base class check runs first and can reject the pair on its own. After that the profile
    ''' kinds are compared by position, so [A, B] and [B, A] differ, then the name, the cable flag
    ''' and the designation as an ordinal string comparison. The statics table and the icon resource
    ''' name are not compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        If Not Galnelio.BasisKlasse.Equals(p_ObjA, p_ObjB) Then Return False
        If p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then Return True
        If Not TypeOf p_ObjA Is Schienentyp Then Return False

        Dim Left As Schienentyp = CType(p_ObjA, Schienentyp)
        Dim Right As Schienentyp = CType(p_ObjB, Schienentyp)

        If (Left.Arten Is Nothing AndAlso Right.Arten IsNot Nothing) Then Return False
        If (Left.Arten IsNot Nothing AndAlso Right.Arten Is Nothing) Then Return False
        If (Left.Arten IsNot Nothing AndAlso Right.Arten IsNot Nothing) Then
            If (Left.Arten.Count <> Right.Arten.Count) Then Return False
            If (Left.Arten.Count > 0) Then
                For i As Integer = 0 To Left.Arten.Count - 1
                    If (Left.Arten(i) <> Right.Arten(i)) Then Return False
                Next
            End If
        End If

        If (Left.m_Name Is Nothing AndAlso Right.m_Name IsNot Nothing) Then Return False
        If (Left.m_Name IsNot Nothing AndAlso Right.m_Name Is Nothing) Then Return False
        If (Left.m_Name IsNot Nothing) Then
            If (Not Galnelio.Datentypen.ArtikelText.Equals(Left.Name, Right.Name)) Then Return False
        End If

        If (Left.m_Kabelkanal <> Right.m_Kabelkanal) Then Return False
        If (Not String.Equals(Left.m_Bezeichnung, Right.m_Bezeichnung)) Then Return False


        Return True
    End Function


    Public Overloads Overrides Function Equals(ByVal p_Obj As Object) As Boolean
        ' Routes the instance comparison through the shared overload, so both paths apply the same
        ' rules.
        Return Equals(Me, p_Obj)
    End Function

    Public Overrides Function Clone() As Object
        ' Uses the copy constructor, so the clone shares the table and name but has its own Arten
        ' list.
        Return New Schienentyp(Me)
    End Function

    Public Overloads Shared Operator =(ByVal p_Left As Schienentyp, ByVal p_Right As Schienentyp) As Boolean
        ' Both operators delegate to the shared Equals, so null operands are handled exactly as
        ' there.
        Return Equals(p_Left, p_Right)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_Left As Schienentyp, ByVal p_Right As Schienentyp) As Boolean
        Return Not Equals(p_Left, p_Right)
    End Operator


#End Region

End Class

End Namespace
