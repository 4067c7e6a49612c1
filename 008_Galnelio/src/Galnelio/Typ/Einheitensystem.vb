Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Einheitensystem mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Einheitensystem
        Implements IXmlSerializable

        Public Shared METRISCH As New Einheitensystem("Einheitensystem_Metrisch")
        Public Shared IMPERIAL As New Einheitensystem("Einheitensystem_Imperial")

        Private m_TextKey As String

        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        Public Shared Function getEinheitensysteme() As Einheitensystem()
            Return New Einheitensystem() {METRISCH, IMPERIAL}
        End Function

        ''' <summary>
        ''' Die gleichwertige Einheit im Zielsystem, z. B. Zoll statt Millimeter
        ''' (SystemOfUnits.getEqualToUnit); ohne Gegenstück Nothing.
        ''' </summary>
        Public Shared Function getGleichwertigeEinheitImZielEinheitensystem(ByVal p_Unit As Unit, ByVal p_ZielEinheitensystem As Einheitensystem) As Unit
            If p_ZielEinheitensystem = IMPERIAL Then Return SystemOfUnits.getEqualToUnit(p_Unit, SystemOfUnits.enumSystemOfUnits.Imperial)
            If p_ZielEinheitensystem = METRISCH Then Return SystemOfUnits.getEqualToUnit(p_Unit, SystemOfUnits.enumSystemOfUnits.Metrisch)
            Return Nothing
        End Function

        Public Function Copy() As Einheitensystem
            Return New Einheitensystem(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Einheitensystem.Equals(Me, TryCast(p_obj, Einheitensystem))
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Einheitensystem, ByVal objB As Einheitensystem) As Boolean
            If objA Is objB Then Return True
            If objA Is Nothing OrElse objB Is Nothing Then Return False
            Return objA.m_TextKey = objB.m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Einheitensystem, ByVal p_objB As Einheitensystem) As Boolean
            Return Einheitensystem.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Einheitensystem, ByVal p_objB As Einheitensystem) As Boolean
            Return Not Einheitensystem.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function ToString() As String
            Return Galnelio.Sprache.Sprache.getText(m_TextKey)
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest das Element TextKey; andere Kindelemente werden übersprungen.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.LocalName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                    Else
                        reader.Skip()
                    End If
                ElseIf Not reader.Read() Then
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
