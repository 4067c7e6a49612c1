' Describes one rail type by its static-load table, its mounting kinds, its article name,
' cable-duct flag, designation and icon resource name, and supports value comparison, cloning and
' XML round-tripping. The designation does two jobs: it is the resource key from which the static
' table is loaded on demand, and it decides the istDCQ and istAnbindung checks.
' getArtNrPassendeSchiene compares an instance by value with rail types fetched from the LANNELIA
' database to pick an article number. WriteXml emits child elements that ReadXMLSelect reads back
' one at a time, and the element names in both must stay identical.
Imports Galnelio.Interface.Artikel
Imports Galnelio.Datentypen

Namespace LANNELIA.Typ


    Partial Public Class Schienentyp
        Inherits Galnelio.BasisKlasse
        'Kapselt die Schienentypen (Basisschiene, Modultraegerschiene) 
        'sowie Sammelfunktionen auf die Properties

#Region "Instanzvariablen"

#Region "XML-Konstanten"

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
        ''' Designation values. istDCQ and istAnbindung test Bezeichnung against the same text, and
        ''' getArtNrPassendeSchiene uses these strings as database lookup keys.
        ''' </summary>
        Public Const AluschieneDCQ As String = "AluschieneDCQ"


        Public Const AluschieneAnbindung As String = "AluschieneAnbindung"


        ''' <summary>
        ''' Tabelle mit Wert von Statik (Auflast zu Gurtabstand)
        ''' </summary>
        Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
        ''' <summary>
        ''' Tabelle mit Wert von Statik (Auflast zu Gurtabstand)
        ''' </summary>
        Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
            Get
                ' Lazy load: a missing table, or one with no values, is rebuilt from the string
                ' resource whose name equals Bezeichnung. A resource with that exact name must
                ' therefore exist whenever the table is read before one is set or deserialized.
                If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                    Dim rm As System.Resources.ResourceManager = My.Resources.ResourceManager
                    Dim resourceName As String = Me.Bezeichnung
                    ' The parsed table is cached in the field, so later reads skip the resource
                    ' lookup while Werte stays non-empty.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New IO.StringReader(rm.GetString(resourceName)))
                End If
                Return m_StatikWerteTabelle
            End Get
            Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property


        ''' <summary>
        ''' Liste mit Arten von Modulbefestigung, z.B. Attika, Winkel für Schloss, Kleiner Winkel, Grosser Winkel, Anbindung, Beidseitig, Einseitig, Suedausrichtung, Ostwest
        ''' </summary>
        ''' <remarks>
        ''' Enthaelt Winkelbefestigung und Anbindung
        ''' </remarks>
        Private m_Arten As List(Of Galnelio.Typ.Profilart)

        ''' <summary>
        ''' Liste mit Arten von Modulbefestigung, z.B. Attika, Winkel für Schloss, Kleiner Winkel, Grosser Winkel, Anbindung, Beidseitig, Einseitig, Suedausrichtung, Ostwest
        ''' </summary>
        Public Property Arten() As List(Of Galnelio.Typ.Profilart)
            Get
                Return m_Arten
            End Get
            Set(ByVal value As List(Of Galnelio.Typ.Profilart))
                m_Arten = value
            End Set
        End Property

        ''' <summary>
        ''' Name des Aluprofils
        ''' </summary>
        Private m_Name As IArtikelText

        ''' <summary>
        ''' Name des Aluprofils
        ''' </summary>
        Public Property Name() As IArtikelText
            Get
                Return m_Name
            End Get
            Set(ByVal value As IArtikelText)
                m_Name = value
            End Set
        End Property


        ''' <summary>
        ''' Kabelkanal?
        ''' </summary>
        Private m_Kabelkanal As Boolean

        ''' <summary>
        ''' Kabelkanal?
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
        ''' Bezeichnung
        ''' </summary>
        Private m_Bezeichnung As String

        ''' <summary>
        ''' Bezeichnung
        ''' </summary>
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


        ''' <summary>
        ''' Compares Bezeichnung with the literal text of AluschieneDCQ; the comparison is
        ''' case-sensitive, and a Nothing designation yields False.
        ''' </summary>
        Public ReadOnly Property istDCQ() As Boolean
            Get
                If Me.Bezeichnung = "AluschieneDCQ" Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same case-sensitive test as istDCQ, against the AluschieneAnbindung text.
        ''' </summary>
        Public ReadOnly Property istAnbindung() As Boolean
            Get
                If Me.Bezeichnung = "AluschieneAnbindung" Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

#Region "Konstruktor"


        ''' <summary>
        ''' Takes every member at once; the static table goes into the field unchanged, so the
        ''' property getter only loads from resources if this argument is Nothing or empty.
        ''' </summary>
        Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
            m_StatikWerteTabelle = p_Spannweitentabelle
            m_Arten = p_Arten
            m_Name = p_Name
            m_Kabelkanal = p_Kabelkanal
            m_Bezeichnung = p_Bezeichnung
            ' The ".bmp" suffix is added only here, for example "Icon" becomes "Icon.bmp". The
            ' copy constructor and ReadXMLSelect take the stored value as it stands, so a
            ' serialized name is not suffixed twice on reading.
            m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".bmp"
        End Sub

        ''' <summary>
        ''' Konstruktor für die Deserialisierung
        ''' </summary>
        Public Sub New()
            ' Leaves every field at its default, for ReadXMLSelect to fill from XML.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Clone)
        ''' </summary>
        Public Sub New(ByVal p_Schienentyp As Schienentyp)
            MyBase.New()
            ' The static table and the name are shared by reference with the source, while Arten
            ' gets a new list, so adding or removing kinds on the copy leaves the source list
            ' unchanged.
            Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
            If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
            Me.m_Name = p_Schienentyp.m_Name
            Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
            Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
            Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
        End Sub

#End Region

        Public Function getArtNrPassendeSchiene() As String
            Dim RetVal As String
            ' Delegates to the shared overload with this instance.
            RetVal = Schienentyp.getArtNrPassendeSchiene(Me)
            Return RetVal
        End Function

        ''' <summary>
        ''' Returns an empty string for Nothing or when no known rail type matches. Each branch uses
        ''' the = operator, which compares by value through the shared Equals, so a clone or a
        ''' deserialized copy matches as well as the database instance itself.
        ''' </summary>
        Public Shared Function getArtNrPassendeSchiene(ByVal p_SchieneTyp As Schienentyp) As String
            If p_SchieneTyp Is Nothing Then
                Return String.Empty
            ElseIf p_SchieneTyp = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp(Schienentyp.AluschieneDCQ) Then
                Return "5000129"
            ElseIf p_SchieneTyp = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("<Schienentyp>") Then
                Return "<ArtNr>"
            ElseIf p_SchieneTyp = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp(Schienentyp.AluschieneAnbindung) Then
                Return "5000103"
            End If

            Return String.Empty
        End Function
#Region "Xml"

        ''' <summary>
        ''' Reads a single child element, dispatching on the reader's LocalName, so the reader must
        ''' stand on that element's start tag. Returns True when the element was consumed here;
        ''' unknown names go to the base class, whose result is returned.
        ''' </summary>
        Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
            'Typenabhängige Eigenschaften einlesen
            Dim elementName As String
            Const EM_KABELKANAL As String = "Kabelkanal"
            Const EM_SPANNWEITENTABELLE As String = "StatikWerteTabelle"
            Const EM_NAME As String = "Name"

            Const EM_NAME_WERTE_ICON As String = "NameResourceStreamIcon"
            Dim A As Galnelio.Typ.Profilart

            elementName = reader.LocalName

            Select Case elementName
                Case EM_SPANNWEITENTABELLE
                    ' A new table is created before reading, so the result replaces any earlier or
                    ' lazily loaded table.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                    m_StatikWerteTabelle.ReadXml(reader)

                Case c_XML_ELEMENT_LISTE_ARTEN
                    m_Arten = New List(Of Galnelio.Typ.Profilart)
                    ' The read moves off the Arten start tag, and MoveToContent skips any whitespace
                    ' before the first child. The loop then runs until the Arten end tag.
                    reader.Read()
                    reader.MoveToContent()
                    ' Runs until the Arten end tag; every Art element is consumed whole by
                    ' ReadElementString, and nameless nodes such as text are skipped one at a
                    ' time.
                    Do While reader.NodeType <> Xml.XmlNodeType.EndElement
                        If reader.LocalName = c_XML_ELEMENT_ART Then
                            ' WriteXml stores each kind as its integer, and Enum.Parse accepts
                            ' numeric text as well as member names, so "<Art>3</Art>" becomes the
                            ' Profilart member with value 3.
                            A = CType(System.Enum.Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString), Galnelio.Typ.Profilart)
                            Arten.Add(A)
                        ElseIf reader.LocalName.Equals(String.Empty) Then
                            reader.Read()
                        End If
                    Loop
                    ' Consumes the Arten end tag, leaving the reader on the next sibling.
                    reader.Read()

                Case EM_NAME
                    m_Name = New Galnelio.Datentypen.ArtikelText
                    ' The reader is passed on still on the Name start tag, matching the wrapper
                    ' element that WriteXml writes around the article text.
                    CType(m_Name, System.Xml.Serialization.IXmlSerializable).ReadXml(reader)

                Case EM_KABELKANAL
                    ' XmlConvert reads "true"/"false" (and "1"/"0"), which covers the text that
                    ' WriteXml produces for this flag.
                    m_Kabelkanal = System.Xml.XmlConvert.ToBoolean(reader.ReadElementString)

                Case c_XML_ELEMENT_BEZEICHNUNG
                    m_Bezeichnung = reader.ReadElementString

                Case EM_NAME_WERTE_ICON
                    m_NameResourceStreamIcon = reader.ReadElementString

                Case Else
                    Return MyBase.ReadXMLSelect(reader)
            End Select

            Return True

        End Function

        ''' <summary>
        ''' Writes the base class's data first, then this class's children. The table, Arten and
        ''' Name are left out when they are Nothing (Arten also when empty), so a reread object
        ''' keeps Arten as Nothing instead of an empty list. Kabelkanal, Bezeichnung and the icon
        ''' name are always written.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            'Typenabhängige Eigenschaften schreiben
            Const EM_KABELKANAL As String = "Kabelkanal"
            Const EM_SPANNWEITENTABELLE As String = "StatikWerteTabelle"

            Const EM_NAME_WERTE_ICON As String = "NameResourceStreamIcon"

            MyBase.WriteXml(writer)

            If Me.m_StatikWerteTabelle IsNot Nothing Then
                writer.WriteStartElement(EM_SPANNWEITENTABELLE)
                Me.m_StatikWerteTabelle.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Arten IsNot Nothing AndAlso Me.Arten.Count > 0 Then
                writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
                For Each A As Galnelio.Typ.Profilart In Me.Arten
                    ' Kinds are written as integers, not names, so they stay readable even if enum
                    ' members are renamed, but not if their values change.
                    writer.WriteElementString(c_XML_ELEMENT_ART, System.Xml.XmlConvert.ToString(CInt(A)))
                Next
                writer.WriteEndElement()
            End If

            If Me.m_Name IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_NAME)
                CType(Me.m_Name, System.Xml.Serialization.IXmlSerializable).WriteXml(writer)
                writer.WriteEndElement()
            End If

            writer.WriteElementString(EM_KABELKANAL, System.Xml.XmlConvert.ToString(Me.m_Kabelkanal))

            writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)

            writer.WriteElementString(EM_NAME_WERTE_ICON, m_NameResourceStreamIcon)
        End Sub
        Public Overrides Function ToString() As String
            ' Shows the article text of Name, which must therefore be set.
            Return m_Name.getArtikelText
        End Function

#End Region

#Region "IComparable"

        ''' <summary>
        ''' Value comparison: the base class check must pass first, and two Nothing arguments are
        ''' then equal. Arten must match in count and order, so [A, B] and [B, A] differ. Name is
        ''' compared through ArtikelText.Equals, and Kabelkanal, Bezeichnung and the icon name must
        ''' be identical. The static table takes no part in the comparison.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If Not Galnelio.BasisKlasse.Equals(p1, p2) Then Return False
            If p1 Is Nothing AndAlso p2 Is Nothing Then Return True
            If Not TypeOf (p1) Is Schienentyp Then Return False

            Dim p1_ As Schienentyp = CType(p1, Schienentyp)
            Dim p2_ As Schienentyp = CType(p2, Schienentyp)

            'Arten
            If p1_.Arten Is Nothing AndAlso p2_.Arten IsNot Nothing Then Return False
            If p1_.Arten IsNot Nothing AndAlso p2_.Arten Is Nothing Then Return False
            If p1_.Arten IsNot Nothing AndAlso p2_.Arten IsNot Nothing Then
                If p1_.Arten.Count <> p2_.Arten.Count Then Return False
                If p1_.Arten.Count > 0 Then
                    For I1 As Integer = 0 To p1_.Arten.Count - 1
                        If p1_.Arten(I1) <> p2_.Arten(I1) Then
                            Return False
                        End If

                    Next

                End If
            End If

            'Name
            If p1_.m_Name Is Nothing AndAlso p2_.m_Name IsNot Nothing Then Return False
            If p1_.m_Name IsNot Nothing AndAlso p2_.m_Name Is Nothing Then Return False
            ' Reached only when both names are set, or both are Nothing, which the two lines
            ' before guarantee.
            If p1_.m_Name IsNot Nothing AndAlso Not Galnelio.Datentypen.ArtikelText.Equals(p1_.Name, p2_.Name) Then Return False

            'Kabelkanal
            If p1_.m_Kabelkanal <> p2_.m_Kabelkanal Then Return False

            'Bezeichnung
            If Not String.Equals(p1_.m_Bezeichnung, p2_.m_Bezeichnung) Then Return False
            ' The stored icon name already carries any suffix added by the constructor, so "Icon"
            ' passed to one constructor equals "Icon.bmp" read from XML.
            If Not p1_.m_NameResourceStreamIcon = p2_.m_NameResourceStreamIcon Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Overloads Function Equals(ByVal p As Object) As Boolean
            ' Routes the instance override to the shared comparison, so both give the same answer.
            Return Schienentyp.Equals(Me, p)
        End Function

        Public Overrides Function Clone() As Object
            ' Goes through the copy constructor, so the clone shares the static table and name but
            ' owns its own Arten list.
            Return New Schienentyp(Me)
        End Function
        ''' <summary>
        ''' The = operator compares by value, not by reference; getArtNrPassendeSchiene relies on
        ''' this.
        ''' </summary>
        Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
            Return Schienentyp.Equals(p_left, p_right)
        End Operator

        ''' <summary>
        ''' Defined as the exact negation of =, so the two operators never disagree.
        ''' </summary>
        Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
            Return Not Schienentyp.Equals(p_left, p_right)
        End Operator

#End Region

    End Class

End Namespace
