Imports System.Xml

Namespace MiveTro.Artikel

    ''' <summary>
    ''' Roof hook fastener. It adds a static load table and the suitable roof coverings to the base
    ''' hook, with XML reading and writing, copying, comparison and classification by article
    ''' number.
    ''' </summary>
    Public Class Haken
        Inherits Galnelio.Artikel.Haken

        '-- Konstanten
        ''' <summary>Konstante fuer die XML-Serialisation: Ein Statikwertetabelle</summary>
        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"

        ''' <summary>XML-Serialisation: Geeignete Dacheindeckungen</summary>
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"

        ''' <summary>Konstante fuer die XML-Serialisation</summary>
        Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

#Region "Membervariablen"

        Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle

        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)

#End Region 'Membervariablen

        ' Wenn der Name des Befestigungsmittels geändert werden soll, dann hier oder in den Abgeleiteten Klassen abändern
        Function getBefestigungsmittelName() As String
            Return getBeschreibung1()
        End Function


#Region "Lese und Schreibmethoden"

        ''' <summary>
        ''' Lesen des Haken aus einem XML-Stream.
        ''' </summary>
        ''' <param name="p_reader">XML-Stream</param>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                'XML auslesen
                Select Case p_reader.IsEmptyElement
                    ' An empty element holds no data. ReadElementString only moves the reader past
                    ' it.
                    Case True
                        Dim sType As String = p_reader.ReadElementString()
                    Case Else
                        Dim sType As String = p_reader.LocalName
                        p_reader.ReadStartElement(sType)

                        ' Reads until the end tag with the same local name as the start tag.
                        ' Elements that ReadXmlSelect does not handle are consumed and dropped.
                        Do While Not ((p_reader.LocalName = sType) And (p_reader.NodeType = XmlNodeType.EndElement))
                            'Schleife: Elemente lesen, bis das akt. Element geschlossen ist
                            Select Case p_reader.NodeType
                                Case XmlNodeType.Element
                                    'Element verarbeiten
                                    If Not ReadXmlSelect(p_reader) Then
                                        'Wenn Element nicht verarbeitet wurde ...
                                        p_reader.Skip()
                                    End If
                                Case Else
                                    'Zeiger auf das naechste Element
                                    If Not p_reader.Read() Then Exit Sub
                            End Select
                        Loop
                        'endelement überspringen
                        p_reader.ReadEndElement()

                End Select

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Erledigt das eigentliche Lesen aus einem XML-Stream
        ''' </summary>
        ''' <param name="p_reader">XML-Stream</param>
        ''' <returns>TRUE: Element verarbeitet, FALSE: unbekanntes Element</returns>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName
                Case ""
                    Me.ReadXml(p_reader)

                Case ""
                    MyBase.ReadXml(p_reader)

                Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                    If Not p_reader.IsEmptyElement Then
                        GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
                        p_reader.Read()
                        ' Stops at the collection's own closing tag, at any other end element or
                        ' at the end of the stream. A new list replaces the previous coverings, so
                        ' entries read earlier are discarded.
                        Do Until p_reader.EOF OrElse p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement
                            'leere knoten überspringen
                            Do While String.IsNullOrEmpty(p_reader.LocalName) AndAlso p_reader.Read()
                            Loop

                            If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                                Dim dacheindeckung As New Galnelio.Typ.Dacheindeckung
                                dacheindeckung.ReadXml(p_reader)
                                GeeigneteDacheindeckungstypen.Add(dacheindeckung)
                            ElseIf Not p_reader.EOF AndAlso p_reader.NodeType <> XmlNodeType.EndElement Then
                                p_reader.Skip()
                            End If
                        Loop

                        ' The end tag is consumed only when it belongs to this collection, so the
                        ' caller's loop sees anything else.
                        If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                            p_reader.ReadEndElement()
                        End If
                    Else
                        ' An empty collection element leaves the current coverings unchanged
                        ' rather than clearing them.
                        p_reader.Read()
                    End If

                Case c_XML_ELEMENT_STATIKWERTETABELLE
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                    m_StatikWerteTabelle.ReadXml(p_reader)

                Case Else
                    ' Unknown names go to the base class, whose return value tells the caller
                    ' whether the element was consumed.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select
            Return True

        End Function

        ''' <summary>
        ''' Schreiben des Hakens in einen XML-Stream
        ''' </summary>
        ''' <param name="p_writer">XML-Stream</param>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Article data is written first, then the coverings, then the table. The reader
            ' accepts these elements in any order.
            MyBase.WriteXml(p_writer) '-- Artikel selbst

            ' A Nothing collection writes no element, and reading then leaves the property
            ' Nothing.
            If GeeigneteDacheindeckungstypen IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
                For Each dacheindeckung As Galnelio.Typ.Dacheindeckung In GeeigneteDacheindeckungstypen
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    dacheindeckung.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If

            If Not (m_StatikWerteTabelle Is Nothing) Then
                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If

        End Sub

#End Region 'Lese und Schreibmethoden


#Region "Konstruktor"

        Public Sub New()
            MyBase.new()
        End Sub

#End Region

#Region "Methodn"

        ''' <summary>
        ''' Vergleich zweier Hakens miteinander
        ''' </summary>
        ''' <param name="p_objA">Haken A</param>
        ''' <param name="p_objB">Haken B</param>
        Overloads Shared Function Equals(ByVal p_objA As Haken, _
                                         ByVal p_objB As Haken) As Boolean
            '-- nur eines der Objekte ist Nothing => nicht equals
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            '-- beide Nothing => equals
            If p_objA Is Nothing And p_objB Is Nothing Then Return True

            ' Equality covers only the base article fields and istEinSet. The static load table
            ' and the roof coverings are not compared.
            If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then Return False

            If p_objA.istEinSet <> p_objB.istEinSet Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Vergleich, ob übergebenes Objekt mit mir inhaltlich gleich ist
        ''' </summary>
        ''' <param name="p_obj">zu vergleichendes Objekt</param>
        Overloads Function Equals(ByVal p_obj As Haken) As Boolean
            ' Resolves to the Shared overload, so a Nothing argument returns False.
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Equals(objA, objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Not Equals(objA, objB)
        End Operator

        Overloads Function Copy() As Haken
            Dim kopie As Haken = New Haken

            kopie.UpdateDatum = Me.UpdateDatum
            kopie.Artikelnummer = Me.Artikelnummer
            kopie.Hersteller = Me.Hersteller
            kopie.Beschreibung1 = Me.Beschreibung1
            kopie.Einheit = Me.Einheit
            kopie.Image = Me.Image
            kopie.HerstellerID = Me.HerstellerID
            kopie.HerstellerWeb = Me.HerstellerWeb
            kopie.VersionsNummer = Me.VersionsNummer
            kopie.BestellNummer = Me.BestellNummer
            kopie.VersionsZusatzNummer = Me.VersionsZusatzNummer
            kopie.Preis = Me.Preis
            kopie.Beschreibung2 = Me.Beschreibung2
            kopie.Verpackungseinheit = Me.Verpackungseinheit
            kopie.IstEigenerArtikel = Me.IstEigenerArtikel


            ' The copy refers to the same table instance, which is only read. It gets its own list
            ' of roof coverings.
            kopie.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                kopie.m_GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If
            Return kopie
        End Function

#End Region

#Region "Properties"
        Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
            Get

                ' The table is loaded lazily from the embedded resources whenever the field is
                ' Nothing, has no Werte, or has zero Werte, so an empty table read from XML is
                ' also replaced.
                If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then

                    Dim resMgr As System.Resources.ResourceManager = My.Resources.ResourceManager
                    Dim tabelle As String = Artikelnummer

                    ' Article numbers that start with a digit get the "PV2" prefix to form the
                    ' resource key. For example, "268394" becomes "PV2268394".
                    If tabelle.Length > 0 AndAlso Char.IsNumber(tabelle(0)) Then
                        tabelle = String.Concat("PV2", tabelle)
                    End If

                    If tabelle.Length > 0 Then
                        ' The constant's text is replaced by "PV2" wherever it occurs in the key.
                        ' If no resource exists or it is empty, the field stays as it was and the
                        ' getter may return Nothing.
                        tabelle = tabelle.Replace(Galnelio.Statik.StatikWerteTabelle.c_ART_FALTUNGSNACHWEIS, "PV2")
                        Dim Inhalt As String = resMgr.GetString(tabelle)
                        If Not String.IsNullOrEmpty(Inhalt) Then
                            m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(Inhalt))
                        End If
                    End If

                End If
                Return m_StatikWerteTabelle
            End Get
            Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property

        Public Property GeeigneteDacheindeckungstypen() As ICollection(Of Galnelio.Typ.Dacheindeckung)
            Get
                Return m_GeeigneteDacheindeckungstypen
            End Get
            Set(ByVal Value As ICollection(Of Galnelio.Typ.Dacheindeckung))
                m_GeeigneteDacheindeckungstypen = Value
            End Set
        End Property

        ''' <summary>
        ''' Gibt TRUE zurück, wenn auf einem Befestigungsmittel über Zwischentülle nur horizontale Schienen möglich sind
        ''' (z.B. bei Kalzip WHF-Bauteilabstandhalter) 
        ''' </summary>
        ''' <value>ermittelter Wert</value>
        Public ReadOnly Property SchieneAufBfmNurHorizontal() As Boolean
            Get
                Dim artNr As String = Artikelnummer
                ' Exact string comparison, so article numbers with extra spaces or leading zeros
                ' do not match.
                If artNr = "273644" OrElse artNr = "273660" OrElse artNr = "273676" OrElse artNr = "273690" Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Ist für das Befestigungsmittel (Haken) eine direkte Befestigung auf der Dacheindeckung (z.B. Sprossenbefestigung) geeignet bzw. zugelassen?
        ''' </summary>
        ''' <returns><c>true</c> wenn Befestigung direkt auf Dacheindeckung möglich</returns>
        Public Function istBefestigungDirektAufDacheindeckung() As Boolean
            ' Always False for this class, regardless of the article.
            Return False
        End Function
        ''' <summary>
        ''' Prüft ob es sich bei dem Haken um einen Stockschaubenbolzen handelt
        ''' </summary>
        ''' <returns>true wenn es sich um eine Stockschraube handelt</returns>
        Public Overrides Function istStockSchraube() As Boolean
            If Artikelnummer = "268394" OrElse Artikelnummer = "268420" Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Prüft ob es sich bei dem Haken um einen Dachhaken handelt
        ''' </summary>
        ''' <returns>true wenn es sich um einen Dachhaken handelt</returns>
        Overrides Function istHaken() As Boolean

            ' Both numbers are also in the SchieneAufBfmNurHorizontal list.
            If Artikelnummer = "273660" OrElse Artikelnummer = "273644" Then
                Return True
            End If
            Return False
        End Function

#End Region 'Properties

    End Class

End Namespace
