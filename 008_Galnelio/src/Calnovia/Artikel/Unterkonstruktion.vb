Imports Calnovia.Druck
Imports Galnelio.Artikel
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Text
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Core.Primitives
Imports System.Security.Permissions
Imports System.Reflection
Imports Obrotor.Ballastberechnung
Imports Galnelio
Imports Calnovia.Statik.Einstellungen
Imports Calnovia.Interface
Imports Galnelio.Typ

Namespace Calnovia.Artikel
Partial Public Class Unterkonstruktion
    Inherits Galnelio.Artikel.Artikel


#Region "XML Serialisation"

    ''' <summary>
    ''' Deserialisiert diesen Artikel
    ''' </summary>
    ''' <remarks>Einen anderen Inhalt der XML Datei nicht einlesen und nicht vom XmlReader lesen.
    ''' Der XmlReader endet auf dem gleichen Element wo er begonnen wurde</remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        ' Any exception while reading is passed on to the caller, so the caller learns that
        ' reading stopped early and the article may hold only what was read before the failure.
        Try
            ' An empty element such as a self-closing tag has no end tag to wait for.
            ' ReadElementString consumes it so the reader still ends past this element, as the
            ' remarks require.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            ' The local name is kept so the loop can recognise the matching end tag. A nested
            ' child with the same name arrives as an Element node, not an EndElement, so it does
            ' not end the loop.
            Dim startElement As String = p_reader.LocalName
            p_reader.ReadStartElement(startElement)
            While True
                ' Only the end tag of the element this call started on ends the loop.
                ' ReadEndElement leaves the reader just behind it, so the caller continues with
                ' the next sibling.
                If (p_reader.LocalName = startElement) And (p_reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                    p_reader.ReadEndElement()
                    Exit While
                ElseIf p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' Child elements that neither this class nor the base class recognise are
                    ' consumed here, so every pass moves the reader forward.
                    If Not Me.ReadXmlSelect(p_reader) Then p_reader.Skip()
                ElseIf p_reader.Read Then
                Else
                    ' Read returned False, meaning the input ended before the matching end tag.
                    ' Leaving here stops the loop from repeating forever on the same position.
                    Exit While
                End If

                '' Solange lesen, bis eine EndElement vom selben Namen auftaucht. (nicht EmtpyElement endet hier)
                ''do ... while Construct ist notwendig, weil der Reader nach Read() ein Element gefunden haben kann
            End While
        Catch ex As Exception
            Throw
        End Try
    End Sub ' ReadXml

    ''' <summary>
    ''' Deserialisiert ein SubElement dieses Artikel. Dabei soll wenn die Daten erkannt wurden ein Return True erfolgen,
    ''' sonst MyBase.ReadXmlSelect
    ''' </summary>
    ''' <returns>Indikator ob dieser Teil des XML vom Artikel gelesen wurde</returns>
    ''' <remarks>Muss true oder das ReadXmlSelect der Basisklasse zurückgeben</remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim startElement As String = p_reader.LocalName
        ' A nested element named IniKeyArtikel is read recursively by ReadXml. Returning True
        ' tells the caller's loop not to skip it a second time.
        If startElement = Galnelio.Artikel.Artikel.IniKeyArtikel Then
            Me.ReadXml(p_reader)
            Return True
        End If

        ' All other elements go to the base class, whose answer decides whether ReadXml must skip
        ' the element itself.
        Return MyBase.ReadXmlSelect(p_reader)
    End Function ' ReadXmlSelect



    ''' <summary>
    ''' Serialisiert diesen Artikel
    ''' </summary>
    ''' <remarks>Der XmlWriter kann verändert werden. Es müssen jedoch alle geöffneten Tags geschlossen werden sein.</remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' Only the base class content is written, which matches ReadXml accepting only
        ' IniKeyArtikel and elements known to the base class.
        MyBase.WriteXml(p_writer)

    End Sub ' WriteXml

#End Region


#Region "Constructor"

    ''' <summary>
    ''' Liefert ein Element vom Typ Unterkonstruktion
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub New()

        'Initialisiert die Pointer auf Informationen zu den INI-Sections des Bauteils.
        InitIniSection()
    End Sub ' New

#End Region

#Region "Equals()"

    ''' <summary>Prüft auf Gleichheit zweier Objekte</summary>
    ''' <param name="p_p_objA">Die zu vergleichenden Objekte</param>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overloads Shared Function Equals(ByVal p_p_objA As Calnovia.Artikel.Unterkonstruktion, _
        ByVal p_p_objB As Calnovia.Artikel.Unterkonstruktion) As Boolean

        ' The result depends only on Galnelio.Artikel.Artikel.Equals. No further comparison is
        ' made at this level.
        If Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) = False Then Return False
        Return True
    End Function ' Equals

    ''' <summary>Prüft auf Gleichheit eines anderen </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overloads Function Equals(ByVal p_obj As Calnovia.Artikel.Unterkonstruktion) As Boolean
        Return Equals(Me, p_obj)
    End Function ' Equals

    ''' <summary>Prüft auf Gleichheit zweier Objekte.</summary>
    ''' <param name="p_objA">Das erste Objekt</param>
    ''' <param name="p_objB">Das zweite Objekt</param>
    ''' <returns>True/False</returns>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Operator =(ByVal p_objA As Calnovia.Artikel.Unterkonstruktion, _
        ByVal p_objB As Calnovia.Artikel.Unterkonstruktion) As Boolean
        ' Both = and <> go through the same shared Equals, so the two operators can never
        ' disagree.
        Return Equals(p_objA, p_objB)
    End Operator ' =

    ''' <summary>Prüft auf Ungleichheit zweier Objekte.</summary>
    ''' <param name="p_objA">Das erste Objekt</param>
    ''' <param name="p_objB">Das zweite Objekt</param>
    ''' <returns>True/False</returns>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Operator <>(ByVal p_objA As Calnovia.Artikel.Unterkonstruktion, _
        ByVal p_objB As Calnovia.Artikel.Unterkonstruktion) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator ' <>

#End Region

#Region "Copy()"

    ''' <summary>Legt die Kopie der Instanz an.</summary>
    ''' <returns>Eine identische Kopie</returns>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overloads Function Copy() As Calnovia.Artikel.Unterkonstruktion

        Dim objCopy As Calnovia.Artikel.Unterkonstruktion

        ' If the base copy is not an Unterkonstruktion, CType raises InvalidCastException. If it
        ' is Nothing, Nothing is returned.
        objCopy = CType(MyBase.Copy(), Calnovia.Artikel.Unterkonstruktion)
        Return objCopy

    End Function ' Copy


#End Region

    ' Aus den Aufrufern: setzt die Werte des neuen Bauteils (wie init des Artikels).
    Private Sub InitIniSection()
        Me.init()
    End Sub

End Class ' Unterkonstruktion
End Namespace ' Calnovia.Artikel
