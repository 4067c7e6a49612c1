' Represents a hook article that adds an optional statics value table and an optional list of
' suitable roof coverings to the base hook article. Reading XML enters through ReadXml, which
' walks the child elements and hands each one to ReadXmlSelect; that method fills the two extra
' fields or passes the element on to the base class. WriteXml writes the base content first and
' then each extra block only if it is set. The StatikWerteTabelle property fills a missing or
' empty table from the project resources on first access, keyed by the article number.
Imports System.Resources

Imports System
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Collections

Imports Galnelio.Typ
Imports Galnelio.Interface.Artikel
Imports Galnelio.Statik

Namespace welvinex.Artikel

    Public Class Haken
        Inherits Galnelio.Artikel.Haken

        ''' <summary>
        ''' XML element names used by both ReadXmlSelect and WriteXml, so a change here changes the
        ''' format for both reading and writing.
        ''' </summary>
        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
        Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

#Region "Fields"

        ''' <summary>
        ''' Set by XML reading, by the property setter, or on first read of StatikWerteTabelle from
        ''' resources; stays Nothing if none of these supplies a table.
        ''' </summary>
        Private m_StatikWerteTabelle As StatikWerteTabelle
        ''' <summary>
        ''' Nothing until XML or the setter supplies a collection; WriteXml omits the block while it
        ''' is Nothing.
        ''' </summary>
        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)

#End Region

#Region "Constructor & Destructor"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Implements IComparable"

        ''' <summary>
        ''' Diese Funktion gibt zurück, ob zwei Haken rein inhaltlich gleich sind.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean

            ' Two Nothing references count as equal and exactly one Nothing counts as unequal, so
            ' the member accesses below never run on Nothing.
            If (p_objA Is Nothing And Not (p_objB Is Nothing)) Then Return False
            If (Not (p_objA Is Nothing) And p_objB Is Nothing) Then Return False
            If (p_objA Is Nothing And p_objB Is Nothing) Then Return True

            ' Beyond the base article content, only the set flag and the statics table are
            ' compared; the table is read from the field, so no resource lookup is started.
            If (Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB)) Then Return False
            If (p_objA.istEinSet = p_objB.istEinSet) Then
                If (Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle)) Then Return False

            Else
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Diese Funktion gibt zurück, ob zwei Haken rein inhaltlich gleich sind.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean

            Return Haken.Equals(Me, p_obj)

        End Function

#End Region

#Region "Operator Overrides"

        ''' <summary>
        ''' Prüft, ob beide Objekte den gleichen Inhalt haben.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean

            ' Delegates to the shared Equals, so comparing two Nothing values gives True rather
            ' than an exception.
            Return Equals(objA, objB)

        End Operator

        ''' <summary>
        ''' Prüft, ob beide Objekte den gleichen Inhalt haben.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean

            Return Not Equals(objA, objB)

        End Operator

#End Region

#Region "Methods"

        Public Function getBefestigungsmittelName() As String

            ' The fastener name is the same first description text that ToString returns.
            Return Me.getBeschreibung1()

        End Function

        Public Overrides Function ToString() As String

            Return Me.getBeschreibung1()

        End Function

        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)

            Dim strElementName As String

            Try

                ' A self-closing element has no children; ReadElementString moves past it and the
                ' fields keep their current values.
                If (p_reader.IsEmptyElement) Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                strElementName = p_reader.LocalName
                p_reader.ReadStartElement(strElementName)

                ' Each child element goes to ReadXmlSelect, and Skip passes over any element it
                ' does not handle; other nodes are stepped over with Read, and if Read hits the
                ' end of input the method returns without reading an end tag.
                Do Until (p_reader.LocalName = strElementName And p_reader.NodeType = XmlNodeType.EndElement)

                    If (p_reader.NodeType = XmlNodeType.Element) Then
                        If (Not Me.ReadXmlSelect(p_reader)) Then
                            p_reader.Skip()
                        End If
                    ElseIf (Not p_reader.Read()) Then
                        Exit Sub
                    End If

                Loop

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Returns True when this class consumed the element; for any other name the base class
        ''' decides, so ReadXml knows whether to skip it.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

            Dim objDacheindeckung As Dacheindeckung
            Dim strElementName As String = p_reader.LocalName

            If (strElementName = "") Then

                Me.ReadXml(p_reader)

            ElseIf (strElementName = "") Then

                MyBase.ReadXml(p_reader)

            ElseIf (strElementName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN) Then

                ' An empty container only advances the reader and leaves the current collection
                ' unchanged, so it is not replaced by an empty list.
                If (p_reader.IsEmptyElement) Then
                    p_reader.Read()
                Else
                    GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)
                    p_reader.Read()

                    ' Reading stops at the container name, at any end tag, or at end of input, so
                    ' a malformed child cannot make the loop run past the container.
                    Do Until (p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement OrElse p_reader.EOF)

                        ' Steps over nodes with no local name, such as text or whitespace, until
                        ' it reaches a named node or the input ends.
                        Do While String.IsNullOrEmpty(p_reader.LocalName) AndAlso p_reader.Read()
                        Loop

                        If (p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG) Then
                            objDacheindeckung = New Dacheindeckung()
                            objDacheindeckung.ReadXml(p_reader)
                            GeeigneteDacheindeckungstypen.Add(objDacheindeckung)
                        ElseIf (p_reader.NodeType <> XmlNodeType.EndElement) Then
                            ' Unknown child elements are skipped whole; end tags are left for the
                            ' loop condition to detect.
                            p_reader.Skip()
                        End If

                    Loop

                    ' Consumes the container's end tag only if the reader is really on it, so
                    ' ReadXml's loop resumes at the next sibling.
                    If (p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement) Then
                        p_reader.ReadEndElement()
                    End If
                End If

            ElseIf (strElementName = c_XML_ELEMENT_STATIKWERTETABELLE) Then

                m_StatikWerteTabelle = New StatikWerteTabelle()
                m_StatikWerteTabelle.ReadXml(p_reader)

            Else

                Return MyBase.ReadXmlSelect(p_reader)

            End If

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)

            MyBase.WriteXml(p_writer)

            ' The collection and the table are written only when set; after reading such output
            ' back, the missing parts stay Nothing.
            If (Not (GeeigneteDacheindeckungstypen Is Nothing)) Then

                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)

                For Each objDacheindeckung As Dacheindeckung In GeeigneteDacheindeckungstypen
                    ' Each entry gets its own wrapper element, and ReadXmlSelect expects that name
                    ' before it calls the entry's ReadXml.
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    objDacheindeckung.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next

                p_writer.WriteEndElement()

            End If

            If (Not (m_StatikWerteTabelle Is Nothing)) Then

                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()

            End If

        End Sub

        Public Shadows Function Copy() As Haken

            Dim nkopie As New Haken

            nkopie.UpdateDatum = Me.UpdateDatum

            nkopie.Artikelnummer = Me.Artikelnummer
            nkopie.Hersteller = Me.Hersteller
            nkopie.Beschreibung1 = Me.Beschreibung1

            nkopie.Einheit = Me.Einheit
            nkopie.Image = Me.Image
            nkopie.HerstellerID = Me.HerstellerID
            nkopie.HerstellerWeb = Me.HerstellerWeb
            nkopie.VersionsNummer = Me.VersionsNummer
            nkopie.BestellNummer = Me.BestellNummer
            nkopie.VersionsZusatzNummer = Me.VersionsZusatzNummer

            nkopie.Preis = Me.Preis
            nkopie.Beschreibung2 = Me.Beschreibung2
            nkopie.Verpackungseinheit = Me.Verpackungseinheit

            nkopie.IstEigenerArtikel = Me.IstEigenerArtikel

            ' The copy shares the same table object as the original, while the roof-covering list
            ' is a new list holding the same entries.
            nkopie.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                nkopie.m_GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If

            Return nkopie

        End Function

        Public Function istBefestigungDirektAufDacheindeckung() As Boolean

            ' Plan hooks always count as fastened directly to the roof covering; otherwise the
            ' answer depends on a fixed set of article numbers.
            If (Me.istPlan()) Then Return True

            Select Case Me.Artikelnummer
                Case "", ""
                    Return True
            End Select

            Return False

        End Function

        Public Overrides Function istStockSchraube() As Boolean

            ' True only for a fixed list of article numbers; every other number counts as not a
            ' stock screw.
            Select Case Me.Artikelnummer
                Case "", "", "", "", "", "", "", ""
                    Return True
            End Select

            Return False

        End Function

        Public Function istPlan() As Boolean

            ' Decided only by comparing the article number with two fixed values.
            If (Me.Artikelnummer = "" OrElse Me.Artikelnummer = "") Then
                Return True
            End If

            Return False

        End Function

#End Region

#Region "Properties"

        Public Property StatikWerteTabelle() As StatikWerteTabelle
            Get

                ' A missing table, or one with no values, is loaded from the project resources on
                ' access; a loaded table is kept in the field, so later reads skip the lookup.
                If (m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0) Then

                    Dim rm As ResourceManager = My.Resources.ResourceManager

                    Dim Artikelnummer As String = Me.Artikelnummer

                    If (Artikelnummer.Length > 0) Then

                        ' An article number that starts with a digit gets a fixed prefix before it
                        ' is used as the resource key.
                        If Char.IsNumber(Artikelnummer.Chars(0)) Then

                            Artikelnummer = "" & Artikelnummer

                        End If
                    End If

                    If (Artikelnummer.Length > 0) Then

                        Artikelnummer = Artikelnummer.Replace("", "")

                        Dim strStatikWerte As String = rm.GetString(Artikelnummer)

                        ' If the resources have no entry for the key, the field is left as it was
                        ' and may be returned as Nothing.
                        If (Not String.IsNullOrEmpty(strStatikWerte)) Then

                            m_StatikWerteTabelle = New StatikWerteTabelle(New System.IO.StringReader(strStatikWerte))

                        End If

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
                ' The collection is stored by reference, so later changes to it by the caller also
                ' appear in this hook.
                m_GeeigneteDacheindeckungstypen = value
            End Set
        End Property

#End Region

    End Class

End Namespace
