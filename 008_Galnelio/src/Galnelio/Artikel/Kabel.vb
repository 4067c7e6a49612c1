' Represents a cable article by type name and nominal cross-section in mm², stored in private
' fields behind plain properties. The copy constructor behind Copy takes both fields from the
' source after the base copy. WriteXml writes them after the base elements, and ReadXmlSelect
' reads those two names back and delegates any other to the base.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Kabel (Meterware oder konfektionierte Leitung) mit Typ und Nennquerschnitt.
    ''' </summary>
    Public Class Kabel
        Inherits Artikel

        Private m_Typ As String
        Private m_Nennquerschnitt_mm2 As Decimal

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Kabel As Kabel)
            MyBase.New(p_Kabel)
            ' With a Nothing source the type stays Nothing and the cross-section 0.
            If p_Kabel IsNot Nothing Then
                m_Typ = p_Kabel.m_Typ
                m_Nennquerschnitt_mm2 = p_Kabel.m_Nennquerschnitt_mm2
            End If
        End Sub

        ''' <summary>Kabeltyp (Bezeichnung).</summary>
        Public Property Typ As String
            Get
                Return m_Typ
            End Get
            Set(value As String)
                m_Typ = value
            End Set
        End Property

        ''' <summary>Nennquerschnitt des Leiters.</summary>
        Public Property Nennquerschnitt_mm2 As Decimal
            Get
                Return m_Nennquerschnitt_mm2
            End Get
            Set(value As Decimal)
                m_Nennquerschnitt_mm2 = value
            End Set
        End Property

        Public Overrides Function Copy() As Object
            Return New Kabel(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Typ" : m_Typ = p_reader.ReadElementString()
                ' The converter gets 0D as second argument; Typ, by contrast, is taken as the raw
                ' element text.
                Case "Nennquerschnitt_mm2" : m_Nennquerschnitt_mm2 = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            ' m_Typ is Nothing after the parameterless constructor, so it is written as an empty
            ' element, which reads back as an empty string rather than Nothing.
            p_writer.WriteElementString("Typ", If(m_Typ, String.Empty))
            p_writer.WriteElementString("Nennquerschnitt_mm2", XmlConvert.ToString(m_Nennquerschnitt_mm2))
        End Sub

    End Class

End Namespace
