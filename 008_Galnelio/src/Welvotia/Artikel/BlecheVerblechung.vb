' Extends Artikel with a surface, an ArtDerVerblechung kind and a sheet type number, and handles
' their XML form, copying, equality and display text. WriteXml writes the inherited fields inside
' a Base element, then Garleren_Oberflaeche, ArtDerVerblechung and Blechtyp. ReadXml walks the
' children of the outer element and hands each one to ReadXmlSelect, which reads these names
' itself and passes all others to the base class. The copy constructor starts from an empty
' instance and fills it through CopyTo. Equals, = and <> compare the inherited identity fields
' plus the three own fields, and getBeschreibung1 builds the description from text keys chosen by
' ArtDerVerblechung and BlechTyp.
#Region "Imports"

Imports Galnelio.Sprache.Sprache
Imports Galnelio.Interface.Dachzeichnung.IDachelement
Imports Galnelio.Typ
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung

#End Region

Namespace Welvotia.Artikel

    Partial Public Class BlecheVerblechung
        Inherits Artikel

#Region "XML"

        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

            Try

                Dim name As String

                ' An empty element is consumed whole, so every field keeps the value it had before
                ' the call.
                If p_reader.IsEmptyElement = True Then
                    p_reader.ReadElementString()

                Else
                    name = p_reader.LocalName

                    p_reader.ReadStartElement(name)

                    'workaround
                    'eigene Elemente abarbeiten und aus dem XmlReader entfernen
                    'die noch verbleibenden in core übergeben

                    Do Until p_reader.LocalName = name And p_reader.NodeType = System.Xml.XmlNodeType.EndElement

                        ' Child elements that ReadXmlSelect does not consume (it returns False)
                        ' are skipped one node at a time, and text, whitespace or comment nodes
                        ' are stepped over, so unknown content is ignored rather than failing the
                        ' read.
                        If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                            If Me.ReadXmlSelect(p_reader) = False Then p_reader.Read()
                        Else
                            ' At end of input the method returns without calling ReadEndElement,
                            ' so a truncated document ends the read quietly with whatever fields
                            ' were set so far.
                            If p_reader.Read = False Then Return
                        End If

                    Loop
                    p_reader.ReadEndElement()

                End If

            Catch ex As Exception
                ' The exception is rethrown unchanged, so callers see the original failure and
                ' stack.
                Throw
            End Try

        End Sub

        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Dim name As String

            name = p_reader.LocalName
            Select Case name
                ' The Base element goes through this class's ReadXml. It is read as a nested
                ' element whose children return here one by one and reach MyBase.ReadXmlSelect
                ' through Case Else, which restores the inherited fields.
                Case "Base"
                    Me.ReadXml(p_reader)

                Case "Garleren_Oberflaeche"
                    ' A fresh surface object is created before reading, so a surface from an
                    ' earlier read is replaced rather than merged. If the element is absent,
                    ' m_Oberflaeche keeps its current value.
                    Me.m_Oberflaeche = New Typ.GarlerenOberflaeche()
                    CType(Me.m_Oberflaeche, Base).ReadXml(p_reader)

                Case "ArtDerVerblechung"
                    ' An unknown kind name throws here; ReadXml passes it on to the caller and the
                    ' remaining elements are not read.
                    Me.m_ArtDerVerblechung = System.Enum.Parse(GetType(ArtDerVerblechung), p_reader.ReadElementString())

                Case "Blechtyp"
                    Me.m_BlechTyp = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                ' Returning the base result tells ReadXml whether the element was consumed or must
                ' be skipped.
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' Base must come first and stay the exact name ReadXmlSelect matches, or the inherited
            ' fields are not restored on reading.
            writer.WriteStartElement("Base")
            MyBase.WriteXml(writer)
            writer.WriteEndElement()

            'Neues Element "Garleren_Oberflaeche
            If Me.Oberflaeche IsNot Nothing Then
                writer.WriteStartElement("Garleren_Oberflaeche")
                CType(Me.Oberflaeche, Base).WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Art der Verblechung
            writer.WriteElementString("ArtDerVerblechung", Galnelio.Helper.[Enum].getEnumName(GetType(ArtDerVerblechung), Me.ArtDerVerblechung))

            ' XmlConvert gives a culture-independent number, for example 12 is written as "12".
            writer.WriteElementString("Blechtyp", System.Xml.XmlConvert.ToString(Me.BlechTyp))

        End Sub
#End Region

#Region "Properties"
        Private m_Oberflaeche As Typ.GarlerenOberflaeche
        Public Property Oberflaeche() As Typ.GarlerenOberflaeche
            Get
                Return m_Oberflaeche
            End Get
            Set(ByVal value As Typ.GarlerenOberflaeche)
                m_Oberflaeche = value
            End Set
        End Property

        Private m_ArtDerVerblechung As ArtDerVerblechung
        Public Property ArtDerVerblechung() As ArtDerVerblechung
            Get
                Return m_ArtDerVerblechung
            End Get
            Set(Value As ArtDerVerblechung)
                m_ArtDerVerblechung = Value
            End Set
        End Property

        Private m_BlechTyp As Integer
        Public Property BlechTyp() As Integer
            Get
                Return m_BlechTyp
            End Get
            Set(Value As Integer)
                m_BlechTyp = Value
            End Set
        End Property
#End Region

#Region " Kopie"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Kopieren, wie Artikel.New(Artikel): die Felder dieser Klasse kommen mit CopyTo.</summary>
        Public Sub New(ByVal p_BlecheVerblechung As BlecheVerblechung)
            ' MyClass.New runs this class's parameterless constructor, and then CopyTo with
            ' onlyBaseClass False fills it from the source through CopySpezial.
            MyClass.New()
            p_BlecheVerblechung.CopyTo(Me, False)
        End Sub

        ''' <summary>Neues Blech aus der Garleren-Artikeltabelle, mit Oberfläche, Art der Verblechung und Blechtyp (Nummer).</summary>
        Public Sub New(ByVal p_ArtNr As String, ByVal p_Bezeichnung As Galnelio.Datentypen.ArtikelText, ByVal p_Format As Galnelio.Datentypen.ArtikelText, ByVal p_Einheit As Unit, ByVal p_Hersteller As String, ByVal p_Lieferant As String, ByVal p_Einbauanleitung As String, ByVal p_Oberflaeche As Typ.GarlerenOberflaeche, ByVal p_ArtDerVerblechung As ArtDerVerblechung, ByVal p_Nummer As Integer)
            MyBase.New(p_ArtNr, p_Bezeichnung, p_Format, p_Einheit, p_Hersteller, p_Lieferant, p_Einbauanleitung)
            Me.Oberflaeche = p_Oberflaeche
            Me.ArtDerVerblechung = p_ArtDerVerblechung
            Me.BlechTyp = p_Nummer
        End Sub

        Public Function Copy() As BlecheVerblechung
            Return New BlecheVerblechung(Me)
        End Function

        ''' <summary>
        ''' With onlyBaseClass True the copy runs through CopySpezial2; otherwise it runs through
        ''' CopySpezial with Nothing as the last argument. In both cases this instance is the source
        ''' and p_MelvaToArtikel the target.
        ''' </summary>
        Public Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
            Dim l_Base As Object

            If onlyBaseClass = True Then
                l_Base = Me
                CopySpezial2(l_Base, p_MelvaToArtikel, onlyBaseClass)
            Else
                l_Base = Me
                CopySpezial(l_Base, p_MelvaToArtikel, onlyBaseClass, Nothing)
            End If

        End Sub
#End Region

#Region "Vergleich"
        'hier kein IEquatable, da über Base vererbt

        Public Overloads Shared Function Equals(ByVal p_objA As BlecheVerblechung, ByVal p_objB As BlecheVerblechung) As Boolean
            ' The same reference, or both Nothing, counts as equal before any null check.
            If p_objA Is p_objB Then Return True

            ' Wenn p_objA nicht existent ist, dann ist Wert False
            If p_objA Is Nothing Then Return False
            If p_objB Is Nothing Then Return False

            ' Objects of different runtime types are never equal, even when all compared fields
            ' match.
            If p_objA.GetType().Equals(p_objB.GetType()) = False Then Return False

            If TypeOf p_objA Is Artikel Then
                Dim l_objA As BlecheVerblechung = p_objA
                Dim l_objB As BlecheVerblechung = p_objB

                If p_objA.Artikelnummer <> p_objB.Artikelnummer Then Return False
                If p_objA.Hersteller <> p_objB.Hersteller Then Return False
                If Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) = False Then Return False
                If Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) = False Then Return False

                ' These two checks make an image on only one side unequal. Two missing images
                ' count as equal, and only two present images are compared with Equals.
                If p_objA.Image IsNot Nothing = True And p_objB.Image IsNot Nothing = False Then Return False
                If p_objA.Image IsNot Nothing = False And p_objB.Image IsNot Nothing = True Then Return False

                If p_objA.Image IsNot Nothing = True And p_objB.Image IsNot Nothing = True Then
                    If p_objA.Image.Equals(p_objB.Image) = False Then Return False
                End If

                If l_objA.Suchbegriff <> l_objB.Suchbegriff Then Return False
                If l_objA.Garleren <> l_objB.Garleren Then Return False
                ' The surfaces are compared through the Base <> operator, not by reference.
                If CType(l_objA.Oberflaeche, Base) <> CType(l_objB.Oberflaeche, Base) Then Return False
                If l_objA.ArtDerVerblechung <> l_objB.ArtDerVerblechung Then Return False
                If l_objA.BlechTyp <> l_objB.BlechTyp Then Return False

                Return True
            End If

            Return True

        End Function

        ''' <summary>
        ''' The instance form and both operators all route to the shared Equals, so the rules above
        ''' hold for each of them.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As BlecheVerblechung) As Boolean

            Return BlecheVerblechung.Equals(Me, p_obj)

        End Function

        Public Overloads Shared Operator =(ByVal p_objA As BlecheVerblechung, ByVal p_objB As BlecheVerblechung) As Boolean
            Return BlecheVerblechung.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As BlecheVerblechung, ByVal p_objB As BlecheVerblechung) As Boolean
            Return Not BlecheVerblechung.Equals(p_objA, p_objB)
        End Operator

#End Region

#Region "Text"
        Public Overrides Function getBeschreibung1() As String
            Dim l_text As String
            Dim l_text_translate As String
            Dim l_oberflaeche As String
            Dim l_artderverblechung As String
            Dim l_format As String
            Dim l_formatBlech As String

            ' Kinds 3 and 4 take a short two-part text: key 186002 followed by the text for 186006
            ' or 186301. BlechTyp plays no part here.
            If Me.ArtDerVerblechung = CType(3, ArtDerVerblechung) OrElse Me.ArtDerVerblechung = CType(4, ArtDerVerblechung) Then

                l_format = "{0} {1}"
                l_text = getText("186002")
                l_oberflaeche = ""

                Select Case Me.ArtDerVerblechung
                    Case CType(3, ArtDerVerblechung)
                        l_oberflaeche = getText("186006")
                    Case CType(4, ArtDerVerblechung)
                        l_oberflaeche = getText("186301")
                End Select

                Return String.Format(l_format, l_text, l_oberflaeche)

            End If

            l_formatBlech = "{0} {1} {2} {3}"
            l_text_translate = ""
            l_artderverblechung = ""

            ' Kinds 0, 1, 2, 5 and 6 each set a leading text and a kind text. Any other value
            ' leaves both empty, which can give an empty or blank description.
            Select Case Me.ArtDerVerblechung

                Case CType(0, ArtDerVerblechung)
                    l_text_translate = getText("186000")
                    l_artderverblechung = getText("186300")

                Case CType(1, ArtDerVerblechung)
                    l_text_translate = getText("186000")
                    l_artderverblechung = getText("186008")

                Case CType(2, ArtDerVerblechung)
                    l_artderverblechung = getText("186003")
                    l_text_translate = getText("186000")

                Case CType(5, ArtDerVerblechung)
                    l_text_translate = getText("186002")
                    l_artderverblechung = getText("186300")

                Case CType(6, ArtDerVerblechung)
                    l_text_translate = getText("186002")
                    l_artderverblechung = getText("186008")

            End Select

            ' A positive BlechTyp appends the text for key 186010 and the number, for example
            ' BlechTyp 3 gives "<lead> <kind> <186010 text> 3". Zero or a negative number formats
            ' "<lead> <kind>  " and Trim removes the trailing spaces.
            If Me.BlechTyp > 0 Then
                Return String.Format(l_formatBlech, l_text_translate, l_artderverblechung, getText("186010"), Me.BlechTyp.ToString())
            Else
                Return String.Format(l_formatBlech, l_text_translate, l_artderverblechung, "", "").Trim()
            End If

        End Function

#End Region

        ' Aus den Aufrufern (GarleRen-Datenbank): die Art der Verblechung als Artikeltyp.
        Public ReadOnly Property ArtikelTyp As ArtDerVerblechung
            Get
                ' Returns the same value as ArtDerVerblechung, with no copy or conversion.
                Return Me.ArtDerVerblechung
            End Get
        End Property

        ' Aus den Aufrufern: Zuschnitt-Materialnummer und -Oberflächen des Blechs, gehalten wie gesetzt.
        Public Property ZuschnittMatnrPKT As String = ""
        ''' <summary>
        ''' Both properties start as empty strings. Neither WriteXml nor Equals touches them, so
        ''' they are not written to XML and do not affect equality.
        ''' </summary>
        Public Property ZuschnittOberflaechenPKT As String = ""

    End Class
End Namespace
