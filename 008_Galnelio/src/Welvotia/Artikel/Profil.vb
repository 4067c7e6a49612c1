' Extends Artikel with a surface, a left/right position and an integer profile type, and carries
' them through XML, copying, equality and a display text. ReadXml walks the child nodes of the
' current element and hands each child element to ReadXmlSelect. ReadXmlSelect reads the three
' Profil fields itself and passes every other name to the base class. WriteXml nests the base data
' inside a "Profil" element, so reading it back re-enters ReadXml through the "Profil" branch. The
' shared Equals compares base fields and then Profil fields, and the instance Equals and the = and
' <> operators all route through it.
Namespace Welvotia.Artikel
Partial Public Class Profil
    Inherits Artikel

    ''' <summary>
    ''' WriteXml omits this when it equals UNBEKANNT, so a missing Position element leaves the field
    ''' at whatever value it held before reading.
    ''' </summary>
    Private m_Position As Galnelio.Typ.Richtung
    ''' <summary>
    ''' Nothing means no Oberflaeche element is written.
    ''' </summary>
    Private m_Oberflaeche As Welvotia.Typ.GarlerenOberflaeche
    ''' <summary>
    ''' A value of zero or less makes getBeschreibung1 leave out the type label and number.
    ''' </summary>
    Private m_ProfilTyp As Integer

#Region "ReadXml"
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim localname As String

        Try
            ' An empty element has no children to read, so it is consumed in one step and no field
            ' changes.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' The element's own name is kept so the loop stops at its matching end tag, whether it
            ' is the outer element or the nested "Profil" wrapper.
            localname = p_reader.LocalName

            ' Los gehts
            p_reader.ReadStartElement(localname)

            While Not (p_reader.LocalName = localname And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)

                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' A True result means the element was consumed whole; on False, Read steps one
                    ' node into the unrecognised element, so its content is then scanned node by
                    ' node instead of being skipped.
                    If Me.ReadXmlSelect(p_reader) = True Then
                    Else
                        p_reader.Read()
                    End If
                ElseIf p_reader.Read() = False Then
                    Exit Sub
                End If

            End While

            ' Consuming the closing tag leaves the reader on the following sibling, which the
            ' caller's loop relies on.
            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region


#Region "ReadXmlSelect"

    '
    'Inputparameter: p_reader
    '                In
    'Outputparameter:ReadXmlSelect
    '                Out 
    'Funktion:       Jeder Knoten wird hier einzeln durchgegangen und
    'abgearbeitet. Unbekannte Knoten werden an die Basisklasse
    'weitergegeben, deren Ergebnis zurückgegeben wird.

    Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim localname As String

        ' Each branch must consume its whole element so the ReadXml loop lands on the next
        ' sibling.
        localname = p_reader.LocalName

        '######################################################################################################
        '###########################################Subklasse##################################################
        '######################################################################################################

        If localname = "Profil" Then
            ' This is the wrapper written by WriteXml around the base data; the recursive call
            ' reads until that wrapper's end tag, sending inner names back here and on to the base
            ' class.
            Me.ReadXml(p_reader)
        ElseIf localname = "Oberflaeche" Then
            m_Oberflaeche = New Welvotia.Typ.GarlerenOberflaeche
            m_Oberflaeche.ReadXml(p_reader)
        ElseIf localname = "Position" Then
            m_Position = New Galnelio.Typ.Richtung
            ' Trim lets text such as " LINKS " parse; Enum.Parse throws on a name that is not a
            ' member, and ReadXml rethrows the exception to its caller.
            m_Position = CType([Enum].Parse(GetType(Galnelio.Typ.Richtung), p_reader.ReadElementContentAsString().Trim()), Galnelio.Typ.Richtung) ' Richtung is an enum: its name is the element text

            '######################################################################################################
            '###########################################Eigenschaft################################################
            '######################################################################################################

        ElseIf localname = "ProfilTyp" Then
            m_ProfilTyp = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)
        Else
            ' The base result is passed through unchanged; False makes ReadXml advance by a single
            ' node.
            Return MyBase.ReadXmlSelect(p_reader)

        End If

        ' Every Profil branch reports its element as handled.
        Return True

    End Function

#End Region

#Region "WriteXml"

    ' Input: property
    ' In
    ' Output: property
    ' Out
    ' Funktion: Serialisierung
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        '######################################################################################################
        '###########################################Subklassen#################################################
        '######################################################################################################

        writer.WriteStartElement("Profil")
        ' Base data sits inside its own element rather than beside the Profil fields.
        MyBase.WriteXml(writer)
        writer.WriteEndElement()

        If Me.Oberflaeche Is Nothing = False Then
            writer.WriteStartElement("Oberflaeche")
            Me.Oberflaeche.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' Together with the Nothing check above, only set values are written; ProfilTyp below is
        ' always written, even when 0.
        If Me.Position <> Galnelio.Typ.Richtung.UNBEKANNT Then
            writer.WriteStartElement("Position")
            writer.WriteString(Me.Position.ToString())
            writer.WriteEndElement()
        End If


        '######################################################################################################
        '###########################################Eigenschaft################################################
        '######################################################################################################

        writer.WriteElementString("ProfilTyp", System.Xml.XmlConvert.ToString(Me.ProfilTyp))

    End Sub

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>Kopieren, wie Artikel.New(Artikel): die Felder dieser Klasse kommen mit CopyTo.</summary>
    Public Sub New(ByVal p_Profil As Profil)
        ' The parameterless constructor runs first; CopyTo with False then takes the CopySpezial
        ' path into the new object.
        MyClass.New()
        p_Profil.CopyTo(Me, False)
    End Sub

    ''' <summary>Neues Profil aus der Garleren-Artikeltabelle, mit Oberfläche, Lage und Typnummer (der Länge aus der Tabelle).</summary>
    Public Sub New(ByVal p_ArtNr As String, ByVal p_Bezeichnung As Galnelio.Datentypen.ArtikelText, ByVal p_Format As Galnelio.Datentypen.ArtikelText, ByVal p_Einheit As Galnelio.Typ.Unit, ByVal p_Hersteller As String, ByVal p_Lieferant As String, ByVal p_Einbauanleitung As String, ByVal p_Oberflaeche As Welvotia.Typ.GarlerenOberflaeche, ByVal p_Position As Galnelio.Typ.Richtung, ByVal p_ProfilTyp As Integer)
        MyBase.New(p_ArtNr, p_Bezeichnung, p_Format, p_Einheit, p_Hersteller, p_Lieferant, p_Einbauanleitung)
        Me.Oberflaeche = p_Oberflaeche
        Me.Position = p_Position
        Me.ProfilTyp = p_ProfilTyp
    End Sub

    Public Function Copy() As Profil
        ' Goes through the copy constructor, so a copy gets the same CopyTo(False) treatment.
        Return New Profil(Me)
    End Function

    ''' <summary>
    ''' onlyBaseClass selects between two ModPVscout helpers; which fields each one copies is
    ''' decided there.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)

        If onlyBaseClass = True Then
            Global.ModPVscout.CopySpezial2(Me, p_MelvaToArtikel, onlyBaseClass)
        Else
            Global.ModPVscout.CopySpezial(Me, p_MelvaToArtikel, onlyBaseClass, Nothing)
        End If

    End Sub


    ' Überladene Funtion zum Vergleich von zwei Objekten, siehe .NET Entwicklerhandbuch 26.1.3
    Public Overloads Shared Function Equals(ByVal p_objA As Profil, ByVal p_objB As Profil) As Boolean
        Dim profilA As Profil, profilB As Profil

        ' Dieselbe Instanz (oder beide Nothing) ist gleich -> true.
        ' Falls nur in A oder B nothing auftaucht, sind alle weiteren Vergleiche sinnlos
        If p_objA Is p_objB Then
            Return True
        ElseIf p_objA Is Nothing OrElse p_objB Is Nothing Then
            Return False
        End If

        ' Ist es der selbe Typ?
        If p_objA.GetType.Equals(p_objB.GetType) = False Then
            Return False
            '           '********** Ich glaube, das nachfolgende "If Not p_objA Is Artikel Then" ist nicht notwendig. **********
        ElseIf Not TypeOf p_objA Is Artikel Then '-> dieser Fall tritt niemals auf, da entweder Artikel oder Profil oder undefiniert
            Return True
        Else
            ' Cast auf den speziellen Typ
            profilA = p_objA
            profilB = p_objB
        End If

        ' Werte aus Artikel prüfen
        If p_objA.Artikelnummer <> p_objB.Artikelnummer Then
            Return False
        End If

        If p_objA.Hersteller <> p_objB.Hersteller Then
            Return False
        End If

        If Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) = False Then
            Return False
        End If

        If Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) = False Then
            Return False
        End If

        ' Images are unequal when exactly one is Nothing; two Nothing images count as equal, and
        ' two set images use the image's own Equals.
        If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then
            Return False
        ElseIf p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
            Return False
        ElseIf Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
            If p_objA.Image.Equals(p_objB.Image) = False Then
                Return False
            End If
        End If

        '####### Anfang Subklasse prüfen #######

        If profilA.Suchbegriff <> profilB.Suchbegriff Then
            Return False
        End If

        If profilA.Garleren <> profilB.Garleren Then
            Return False
        End If

        ' Equals aller Subklassen damit aufrufen, dann entfällt Lawine CType()
        If profilA.Oberflaeche <> profilB.Oberflaeche Then
            Return False
        End If

        If profilA.Position <> profilB.Position Then
            Return False
        End If

        ' Equals aller Werte, die in Profil anderst als in Artikel sind 
        If profilA.ProfilTyp = profilB.ProfilTyp Then

        Else
            Return False
        End If

        '####### Ende Subklasse prüfen #######

        Return True

    End Function

    Public Overloads Function Equals(ByVal p_obj As Profil) As Boolean
        ' Me is never Nothing, so passing Nothing always yields False from the shared method.
        Return Profil.Equals(Me, p_obj)
    End Function


    'Folgende Operatoren sind neu: ==,!=
    Public Overloads Shared Operator =(ByVal p_objA As Profil, ByVal p_objB As Profil) As Boolean
        ' The operators compare by value, not by reference, so two separate instances with equal
        ' fields give True.
        Return Profil.Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Profil, ByVal p_objB As Profil) As Boolean
        Return Not Profil.Equals(p_objA, p_objB)
    End Operator


#Region " Properties "


    Public Property Position() As Galnelio.Typ.Richtung
        Get
            Return m_Position
        End Get
        Set(ByVal value As Galnelio.Typ.Richtung)
            m_Position = value
        End Set
    End Property


    Public Property Oberflaeche() As Welvotia.Typ.GarlerenOberflaeche
        Get
            Return m_Oberflaeche
        End Get
        Set(ByVal value As Welvotia.Typ.GarlerenOberflaeche)
            m_Oberflaeche = value
        End Set
    End Property

    Public Property ProfilTyp() As Integer
        Get
            Return m_ProfilTyp
        End Get
        Set(ByVal value As Integer)
            m_ProfilTyp = value
        End Set
    End Property


#End Region

    Public Overrides Function getBeschreibung1() As String
        Dim xt As String
        Dim x_cText As String
        Dim x_cTyp As String

        ' Four slots: the base text, the side text, the type label and the type number.
        xt = "{0} {1} {2} {3}"
        x_cText = Galnelio.Sprache.Sprache.getText("58906")
        x_cTyp = ""

        ' Only LINKS and RECHTS produce side text; any other position leaves it empty, which
        ' leaves a double space between the first and third slots.
        Select Case Position
            Case Galnelio.Typ.Richtung.LINKS
                x_cTyp = Galnelio.Sprache.Sprache.getText("58703")
            Case Galnelio.Typ.Richtung.RECHTS
                x_cTyp = Galnelio.Sprache.Sprache.getText("58702")
        End Select

        ' For example, with RECHTS and ProfilTyp 3 the result is the texts for 58906, 58702 and
        ' 58902 followed by "3", each separated by one space.
        If Me.ProfilTyp > 0 Then
            Return String.Format(xt, x_cText, x_cTyp, Galnelio.Sprache.Sprache.getText("58902"), Me.ProfilTyp.ToString)
        Else
            ' With no type number the last two slots are empty, and Trim removes the resulting
            ' trailing spaces, so LINKS with type 0 gives only the 58906 and 58703 texts.
            Return String.Format(xt, x_cText, x_cTyp, "", "").Trim
        End If
    End Function


End Class
End Namespace
