' Reads a cross-rail item from XML and converts it into a Galnelio Rail marked as a cross rail.
' ReadXml consumes the element, skips every named child and hands a child to the base Item only
' when its local name is empty. WriteXml writes no content.
Option Explicit On

Option Infer Off

Imports Galnelio.Dachzeichnung
Imports System.Xml
Imports System.Xml.Schema
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports WelroNo.Dachzeichnung.Data.Item

Namespace PVscout.Dachzeichnung.Data
Public Class CrossRail
    Inherits Item

#Region "Export/Import"

#Region "Serialisation"

    Public Overrides Function GetSchema() As XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(ByVal reader As XmlReader)

        Dim localname As String
        Dim value2 As String

        Try

            ' An empty element has no children or end tag, so it is consumed whole and reading
            ' stops here.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            localname = reader.LocalName

            reader.ReadStartElement(localname)

            ' The loop ends at this element's own end tag; Skip consumes a child's whole subtree,
            ' so nested tags never reach this check.
            Do Until reader.LocalName = localname And reader.NodeType = XmlNodeType.EndElement

                If reader.NodeType = XmlNodeType.Element Then

                    value2 = reader.LocalName

                    If value2 = "" Then
                        MyBase.ReadXml(reader)
                    Else
                        reader.Skip()
                    End If

                Else
                    ' Text, whitespace and other non-element nodes are stepped over one at a time;
                    ' at end of input the method returns without reading an end tag.
                    If reader.Read() = False Then
                        Exit Sub
                    End If

                End If


            Loop

            ' Consuming the end tag leaves the reader at the next sibling for the caller.
            reader.ReadEndElement()


        Catch ex As Exception


            ' Errors are only written to the console; the caller gets no exception.
            Console.WriteLine(" wurde nicht gelesen." & ex.Message & "" & ex.StackTrace)

        End Try

    End Sub

    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

    End Sub

#End Region


#End Region


#Region "Konstruktoren"

    Public Sub New()


    End Sub

#End Region

    'geändert am 14.08.09
#Region "Wandle alte Querschienen in DZDLLSchienen"

    Public Function wandleAlteQuerSchienenInDZDLLSchienen() As Galnelio.Dachzeichnung.Data.Rail
        Dim neueDZDLLSchiene As Galnelio.Dachzeichnung.Data.Rail
        neueDZDLLSchiene = New Galnelio.Dachzeichnung.Data.Rail

        neueDZDLLSchiene.ID = Me.ID
        neueDZDLLSchiene.Name = Me.Name
        ' Ensures a list exists before points are added, whatever the Rail constructor sets up.
        If neueDZDLLSchiene.ListeEckpunkteVonLinksUnten_m Is Nothing Then
            neueDZDLLSchiene.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        End If
        If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
            ' Points are added one by one into the new Rail's own list, so it does not share this
            ' item's list.
            For Each value As PointF In Me.ListeEckpunkteVonLinksUnten_m
                neueDZDLLSchiene.ListeEckpunkteVonLinksUnten_m.Add(value)
            Next
        End If
        neueDZDLLSchiene.ArtDerSchiene = enumArtDerSchiene.Querschiene
        Return neueDZDLLSchiene
    End Function

#End Region

End Class
End Namespace
