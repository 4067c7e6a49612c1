' Writes a list of articles to XML and, when read back, skips the element's content without
' keeping any of it. WriteXml writes two attributes and one wrapper element, and writeOtherItems
' fills it with one block per article that has an article number. Each block gets a 12-digit ID
' from getNextArtikelID, whose counters live in the instance, so repeated writes on the same
' object keep counting upward. Descriptions and text are cut to 20, 40 and 400 characters.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Galnelio.Typ

Namespace Galnelio.ERP
Public Class Data
    Implements IXmlSerializable

#Region "Properties"

    '#################################################################################################################
    ' Private
    '#################################################################################################################

    Dim ArtikelID As Integer = -9
    ''' <summary>
    ''' Together with ArtikelID, these counters belong to the instance and move in steps of 10
    ''' inside getNextArtikelID, so the first call yields ArtikelID 1, PictureID 7 and CalculationID
    ''' 4.
    ''' </summary>
    Dim PictureID As Integer = -3
    Dim CalculationID As Integer = -6


#End Region

#Region "Properties"

    ''' <summary>
    ''' PicVorhanden searches this list by Name, and a list that is Nothing counts as no match.
    ''' </summary>
    Protected Property Pictures() As List(Of Data.Picture)
        Get
            Return m_Pictures
        End Get
        Set(ByVal value As List(Of Data.Picture))
            m_Pictures = value
        End Set
    End Property
    Dim m_Pictures As List(Of Data.Picture)

    ''' <summary>
    ''' Each call to WriteXml or getAnzahlOtherItems enumerates this sequence again, so a lazily
    ''' built sequence is re-evaluated each time.
    ''' </summary>
    Protected Property OtherItems() As IEnumerable(Of Artikel.Artikel)
        Get
            Return m_OtherItems
        End Get
        Set(ByVal value As IEnumerable(Of Artikel.Artikel))
            m_OtherItems = value
        End Set
    End Property
    Dim m_OtherItems As IEnumerable(Of Artikel.Artikel)


#End Region

#Region "XML-Serialization"

    ''' <summary>
    ''' Returns Nothing, as IXmlSerializable implementations normally do, so no schema is offered to
    ''' the serializer.
    ''' </summary>
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Consumes the current element and everything inside it, leaving the reader after its end tag,
    ''' but stores nothing on the instance.
    ''' </summary>
    Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim tTagName As String

        Try
            ' A self-closing element has no end tag, so reading it once is enough and the loop
            ' must not run.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            tTagName = p_reader.LocalName
            p_reader.ReadStartElement(tTagName)

            ' Skips child nodes until the end tag with the same local name as the opening tag is
            ' reached; if the reader runs out first, the method returns without reading an end
            ' tag.
            Do While Not (p_reader.LocalName = tTagName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    p_reader.Read()
                ElseIf Not p_reader.Read() Then
                    Return
                End If
            Loop

            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Exceptions are written to the console and then passed to the caller.
            Console.WriteLine("" & ex.Message & "" & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The outer element is opened by the caller, so the attributes are written onto it before the
    ''' first child element.
    ''' </summary>
    Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml
        p_writer.WriteAttributeString("", "", Nothing, "")
        p_writer.WriteAttributeString("", "", Nothing, "")
        p_writer.WriteStartElement("", "")
        ' When OtherItems is Nothing, the wrapper element is still written, but it stays empty.
        writeOtherItems(p_writer)
        p_writer.WriteEndElement()
    End Sub

#End Region

#Region "XML.ReadWrite"

    ''' <summary>
    ''' Writes one block per article; all values are plain strings or numbers, and nothing is
    ''' written for an article whose number is empty.
    ''' </summary>
    Private Sub writeOtherItems(ByVal p_Writer As XmlWriter)
        Dim tText As String
        Dim tArtikel As Artikel.Artikel
        Dim tID As Object

        If m_OtherItems Is Nothing Then Return

        For Each tArtikel In m_OtherItems
            tText = String.Empty
            If tArtikel.Beschreibung1 IsNot Nothing Then
                tText = tArtikel.Beschreibung1.getArtikelText()
            End If

            ' Skipped articles do not call getNextArtikelID, so IDs stay consecutive in steps of
            ' 10 among written articles only.
            If Not String.IsNullOrEmpty(tArtikel.Artikelnummer) Then
                tID = getNextArtikelID()

                p_Writer.WriteStartElement("", "")

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(tID)
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue("")
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(OrderData.convertArtikelNr(tArtikel.Artikelnummer, OrderData.enumArtNrTypen.Quavitec_ID))
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")

                p_Writer.WriteStartElement("", "")
                ' The IIf picks the shorter of the length and 20, so a 25-character text keeps 20
                ' characters and a 12-character text is written whole.
                p_Writer.WriteValue(tArtikel.getBeschreibung1().Substring(0, CInt(IIf(tArtikel.getBeschreibung1().Length < 20, tArtikel.getBeschreibung1().Length, 20))))
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                ' When the second description is Nothing, the element is still written but left
                ' empty, keeping the block's layout the same for every article.
                If tArtikel.getBeschreibung2() IsNot Nothing Then
                    p_Writer.WriteValue(tArtikel.getBeschreibung2().Substring(0, CInt(IIf(tArtikel.getBeschreibung2().Length < 40, tArtikel.getBeschreibung2().Length, 40))))
                End If
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                ' tText starts as String.Empty, so an article without Beschreibung1 writes an
                ' empty element rather than failing here.
                p_Writer.WriteValue(tText.Substring(0, CInt(IIf(tText.Length < 400, tText.Length, 400))))
                p_Writer.WriteEndElement()

                ' This nested group repeats the three truncated texts after one fixed empty value.
                p_Writer.WriteStartElement("", "")

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue("")
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(tArtikel.getBeschreibung1().Substring(0, CInt(IIf(tArtikel.getBeschreibung1().Length < 20, tArtikel.getBeschreibung1().Length, 20))))
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                If tArtikel.getBeschreibung2() IsNot Nothing Then
                    p_Writer.WriteValue(tArtikel.getBeschreibung2().Substring(0, CInt(IIf(tArtikel.getBeschreibung2().Length < 40, tArtikel.getBeschreibung2().Length, 40))))
                End If
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(tText.Substring(0, CInt(IIf(tText.Length < 400, tText.Length, 400))))
                p_Writer.WriteEndElement()

                p_Writer.WriteEndElement()

                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(0)
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                ' The same converted number is written to two consecutive elements.
                p_Writer.WriteValue(OrderData.convertArtikelNr(tArtikel.Artikelnummer, OrderData.enumArtNrTypen.Quavitec_BN))
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(OrderData.convertArtikelNr(tArtikel.Artikelnummer, OrderData.enumArtNrTypen.Quavitec_BN))
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(tArtikel.Hersteller)
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(tArtikel.Verpackungseinheit)
                p_Writer.WriteEndElement()

                p_Writer.WriteStartElement("", "")
                p_Writer.WriteValue(0)
                p_Writer.WriteEndElement()

                p_Writer.WriteEndElement()
            End If
        Next
    End Sub

    Public Class Picture
        Public Property ID As String
        Public Property Name As String
        Public Property Extension As String
        Public Property Data As String

        ''' <summary>
        ''' Every property starts as an empty string, so PicVorhanden compares against real strings
        ''' unless a caller sets Nothing.
        ''' </summary>
        Public Sub New()
            ID = String.Empty
            Name = String.Empty
            Extension = String.Empty
            Data = String.Empty
        End Sub
    End Class

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Parameterless constructor used by XML serialization; OtherItems stays Nothing, so WriteXml
    ''' writes only the wrapper.
    ''' </summary>
    Public Sub New()


    End Sub


    Public Sub New(ByVal p_OtherItems As IEnumerable(Of Artikel.Artikel))
        Me.OtherItems = p_OtherItems

    End Sub



#End Region


#Region "Private Helperfunctions"

    ''' <summary>
    ''' The three counters advance together even though only ArtikelID forms the result, and tPrefix
    ''' is empty, so the result is the padded number alone.
    ''' </summary>
    Private Function getNextArtikelID() As String
        Dim tReturn As String
        Dim tPrefix As String

        ArtikelID += 10
        CalculationID += 10
        PictureID += 10

        tPrefix = ""
        tReturn = CType(ArtikelID, String)

        ' Padding adds one zero at a time, so every value becomes 12 characters.
        While tReturn.Length < 12
            ' For example, ArtikelID 21 becomes "000000000021"; a value that already has 12 or
            ' more digits is returned unchanged.
            tReturn = "0" + tReturn
        End While

        Return tPrefix + tReturn
    End Function

    ''' <summary>
    ''' The search compares the whole Name exactly and case-sensitively, and it stops at the first
    ''' match.
    ''' </summary>
    Private Function PicVorhanden(ByVal p_ArtikelNrAlsID As String) As Boolean

        If m_Pictures Is Nothing Then Return False

        For Each foto As Data.Picture In m_Pictures
            If foto.Name = p_ArtikelNrAlsID Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Ermittelt die notwendige Einheit (Stück, Meter)
    ''' </summary>
    Private Function getArtikelEinheit(ByVal p_einheit As Unit) As String
        Dim einheit As Typ.Unit = p_einheit

        ' All four meter variants map to the same "m", so the number of decimal places in the unit
        ' does not change the label.
        If einheit = Typ.Unit.STUECK Then Return "St."
        If einheit = Typ.Unit.METER_KEINE_NKST Then Return "m"
        If einheit = Typ.Unit.METER_EINE_NKST Then Return "m"
        If einheit = Typ.Unit.METER_ZWEI_NKST Then Return "m"
        If einheit = Typ.Unit.METER_DREI_NKST Then Return "m"

        Return "St." 'FALLBACK: Stück wird ausgegeben
    End Function


#End Region

#Region "access auf Properties"

    ''' <summary>
    ''' Gibt die Anzahl der sonstigen Items zurück => für Details im View
    ''' </summary>
    Public Function getAnzahlOtherItems() As Integer
        ' The count includes articles without an article number, so it can be larger than the
        ' number of blocks WriteXml writes.
        Dim anzahl As Integer = 0

        If m_OtherItems Is Nothing Then Return 0

        For Each item In m_OtherItems
            anzahl += 1
        Next

        Return anzahl
    End Function

#End Region

End Class

End Namespace
