' Models a roof hook article that adds a load table and a list of suitable roof coverings to the
' base article, and classifies the hook from its article number. ReadXml walks the child elements
' of its own element and hands each one to ReadXmlSelect, which fills the table or the coverings
' list or passes the element on to the base class. WriteXml writes the base content and then the
' two optional elements under the same names the reader expects. The load table is cached in a
' field. The indexed property fills that cache from the application resources, using a key built
' from the article number and, for some TR-Fix articles, the material. The classification methods
' compare the article number as a string.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Helper
Imports Galnelio.Artikel
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports System.Xml
Imports System.Drawing
Imports Galnelio.Interface
Imports Galnelio.Interface.Artikel

Namespace Zenlalio.Artikel

    Public Class Haken
        Inherits Galnelio.Artikel.Haken

        ''' <summary>
        ''' Element names shared by WriteXml and ReadXmlSelect, so a written hook can be read back.
        ''' </summary>
        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE = "StatikWerteTabelle"
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN = "GeeigneteDacheindeckungstypen"
        Protected Const c_XML_ELEMENT_DACHEINDECKUNG = "Dacheindeckung"
        ''' <summary>
        ''' Cached load table, filled by XML reading, the property setter, Copy or a resource
        ''' lookup.
        ''' </summary>
        Private m_StatikWerteTabelle As StatikWerteTabelle
        ''' <summary>
        ''' Material the cached table was loaded for; Nothing when the table did not come from a
        ''' resource lookup.
        ''' </summary>
        Private m_StatikWerteMaterialart As Materialart
        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)

        ''' <summary>
        ''' Returns the base Beschreibung1; ToString uses it for articles that are not TR-Fix.
        ''' </summary>
        Public Function getBefestigungsmittelName() As String
            Return MyBase.getBeschreibung1()
        End Function

#Region " Serialisation"

        ''' <summary>
        ''' Any exception while reading is passed on to the caller; a failed read leaves the object partly
        ''' filled.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' A self-closing element has no children, so it is consumed and no field changes.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                Dim sLocalName As String = p_reader.LocalName()
                p_reader.ReadStartElement(sLocalName)
                ' The loop runs until the reader reaches the closing tag of the element it started
                ' on; nested children with other names do not stop it.
                Do While Not (p_reader.LocalName = sLocalName And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' Skip moves past the whole unhandled subtree, so the loop always makes
                        ' progress.
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Return
                    End If
                Loop
                p_reader.ReadEndElement() 'Das ist die EndElement "sLocalName" welche vom letzten Lesezugriff übrig geblieben ist.

            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim sLocalName As String = p_reader.LocalName()

            Select Case sLocalName
                Case ""
                    ReadXml(p_reader)
                    Return (True)
                Case ""
                    MyBase.ReadXml(p_reader)
                    Return (True)
                Case c_XML_ELEMENT_STATIKWERTETABELLE
                    m_StatikWerteTabelle = New StatikWerteTabelle
                    m_StatikWerteTabelle.ReadXml(p_reader)
                    Return (True)
                Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                    ' A self-closing container is stepped over and leaves any existing collection
                    ' as it is; it is not cleared.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        ' A non-empty container replaces any earlier collection with a new list.
                        GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)
                        p_reader.Read()
                        ' The loop stops at the first end element or at a node carrying the
                        ' container's name.
                        Do While Not p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType <> XmlNodeType.EndElement
                            ' Steps over nodes without a local name, such as text and whitespace,
                            ' so the name test below sees an element or an end tag.
                            Do While String.IsNullOrEmpty(p_reader.LocalName())
                                p_reader.Read()
                            Loop
                            If p_reader.LocalName() = c_XML_ELEMENT_DACHEINDECKUNG Then
                                Dim di As New Dacheindeckung
                                ' Each covering reads itself starting from its own Dacheindeckung
                                ' start element.
                                di.ReadXml(p_reader)
                                GeeigneteDacheindeckungstypen.Add(di)
                            ElseIf p_reader.NodeType = XmlNodeType.Element Then
                                p_reader.Skip()
                            End If
                        Loop
                        ' The container's closing tag is consumed only when the reader is actually
                        ' on it.
                        If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                            p_reader.ReadEndElement() 'Das ist die EndElement "GeeigneteDacheindeckung" welche vom letzten Lesezugriff übrig geblieben ist.
                        End If
                    End If
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select
            ' Both container branches end here and report the element as handled.
            Return (True)
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)

            ' A Nothing collection writes nothing. An empty list is written as an element with no
            ' children, which XmlWriter closes with a short end tag, so reading it back leaves the
            ' collection unchanged rather than creating an empty list.
            If GeeigneteDacheindeckungstypen IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
                For Each di As Dacheindeckung In GeeigneteDacheindeckungstypen
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    di.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If

            ' The table is written last; ReadXmlSelect dispatches by element name, so it does not
            ' depend on this order.
            If m_StatikWerteTabelle IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If

        End Sub

#End Region


#Region " Constructor "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " Equals & Co "
        ''' <summary>
        ''' Determines whether two object instances are equal. The objects are equal if the
        ''' public properties of A match the corresponding public properties of B.
        ''' </summary>
        ''' <param name="p_objA">The first object</param>
        ''' <param name="p_objB">The second object</param>
        ''' <returns>
        ''' True if the object instances are equal, False otherwise.
        ''' </returns>
        Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
            ' The null cases are settled first, so the member accesses further down never see
            ' Nothing. The coverings list and the material are not part of the comparison.
            If p_objA Is Nothing And p_objB IsNot Nothing Then
                Return (False)
            ElseIf p_objA IsNot Nothing And p_objB Is Nothing Then
                Return (False)
            ElseIf p_objA Is Nothing And p_objB Is Nothing Then
                Return (True)
            ElseIf Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
                Return (False)
            ElseIf p_objA.istEinSet <> p_objB.istEinSet Then
                Return (False)
            ElseIf Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then
                Return (False)
            Else
                Return (True)
            End If
        End Function

        ''' <summary>
        ''' Determines whether two object instances are equal. The objects are equal if the
        ''' public properties of A match the corresponding public properties of B.
        ''' </summary>
        ''' <param name="p_obj">The object to compare with.</param>
        ''' <returns>
        ''' True if the object instances are equal, False otherwise.
        ''' </returns>
        Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
            Return (Haken.Equals(Me, p_obj))
        End Function
        ''' <summary>
        ''' Determines whether two object instances are equal. The objects are equal if the
        ''' public properties are the same.
        ''' </summary>
        ''' <param name="objA">The first object.</param>
        ''' <param name="objB">The second object.</param>
        ''' <returns>
        ''' True if the object instances are equal, False otherwise.
        ''' </returns>
        Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            ' The operators go through the shared Equals, so comparing two Nothing values gives
            ' True without dereferencing either.
            Return (Haken.Equals(objA, objB))
        End Operator

        Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return (Not Haken.Equals(objA, objB))
        End Operator
#End Region

        ''' <summary>
        ''' Copies the base article fields and the load table. The table is shared by reference, so
        ''' changes made through one instance show in the other. The suitable roof coverings are
        ''' copied into a new list.
        ''' </summary>
        Public Overloads Function Copy() As Haken
            Dim newHaken As New Haken

            newHaken.UpdateDatum = Me.UpdateDatum
            newHaken.Artikelnummer = Me.Artikelnummer
            newHaken.Hersteller = Me.Hersteller
            newHaken.Beschreibung1 = Me.Beschreibung1
            newHaken.Einheit = Me.Einheit
            newHaken.Image = Me.Image

            With newHaken
                .HerstellerID = Me.HerstellerID
                .HerstellerWeb = Me.HerstellerWeb
                .VersionsNummer = Me.VersionsNummer
                .BestellNummer = Me.BestellNummer
                .VersionsZusatzNummer = Me.VersionsZusatzNummer
                .Preis = Me.Preis
                .Beschreibung2 = Me.Beschreibung2
                .Verpackungseinheit = Me.Verpackungseinheit
                .IstEigenerArtikel = Me.IstEigenerArtikel
            End With

            ' Fields are copied directly, so copying never triggers a resource lookup, and the
            ' table stays paired with the material it was loaded for.
            newHaken.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            newHaken.m_StatikWerteMaterialart = Me.m_StatikWerteMaterialart
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                newHaken.m_GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If
            Return newHaken
        End Function

#Region "Properties"

        ''' <summary>
        ''' The material only matters while no table is cached. Once a table is loaded, later calls
        ''' return it, except that a TR-Fix table with sheet-metal screw loaded from the resources is
        ''' loaded again when another material is passed.
        ''' </summary>
        Default Public Overloads Property StatikWerteTabelle(ByVal p_MaterialArt As Materialart) As StatikWerteTabelle
            Get
                ' A reload happens when no usable table is cached, or when a TR-Fix table with
                ' sheet-metal screw was loaded for a different material than the one passed.
                If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 _
                    OrElse (m_StatikWerteMaterialart IsNot Nothing AndAlso istTRFixMitBlechSchraube() AndAlso m_StatikWerteMaterialart <> p_MaterialArt) Then
                    Dim rm As Resources.ResourceManager = My.Resources.Resources.ResourceManager
                    ' The resource key starts from the article number; only TR-Fix articles with
                    ' sheet-metal screw get a material suffix.
                    Dim resKey As String = "" & Me.Artikelnummer

                    ' Example: article 95082225 with Aluminium gives key "95082225FWT", and with
                    ' Stahl it gives "95082225W". For 95084430 the key is just the number, and the
                    ' material is ignored once a table is cached.
                    If istTRFixMitBlechSchraube() AndAlso p_MaterialArt = Materialart.Aluminium Then
                        resKey += "FWT"
                    ElseIf istTRFixMitBlechSchraube() AndAlso p_MaterialArt = Materialart.Stahl Then
                        resKey += "W"
                    End If
                    resKey = resKey.Replace("", "")
                    Dim temp As String = rm.GetString(resKey)
                    ' If no resource text is found, the cache and the material stay as they were,
                    ' and whatever is cached is returned, which may be Nothing.
                    If String.IsNullOrEmpty(temp) Then Return (m_StatikWerteTabelle)
                    ' The resource text is parsed into a new table, and the material is recorded
                    ' so later calls with the same material reuse it.
                    m_StatikWerteTabelle = New StatikWerteTabelle(New System.IO.StringReader(temp))
                    m_StatikWerteMaterialart = p_MaterialArt
                End If
                Return (m_StatikWerteTabelle)
            End Get
            Set(ByVal value As StatikWerteTabelle)
                m_StatikWerteTabelle = value
                ' Clearing the material means an assigned table is never replaced because of a
                ' material mismatch; it is replaced only if its Werte are Nothing or empty.
                m_StatikWerteMaterialart = Nothing
            End Set
        End Property

        Public Property GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)
            Get
                Return m_GeeigneteDacheindeckungstypen
            End Get
            Set(ByVal value As ICollection(Of Dacheindeckung))
                m_GeeigneteDacheindeckungstypen = value
            End Set
        End Property

#End Region

#Region "Methods"

        Public Overrides Function ToString() As String
            ' TR-Fix articles show Beschreibung2; all others show Beschreibung1.
            If Me.istTRFix Then Return (Me.getBeschreibung2)
            Return (getBefestigungsmittelName())
        End Function

        ''' <summary>
        ''' True if the article number falls in any one of the three stud-screw ranges below.
        ''' </summary>
        Public Overrides Function istStockSchraube() As Boolean
            If istStockschraubeBeHolz() Then Return True
            If istStockschraubeKA2Hv() Then Return True
            If istStockschraubeBeStahl() Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Inclusive string comparison on the article number: "91044820" lies between "91044800"
        ''' and "91044840" and gives True, while "91044841" gives False.
        ''' </summary>
        Public Function istStockschraubeKA2Hv() As Boolean
            Dim S As String
            S = Me.Artikelnummer
            If S > "91044840" Then Return (False)
            If S < "91044800" Then Return (False)
            Return (True)
        End Function

        Public Function istStockschraubeBeStahl() As Boolean
            Dim S As String
            S = Me.Artikelnummer
            If S > "95044840" Then Return (False)
            If S < "95044800" Then Return (False)
            Return (True)
        End Function

        Public Function istStockschraubeBeHolz() As Boolean
            Dim S As String
            S = Me.Artikelnummer
            If S > "93144840" Then Return (False)
            If S < "93144800" Then Return (False)
            Return (True)
        End Function

        ''' <summary>
        ''' Matches two article numbers. 90982225 also counts as TR-Fix S, so both checks can be
        ''' true for one article.
        ''' </summary>
        Public Function istTRFixMitBlechSchraube() As Boolean
            Dim S As String
            S = Me.Artikelnummer
            If S = "95082225" Then Return (True)
            If S = "90982225" Then Return (True)
            Return (False)
        End Function

        Public Function istTRFixS() As Boolean
            Dim S As String
            S = Me.Artikelnummer
            If S = "91082225" Then Return (True)
            If S = "90982225" Then Return (True)
            Return (False)
        End Function

        ''' <summary>
        ''' True for every article number outside the S pair, including articles for which istTRFix
        ''' is False.
        ''' </summary>
        Public Function istTRFixL() As Boolean
            Return (Not (istTRFixS()))
        End Function
        ''' <summary>
        ''' The four numbers include every number matched by istTRFixMitBlechSchraube and istTRFixS,
        ''' plus 95084430.
        ''' </summary>
        Public Function istTRFix() As Boolean
            Dim S As String

            S = Me.Artikelnummer
            If S = "95082225" Then Return (True)
            If S = "95084430" Then Return (True)
            If S = "90982225" Then Return (True)
            If S = "91082225" Then Return (True)

            Return (False)
        End Function

#End Region

    End Class

End Namespace
