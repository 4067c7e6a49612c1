' Adds a rated current to the article base and carries it through Copy, ReadXmlSelect and
' WriteXml, each of which leaves the base values to Artikel.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Sicherung (Leitungsschutz) der Sicherungsdatenbank mit ihrer Stromstärke.
    ''' </summary>
    Public Class Sicherung
        Inherits Artikel

        Private m_Stromstaerke As Double

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Sicherung As Sicherung)
            MyBase.New(p_Sicherung)
            ' With Nothing as the source, the current stays 0; what the base constructor does with
            ' Nothing is up to Artikel.
            If p_Sicherung IsNot Nothing Then
                m_Stromstaerke = p_Sicherung.m_Stromstaerke
            End If
        End Sub

        ''' <summary>Bemessungsstrom in A.</summary>
        Public Property Stromstaerke As Double
            Get
                Return m_Stromstaerke
            End Get
            Set(value As Double)
                m_Stromstaerke = value
            End Set
        End Property

        Public Overrides Function Copy() As Object
            Return New Sicherung(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Stromstaerke" : m_Stromstaerke = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case Else
                    ' Any other element name goes to the base, and the base's result is returned
                    ' unchanged.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' The base elements are written first and the current last, as a single element in
            ' invariant form.
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("Stromstaerke", XmlConvert.ToString(m_Stromstaerke))
        End Sub

    End Class

End Namespace
