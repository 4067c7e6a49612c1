Imports Galnelio.Artikel
Imports System.Xml

Namespace welvinex.Artikel
    ''' <summary>
    ''' Allgemeine Artikelbeschreibung für Calnovia Pultdach, Ost-West und Halbnordsystem
    ''' </summary>
    Public Class Unterkonstruktion
        Inherits Galnelio.Artikel.Artikel

        ''' <summary>
        ''' Artikelnummer für Profilverbinder P1
        ''' </summary>
        Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"

        ''' <summary>
        ''' Artikelnummer für Profilverbinder P2
        ''' </summary>
        Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"

        ''' <summary>
        ''' Artikelnummer für Profilverbinder P3
        ''' </summary>
        Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"


        ''' <summary>
        ''' Artikelnummer für Kreuzverbinder Z1 UK
        ''' </summary>
        Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"

        ''' <summary>
        ''' Artikelnummer für Kreuzverbinder A2 UK
        ''' </summary>
        Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"

        ''' <summary>
        ''' Artikelnummer für Kreuzverbinder A3 UK
        ''' </summary>
        Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"

#Region "ReadXML & WriteXML"

        ''' <summary>
        ''' Lesen der Objektdatei.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Dim xraktuellesElement As String
            Try
                ' Wenn das aktuelle Element leer ist, dann Element überlesen und beenden
                If p_reader.IsEmptyElement Then
                    ' Reading the empty element moves the reader past it, so a caller's loop does
                    ' not stop on the same node again.
                    p_reader.ReadElementString()
                    Return
                End If

                ' Name des aktuellen Elements merken
                xraktuellesElement = p_reader.LocalName
                ' The remembered name marks which end element closes the loop below.
                p_reader.ReadStartElement(xraktuellesElement)

                ' Lesen bis zum Ende des aktuellen Elements
                While Not (p_reader.LocalName = xraktuellesElement And p_reader.NodeType = XmlNodeType.EndElement)
                    ' Abfrage, ob wir uns auf einem Element befinden
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' Gelesenes Element entsprechend behandeln, unbekannte Elemente überlesen
                        If Not ReadXmlSelect(p_reader) Then
                            ' The element is read in full so that unknown content is skipped and
                            ' the loop moves on.
                            p_reader.Skip()
                        End If
                    Else
                        ' Elementweiterlesen, wenn das Dokument gelesen wurde beenden
                        If Not p_reader.Read() Then Return
                    End If
                End While

                ' Dem Reader das Element beenden melden
                p_reader.ReadEndElement()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Lesen eines Subelements generischen Objektdatei.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Einlesen des Elementnamens
            Dim xraktuellesElement As String = p_reader.LocalName

            ' Wenn das Element nicht gefunden wurde, an die Basisklasse weiterreichen
            If xraktuellesElement <> "Artikel" Then
                ' Only an element named "Artikel" is handled here, by reading it recursively into
                ' this same object. Every other name goes to the base class.
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            ' Einlesen der Objektdaten
            ReadXml(p_reader)

            ' Fertig
            Return True
        End Function

        ''' <summary>
        ''' Schreiben der Objektdatei.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Only base data is written, because this class holds nothing of its own.
            MyBase.WriteXml(p_writer)
        End Sub

#End Region


#Region "Konstruktoren"
        ''' <summary>
        ''' Erzeuge ein Artikel
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Eigenschaften"

#End Region

#Region "Methoden"
        ''' <summary>
        ''' Gib ein boolschen Wert zurück, der abbildet, weiche Objekte gleich sind.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean
            ' This class adds no fields, so equality is decided by the base comparison alone.
            If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Gleichheimethode
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Gleichheitszeichen überladen
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            ' Both operators go through the shared Equals, so = and <> always give opposite
            ' results.
            Return Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Ungleichheitszeichen überladen
        ''' </summary>
        Public Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator


        ''' <summary>
        ''' Erzeugen einer Kopie des Objektes
        ''' </summary>
        ''' <returns>Eine Kopie des Objektes</returns>
        Public Shadows Function Copy() As Unterkonstruktion
            ' The base result is converted on assignment, which throws InvalidCastException unless
            ' the base copy's runtime type is Unterkonstruktion or derived from it.
            Dim _kopie As Unterkonstruktion = MyBase.Copy
            Return _kopie
        End Function

        ''' <summary>
        ''' Ausgabe
        ''' </summary>
        Public Overrides Function ToString() As String
            ' The text is the first description line from the base article.
            Return getBeschreibung1()
        End Function

#End Region

    End Class

End Namespace
