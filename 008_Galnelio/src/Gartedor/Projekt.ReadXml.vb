Imports System.Xml
Imports System.Xml.Serialization

Namespace Gartedor
Partial Public Class Projekt

    ''' <summary>
    ''' Liest, was WriteXml schreibt: Projekt, darin Dach mit Name, ID und ListeDachEckpunkte (je
    ''' Item eine Eckpunktgruppe), innerhalb des Elements, auf dem der Leser steht. Unbekannte
    ''' Elemente werden übersprungen; Modulfelder, Module, Neigung, Ausrichtung und Montageart
    ''' schreibt WriteXml nicht und bleiben, wie sie sind.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        If reader.IsEmptyElement Then
            reader.Read()
            Exit Sub
        End If

        Dim tiefe As Integer = reader.Depth
        reader.ReadStartElement()

        While Not (reader.NodeType = XmlNodeType.EndElement AndAlso reader.Depth = tiefe)
            If reader.NodeType = XmlNodeType.Element Then
                Select Case CStr(reader.LocalName)
                    Case "Projekt", "Dach"
                        If reader.IsEmptyElement Then
                            reader.Read()
                        Else
                            reader.ReadStartElement()
                        End If
                    Case "Name"
                        m_Name = CStr(reader.ReadElementString)
                    Case "ID"
                        m_ID = CInt(reader.ReadElementString)
                    Case "ListeDachEckpunkte"
                        m_listeDachEckpunkte = New List(Of Item)
                        If reader.IsEmptyElement Then
                            reader.Read()
                        Else
                            reader.ReadStartElement()
                            While reader.NodeType <> XmlNodeType.EndElement
                                If reader.NodeType = XmlNodeType.Element Then
                                    Dim punkte As New Item
                                    punkte.ReadXml(reader)
                                    m_listeDachEckpunkte.Add(punkte)
                                ElseIf reader.Read() = False Then
                                    Exit Sub
                                End If
                            End While
                            reader.ReadEndElement()
                        End If
                    Case Else
                        reader.Skip()
                End Select
            ElseIf reader.NodeType = XmlNodeType.EndElement Then
                ' das Ende von Dach und des inneren Projekt-Elements
                reader.ReadEndElement()
            ElseIf reader.Read() = False Then
                Exit Sub
            End If
        End While

        reader.ReadEndElement()
    End Sub

End Class
End Namespace
