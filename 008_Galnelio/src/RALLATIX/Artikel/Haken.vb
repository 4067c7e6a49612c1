' Extends the base hook article with a table of static values and a list of suitable roof
' coverings, and adds both to its XML form. ReadXml walks the hook's own element and hands each
' child element to ReadXmlSelect, which fills these two members and passes every other tag to the
' base class. WriteXml writes the base content first and then these two members, omitting any that
' is Nothing. When no table with entries is held, the StatikWerteTabelle property builds one from
' an embedded resource keyed by the article number and keeps it. Equality, the = and <> operators
' and Copy cover the base article data, the set flag and the table.
Imports System.Xml.Serialization

Imports Galnelio
Imports Galnelio.Statik
Imports Galnelio.Artikel
Imports Galnelio.Interface.Artikel
Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.Dachzeichnung
Imports Galnelio.Interface.KUL
Imports Galnelio.Typ

Namespace RALLATIX.Artikel
    Public Class Haken
        Inherits Galnelio.Artikel.Haken

#Region "Konstanten Definitionen"

#Region "XML Tags"
        ''' <summary>
        ''' Tag names shared by ReadXmlSelect and WriteXml, so a change here makes existing XML
        ''' documents unreadable for these members.
        ''' </summary>
        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"

        Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"
#End Region

#End Region

#Region "Attribute Definitionen"

        ''' <summary>
        ''' Nothing until it is read from XML, set, or loaded from a resource by the property
        ''' getter; WriteXml writes it only when not Nothing.
        ''' </summary>
        Private m_StatikWerteTabelle As StatikWerteTabelle
        ''' <summary>
        ''' Nothing means the list element is omitted on write; reading a non-empty list element
        ''' replaces it with a new List.
        ''' </summary>
        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)

#End Region

#Region "ReadXML WriteXML , ReadXMLSelect"

        Public Function getBefestigungsmittelName() As String
            ' Returns the base article's Beschreibung1 text unchanged.
            Return MyBase.getBeschreibung1
        End Function

        ''' <summary>
        ''' Any exception is passed on to the caller. Fields read up to that point keep their new values.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element has no children, so it is consumed whole and no field changes.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                Dim l_ElementName As String = p_reader.LocalName

                ' Reads past our own start tag so that the loop below sees only child nodes until
                ' our end tag.
                p_reader.ReadStartElement(l_ElementName)

                ' Child elements go to ReadXmlSelect. Elements it does not handle are skipped
                ' whole.
                While Not (p_reader.LocalName = l_ElementName And (p_reader.NodeType = Xml.XmlNodeType.EndElement)) ' Solange noch nicht das Ende-Tag unseres eigenen Knotens erreicht ist...
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Sub
                    End If
                End While
                ' Consumes our own end tag so the caller's reader stands on the node after this
                ' element.
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when the current element was handled here; otherwise the result of the base
        ''' class decides, and ReadXml skips the element if that is False too.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
#Region "Deklarationen"
            Dim l_CurrentTagName As String
            Dim l_Dacheindeckung As Dacheindeckung
#End Region
            l_CurrentTagName = p_reader.LocalName

            Select Case l_CurrentTagName
                Case ""
                    Me.ReadXml(p_reader)
                Case ""
                    MyBase.ReadXml(p_reader)
                Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                    ' An empty list element is stepped over without creating a list, so any list
                    ' already held is kept.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                        Exit Select
                    End If
#Region "CustomCode: Zusatz für Liste"
                    GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)
#End Region
                    p_reader.Read()
                    ' Stops at the list's end tag or at any other end tag, so a malformed list
                    ' cannot run past its parent.
                    Do Until p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = Xml.XmlNodeType.EndElement
                        ' Whitespace and text nodes have an empty LocalName and are stepped over.
                        While String.IsNullOrEmpty(p_reader.LocalName)
                            p_reader.Read()
                        End While

                        If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                            l_Dacheindeckung = New Dacheindeckung()
                            l_Dacheindeckung.ReadXml(p_reader)

                            GeeigneteDacheindeckungstypen.Add(l_Dacheindeckung)
                        ElseIf p_reader.NodeType = Xml.XmlNodeType.Element Then
                            ' Unknown child elements are skipped whole, including their content.
                            p_reader.Skip()
                        End If
                    Loop

                    ' Consumes the list's end tag only when the loop stopped on it.
                    If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                    End If
                Case c_XML_ELEMENT_STATIKWERTETABELLE
                    ' A fresh table replaces any previous one before its content is read.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                    m_StatikWerteTabelle.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)

            ' Each entry is wrapped in its own Dacheindeckung element, the tag ReadXmlSelect
            ' expects for each entry.
            If Not GeeigneteDacheindeckungstypen Is Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)

                For Each typ As Dacheindeckung In GeeigneteDacheindeckungstypen
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    typ.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next

                p_writer.WriteEndElement()
            End If

            'StatikWerteTabelle
            If m_StatikWerteTabelle IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                Me.m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Operatoren"

        ''' <summary>
        ''' Two Nothing values are equal and Nothing never equals an instance. The list of roof
        ''' coverings is not compared, and the table is compared through the field, so no resource
        ''' is loaded here.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
            If p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            ElseIf p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            Else
                If Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
                    If p_objA.IstEinSet = p_objB.IstEinSet Then

                        If Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If
            End If
        End Function

        Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Haken.Equals(objA, objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Not Haken.Equals(objA, objB)
        End Operator

        Public Overloads Function Copy() As Haken
            Dim l_Haken As New Haken
            l_Haken.UpdateDatum = Me.UpdateDatum
            l_Haken.Artikelnummer = Me.Artikelnummer
            l_Haken.Hersteller = Me.Hersteller
            l_Haken.Beschreibung1 = Me.Beschreibung1
            l_Haken.Einheit = Me.Einheit
            l_Haken.Image = Me.Image
            l_Haken.HerstellerID = Me.HerstellerID
            l_Haken.HerstellerWeb = Me.HerstellerWeb
            l_Haken.VersionsNummer = Me.VersionsNummer
            l_Haken.BestellNummer = Me.BestellNummer
            l_Haken.VersionsZusatzNummer = Me.VersionsZusatzNummer
            l_Haken.Preis = Me.Preis
            l_Haken.Beschreibung2 = Me.Beschreibung2
            l_Haken.Verpackungseinheit = Me.Verpackungseinheit
            l_Haken.IstEigenerArtikel = Me.IstEigenerArtikel
            l_Haken.istEinSet = Me.istEinSet
            ' The copy shares this StatikWerteTabelle instance, so changing the table through one
            ' hook changes it for the other as well. It gets its own list of roof coverings.
            l_Haken.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            ' Only the list is new; its Dacheindeckung entries are the same objects as in this
            ' hook.
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                l_Haken.m_GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If

            Return l_Haken
        End Function

#End Region

#Region "Eigenschaften"

        ''' <summary>
        ''' A held table is returned only if its Werte exist and are not empty; otherwise a resource
        ''' is looked up. Artikelnummer must not be Nothing here, since its Length is read.
        ''' </summary>
        Public Property StatikWerteTabelle() As StatikWerteTabelle
            Get
                If Not m_StatikWerteTabelle Is Nothing AndAlso Not m_StatikWerteTabelle.Werte Is Nothing Then
                    If Not m_StatikWerteTabelle.Werte.Count = 0 Then
                        Return m_StatikWerteTabelle
                    End If
                End If

                Dim l_ResourceManager As Global.System.Resources.ResourceManager = Global.My.Resources.Resources.ResourceManager
                Dim pfad As String = Me.Artikelnummer

                Dim l_Content As String

                ' Resource names cannot start with a digit, so an underscore is put in front; for
                ' example "12:A" becomes "_12:A" and then "_12_A" below.
                If pfad.Length > 0 AndAlso Char.IsNumber(pfad(0)) Then
                    pfad = String.Concat("_", pfad)
                End If

                If pfad.Length > 0 Then
                    pfad = pfad.Replace(":", "_")

                    l_Content = l_ResourceManager.GetString(pfad)

                    ' A missing or empty resource leaves the field as it was, so the getter may
                    ' still return Nothing or an empty table.
                    If Not String.IsNullOrEmpty(l_Content) Then
                        ' The parsed table is cached, so later calls return it without another
                        ' lookup as long as it has entries.
                        m_StatikWerteTabelle = New StatikWerteTabelle(New IO.StringReader(l_Content))
                    End If
                End If

                Return m_StatikWerteTabelle
            End Get
            Set(ByVal value As StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property

        Public Property GeeigneteDacheindeckungstypen() As ICollection(Of Dacheindeckung)
            Get
                Return m_GeeigneteDacheindeckungstypen
            End Get
            Set(ByVal value As ICollection(Of Dacheindeckung))
                m_GeeigneteDacheindeckungstypen = value
            End Set
        End Property

        ''' <summary>
        ''' True only for a fixed set of six article numbers, each compared as a whole string; every
        ''' other article number, including variants, gives False.
        ''' </summary>
        Public Function istBefestigungDirektAufDacheindeckung() As Boolean
            Select Case Me.Artikelnummer
                Case "ZS-810"
                    Return True
                Case "ZS-LF"
                    Return True
                Case "ZS-LF XL"
                    Return True
                Case "ZS-LF XL50"
                    Return True
                Case "ZS-RRH"
                    Return True
                Case "ZS-VA"
                    Return True
            End Select

            Return False
        End Function

#End Region

    End Class
End Namespace
