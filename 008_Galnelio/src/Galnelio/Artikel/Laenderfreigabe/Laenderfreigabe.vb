' Holds a country release as two lists, released and blocked countries, plus one shared list of
' all countries for the whole program. istLandFreigegeben decides from the two lists, and a block
' always wins. The class serialises itself through IXmlSerializable: WriteXml writes each country
' inside a Freigegeben or Gesperrt element and leaves the enclosing element to the caller. ReadXml
' rebuilds both lists from that layout.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Artikel.Laenderfreigabe

    ''' <summary>
    ''' Länderfreigabe eines Artikels: die ausdrücklich freigegebenen und die gesperrten Länder.
    ''' Ein Land ist freigegeben, wenn es nicht gesperrt ist und die Liste der freigegebenen Länder
    ''' leer ist oder es enthält. Die Liste aller Länder legt der Start aus der Standortliste an.
    ''' </summary>
    Public Class Laenderfreigabe
        Implements IXmlSerializable

        ''' <summary>
        ''' Shared by all instances; setAlle_Laender replaces it and turns Nothing into an empty
        ''' list.
        ''' </summary>
        Private Shared s_Alle_Laender As New List(Of Land)

        Private m_FreigegebeneLaender As List(Of Land)
        Private m_GesperrteLaender As List(Of Land)

        Public Sub New()
            Me.New(New List(Of Land), New List(Of Land))
        End Sub

        Public Sub New(ByVal p_FreigegebeneLaender As List(Of Land), ByVal p_GesperrteLaender As List(Of Land))
            ' Nothing for either list becomes an empty list, so the other methods never see
            ' Nothing in these fields.
            m_FreigegebeneLaender = If(p_FreigegebeneLaender, New List(Of Land))
            m_GesperrteLaender = If(p_GesperrteLaender, New List(Of Land))
        End Sub

        Public Shared ReadOnly Property Alle_Laender As List(Of Land)
            Get
                Return s_Alle_Laender
            End Get
        End Property

        Public Shared Sub setAlle_Laender(ByVal p_Laender As List(Of Land))
            s_Alle_Laender = If(p_Laender, New List(Of Land))
        End Sub

        Public Function getFreigegebeneLaender() As List(Of Land)
            ' Returns the held list itself, so adding to or removing from it changes this release
            ' directly.
            Return m_FreigegebeneLaender
        End Function

        Public Function getGesperrteLaender() As List(Of Land)
            Return m_GesperrteLaender
        End Function

        ''' <summary>
        ''' Ohne Land (Nothing) wird nicht gefiltert.
        ''' </summary>
        Public Function istLandFreigegeben(ByVal p_Land As Land) As Boolean
            If p_Land Is Nothing Then Return True
            ' Contains uses Land.Equals, so countries match by ID alone. With no released
            ' countries and AT blocked, DE gives True and AT False; with released {DE}, FR gives
            ' False even though it is not blocked.
            If m_GesperrteLaender.Contains(p_Land) Then Return False
            Return m_FreigegebeneLaender.Count = 0 OrElse m_FreigegebeneLaender.Contains(p_Land)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As Laenderfreigabe = TryCast(obj, Laenderfreigabe)
            If other Is Nothing Then Return False
            ' SequenceEqual makes order significant: the same countries in a different order are
            ' not equal.
            Return m_FreigegebeneLaender.SequenceEqual(other.m_FreigegebeneLaender) AndAlso
                   m_GesperrteLaender.SequenceEqual(other.m_GesperrteLaender)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Built from the two counts only, which stays consistent with Equals because equal
            ' sequences have equal lengths; for example 2 released and 1 blocked give 2 Xor 65536
            ' = 65538.
            Return m_FreigegebeneLaender.Count Xor (m_GesperrteLaender.Count << 16)
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' Both lists are replaced before reading, so nothing from an earlier state survives a
            ' read.
            m_FreigegebeneLaender = New List(Of Land)
            m_GesperrteLaender = New List(Of Land)
            If reader.IsEmptyElement Then
                reader.Read()
                Return
            End If
            Dim rootElement As String = reader.LocalName
            reader.ReadStartElement()
            ' Non-element nodes are stepped over with Read; if the input ends first, the method
            ' returns without reading an end element.
            Do Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = rootElement
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "Freigegeben"
                            Dim l As New Land
                            l.ReadXml(reader)
                            m_FreigegebeneLaender.Add(l)
                        Case "Gesperrt"
                            Dim l As New Land
                            l.ReadXml(reader)
                            m_GesperrteLaender.Add(l)
                        Case Else
                            ' Skip moves past an unknown element together with all its content.
                            reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            For Each l As Land In m_FreigegebeneLaender
                writer.WriteStartElement("Freigegeben")
                l.WriteXml(writer)
                writer.WriteEndElement()
            Next
            For Each l As Land In m_GesperrteLaender
                writer.WriteStartElement("Gesperrt")
                l.WriteXml(writer)
                writer.WriteEndElement()
            Next
        End Sub

    End Class

End Namespace
