' Defines a LANNELIA variant of a hook article that adds a static-values table and a list of
' suitable roof-covering types to the base article. It reads and writes both as XML child elements
' after the base fields. When no table was loaded, the table property builds one lazily from a
' resource string keyed by the article number. It also provides equality, operators and a copy.
Imports Galnelio.Interface.Artikel
Imports System.Xml

Namespace LANNELIA.Artikel
Public Class Haken
    Inherits Galnelio.Artikel.Haken

#Region "XML-Bereich"

#Region "Konstanten"

    ''' <summary>
    ''' Element names shared by ReadXmlSelect and WriteXml, so renaming one breaks reading of
    ''' previously written XML.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
    Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

#End Region

#End Region

#Region "Properties"

    Public Function getBefestigungsmittelName() As String
        Return Me.getBeschreibung1()
    End Function

    ''' <summary>
    ''' Filled by XML reading or the setter, or lazily from resources by the StatikWerteTabelle
    ''' getter when empty.
    ''' </summary>
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle

    Private m_GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)

#End Region

#Region "Contructor"
    Public Sub New()
    End Sub
#End Region

#Region "IXmlSerialize"

    ''' <summary>
    ''' Reads this object's own element, passing each child element to ReadXmlSelect and skipping
    ''' any child it does not claim.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim l_eName As String
        Try
            ' A self-closing element has no children and no end tag, so it is consumed whole and
            ' the object keeps its current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            l_eName = p_reader.LocalName
            p_reader.ReadStartElement(l_eName)

            ' The loop stops on the end tag matching the opening name, so nested elements with
            ' other names do not end it early.
            Do Until (p_reader.LocalName = (l_eName) And p_reader.NodeType = XmlNodeType.EndElement)
                Select Case p_reader.NodeType
                    Case XmlNodeType.Element
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    Case Else
                        ' Non-element nodes such as whitespace are stepped over; at end of input
                        ' the method returns without reading an end tag.
                        If Not p_reader.Read() Then
                            Exit Sub
                        End If
                End Select
            Loop
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when this class consumed the element, otherwise the base class decides, which
    ''' lets ReadXml skip unknown elements.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

        Dim l_eName As String

        l_eName = p_reader.LocalName

        Select Case l_eName
            ' Reads a nested element of this name into the same object, calling back into this
            ' class's ReadXml.
            Case "Element1"
                Me.ReadXml(p_reader)

            Case "Element2"
                MyBase.ReadXml(p_reader)

            Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                ' An empty list element is written when the collection exists but has no entries;
                ' reading it leaves the property unchanged, so such a collection reads back as
                ' Nothing on a new object.
                If p_reader.IsEmptyElement Then
                    p_reader.Read()
                Else
                    GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
                    p_reader.Read()
                    Dim deEintrag As Galnelio.Typ.Dacheindeckung
                    ' Stops at the container's end tag, at any end tag, or at EOF, so each entry's
                    ' ReadXml must consume its own end tag.
                    Do Until p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement OrElse p_reader.EOF
                        ' Steps over unnamed nodes such as whitespace so the name check below sees
                        ' the next element.
                        Do While String.IsNullOrEmpty(p_reader.LocalName) AndAlso Not p_reader.EOF
                            p_reader.Read()
                        Loop
                        If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                            deEintrag = New Galnelio.Typ.Dacheindeckung
                            deEintrag.ReadXml(p_reader)
                            GeeigneteDacheindeckungstypen.Add(deEintrag)
                        ElseIf p_reader.NodeType <> XmlNodeType.EndElement Then
                            p_reader.Skip()
                        End If
                    Loop

                    ' The container end tag is consumed only if the loop stopped exactly on it.
                    If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                    End If
                End If

            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(p_reader)

            ' Unhandled names go to the base class, which returns whether it consumed them.
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Writes the base fields first, then each optional section only when it is set.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)

        MyBase.WriteXml(p_writer)

        If GeeigneteDacheindeckungstypen IsNot Nothing Then
            p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
            For Each deTyp As Galnelio.Typ.Dacheindeckung In GeeigneteDacheindeckungstypen
                p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                deTyp.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        If m_StatikWerteTabelle IsNot Nothing Then
            p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(p_writer)
            p_writer.WriteEndElement()

        End If

    End Sub


#End Region

#Region "Operators"

    ''' <summary>
    ''' Nothing equals Nothing and Nothing never equals an object; otherwise only the base article
    ''' comparison and istEinSet decide, the static table and roof-covering list are not compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean

        If ((p_objA Is Nothing) And (p_objB Is Nothing)) Then
            Return True
        End If

        If ((p_objA Is Nothing) Xor (p_objB Is Nothing)) Then
            Return False
        End If

        If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
            Return False
        End If

        '=== Standard Eigenschaften 

        If p_objA.istEinSet <> p_objB.istEinSet Then
            Return False
        End If

        Return True
    End Function

    Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
        Return Haken.Equals(Me, p_obj)
    End Function

    Public Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Haken.Equals(objA, objB)
    End Operator

    Public Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Not Haken.Equals(objA, objB)
    End Operator

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Copies the base fields one by one; the static table and roof-covering collection are
    ''' assigned by reference, so the copy and the original share those objects.
    ''' </summary>
    Public Overloads Function Copy() As Haken

        Dim artikel As New Haken
        '=== Standard Eigenschaften 

        artikel.UpdateDatum = Me.UpdateDatum
        artikel.Artikelnummer = Me.Artikelnummer
        artikel.Hersteller = Me.Hersteller

        artikel.Beschreibung1 = Me.Beschreibung1
        artikel.Einheit = Me.Einheit
        artikel.Image = Me.Image
        artikel.HerstellerID = Me.HerstellerID
        artikel.HerstellerWeb = Me.HerstellerWeb
        artikel.VersionsNummer = Me.VersionsNummer
        artikel.BestellNummer = Me.BestellNummer
        artikel.VersionsZusatzNummer = Me.VersionsZusatzNummer
        artikel.Preis = Me.Preis
        artikel.Beschreibung2 = Me.Beschreibung2
        artikel.Verpackungseinheit = Me.Verpackungseinheit
        artikel.IstEigenerArtikel = Me.IstEigenerArtikel

        artikel.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
        artikel.m_GeeigneteDacheindeckungstypen = Me.m_GeeigneteDacheindeckungstypen

        Return artikel

    End Function

#End Region

#Region "Eigenschaften"

    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            '   Lösung zur Konvertierung von ResourcenString in Objekt der Statikwerttabelle (zugriff erfolgt über Artikelnummer)
            Dim strArtikelNr As String
            ' Resource lookup happens only when no table is held or the held table has no values,
            ' so a table with values is never replaced here.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim resMan As System.Resources.ResourceManager
                Dim strTeiledatenWerte As String

                resMan = My.Resources.ResourceManager
                strArtikelNr = Me.Artikelnummer
                ' A leading digit gets an "A" prefix and every "#" becomes "A", e.g. "12" gives
                ' "A12" and "#12" gives "A12".
                If strArtikelNr.Length > 0 AndAlso Char.IsNumber(strArtikelNr.Chars(0)) Then
                    strArtikelNr = "A" & strArtikelNr
                End If

                ' An empty article number skips the lookup and the property returns the current
                ' field, possibly Nothing.
                If strArtikelNr.Length > 0 Then
                    strArtikelNr = strArtikelNr.Replace("#", "A")

                    strTeiledatenWerte = resMan.GetString(strArtikelNr)

                    ' A missing or empty resource leaves the field unchanged, so the lookup is
                    ' tried again on the next access.
                    If Not String.IsNullOrEmpty(strTeiledatenWerte) Then
                        m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(strTeiledatenWerte))
                    End If
                End If
            End If

            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
            m_StatikWerteTabelle = value
        End Set
    End Property

    Public Property GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)
        Get
            Return m_GeeigneteDacheindeckungstypen
        End Get
        Set(ByVal value As ICollection(Of Galnelio.Typ.Dacheindeckung))
            m_GeeigneteDacheindeckungstypen = value
        End Set
    End Property

    Public Function istBefestigungDirektAufDacheindeckung() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only these two article numbers return True; every other number returns False.
    ''' </summary>
    Public Overrides Function istStockSchraube() As Boolean
        If Me.Artikelnummer = "#268394" OrElse Me.Artikelnummer = "#268420" Then
            Return True
        End If

        Return False
    End Function

#End Region


End Class
End Namespace
