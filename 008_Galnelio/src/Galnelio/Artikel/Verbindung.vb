' Describes a connector by its connection system, its plug type and the range of conductor
' cross-sections it takes, and carries these four values through copying and XML on top of the
' article base. Anschlussart and Steckertyp are objects with their own ReadXml and WriteXml,
' nested inside a wrapper element of their name. The two cross-sections are plain numbers.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Steckverbinder (Stecker, Buchse, Adapter) eines Anschlusssystems.
    ''' </summary>
    Public Class Verbindung
        Inherits Artikel
        Implements Galnelio.Interface.Elektrik.IVerbindung


        ''' <summary>Anschlusssystem (MC4, Tyco ...) des Steckverbinders.</summary>
        Public Property Anschlussart As Galnelio.Typ.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT
        ''' <summary>Kleinster Leiterquerschnitt, den der Steckverbinder aufnimmt, in mm².</summary>
        Public Property minQuerschnitt_qmm As Double
        ''' <summary>Größter Leiterquerschnitt, den der Steckverbinder aufnimmt, in mm².</summary>
        Public Property maxQuerschnitt_qmm As Double
        ''' <summary>Steckerart (Stecker, Buchse, Abzweig-, Adapterstecker ...), nach der die Y-Stecker-Suche filtert.</summary>
        Public Property Steckertyp As Galnelio.Typ.Stecker = Galnelio.Typ.Stecker.UNBEKANNT

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Verbindung As Verbindung)
            MyBase.New(p_Verbindung)
            ' A Nothing source leaves the initial values in place: UNBEKANNT for both types and 0
            ' for both cross-sections.
            If p_Verbindung IsNot Nothing Then
                Anschlussart = p_Verbindung.Anschlussart
                minQuerschnitt_qmm = p_Verbindung.minQuerschnitt_qmm
                maxQuerschnitt_qmm = p_Verbindung.maxQuerschnitt_qmm
                Steckertyp = p_Verbindung.Steckertyp
            End If
        End Sub

        Public Overrides Function Copy() As Object
            Return New Verbindung(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Anschlussart"
                    ' A fresh object is created before reading, so ReadXml fills a new instance
                    ' instead of the one the property held before, which may have come from the
                    ' initializer or from a copied connector.
                    Anschlussart = New Galnelio.Typ.Anschluss
                    Anschlussart.ReadXml(p_reader)
                Case "Steckertyp"
                    Steckertyp = New Galnelio.Typ.Stecker
                    Steckertyp.ReadXml(p_reader)
                Case "minQuerschnitt_qmm" : minQuerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "maxQuerschnitt_qmm" : maxQuerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            ' A type that is Nothing is left out of the XML, and reading such data back keeps
            ' UNBEKANNT from the property initializer.
            If Anschlussart IsNot Nothing Then
                p_writer.WriteStartElement("Anschlussart")
                Anschlussart.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            If Steckertyp IsNot Nothing Then
                p_writer.WriteStartElement("Steckertyp")
                Steckertyp.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' The cross-sections are written unconditionally, 0 included, in invariant form.
            p_writer.WriteElementString("minQuerschnitt_qmm", XmlConvert.ToString(minQuerschnitt_qmm))
            p_writer.WriteElementString("maxQuerschnitt_qmm", XmlConvert.ToString(maxQuerschnitt_qmm))
        End Sub

    End Class

End Namespace
