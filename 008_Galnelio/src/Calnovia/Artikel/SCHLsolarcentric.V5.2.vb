' Defines an article type on top of the base article, with fixed article-number constants, XML
' reading, copying and value equality. ReadXml consumes an element's start tag, then loops over
' its child nodes, handing each element to ReadXmlSelect until the matching end tag is reached.
' ReadXmlSelect recurses into ReadXml for a nested "SCHLArtikel" element and leaves all other
' names to the base class. Copying is done by ModPVscout helpers, and the = and <> operators route
' through the shared Equals.
Option Explicit On

Imports Galnelio.Interface
Imports Galnelio.Auslegung
Imports Galnelio.Statik
Imports Galnelio.Berechnung
Imports System.Math
Imports Galnelio.Typ
Imports Galnelio.Lastberechnung
Imports Galnelio.Druck
Imports System.Xml
Imports System


' 02.09.2014 Namespace eingefügt
Namespace Calnovia.Artikel

Public Class Artikel
    Inherits Galnelio.Artikel.Artikel

    Public Const c_Artikelnummer_AusdruckSchemabildAutokalkulator As String = "400610-S"
    Public Const c_Artikelnummer_MontageanleitungStandardSchraegdachFlachdach As String = "400610-1"
    Public Const c_Artikelnummer_ProfilverbinderProduktblattAnwendungshinweise As String = "400610-2"
    Public Const c_Artikelnummer_SystemstatikGrundausfuehrungSchraegdach As String = "400611"
    Public Const c_Artikelnummer_SystemstatikGrundausfuehrungFlachdach As String = "400611-F"

    ''' <summary>
    ''' An empty element is consumed whole by ReadElementString and nothing more is read from it.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Dim readstartelemntn As String
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' The start tag's name is kept so the loop can stop at the end tag with the same name.
            readstartelemntn = p_reader.LocalName
            p_reader.ReadStartElement(readstartelemntn)

            While Not (p_reader.LocalName = readstartelemntn And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' A False result means no handler consumed the element, so Read moves one node
                    ' forward; without it the loop would see the same element forever.
                    If Not ReadXmlSelect(p_reader) Then
                        p_reader.Read()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            End While

            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try

    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Select Case p_reader.LocalName

            ' The recursive ReadXml reads this element through its own end tag, so True tells the
            ' caller not to advance again.
            Case "SCHLArtikel"
                ReadXml(p_reader)
                Return True

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

    End Function
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

    End Sub


    Public Sub New()

        init()
    End Sub

    ''' <summary>
    ''' Filled through CopyTo with onlyBaseClass False, so the CopySpezial path is used.
    ''' </summary>
    Public Shadows Function Copy() As Artikel
        Dim copyArtikel As New Artikel
        CopyTo(CObj(copyArtikel), False)
        Return copyArtikel
    End Function

    ''' <summary>
    ''' Me is always the source; the target is passed ByRef so the helper may replace it.
    ''' onlyBaseClass picks CopySpezial2 instead of CopySpezial.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
        Dim p_ArtikelBase As Object

        If Not onlyBaseClass Then
            p_ArtikelBase = Me
            ModPVscout.CopySpezial(p_ArtikelBase, p_MelvaToArtikel, onlyBaseClass, Nothing)
        Else
            p_ArtikelBase = Me
            ModPVscout.CopySpezial2(p_ArtikelBase, p_MelvaToArtikel, onlyBaseClass)

        End If

    End Sub


    ''' <summary>
    ''' Two Nothing values are equal, one Nothing is not. After that, fields are compared in order
    ''' and the first mismatch returns False. Image is compared only when both are set, so two
    ''' articles with no Image and matching other fields are equal.
    ''' </summary>
    Public Shared Shadows Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        If ((p_objA Is Nothing) And (p_objB IsNot Nothing)) Then
            Return False
        End If
        If ((p_objA IsNot Nothing) And (p_objB Is Nothing)) Then
            Return False
        End If
        If ((p_objA Is Nothing) And (p_objB Is Nothing)) Then
            Return True
        End If
        If p_objA.Artikelnummer <> p_objB.Artikelnummer Then
            Return False
        End If
        If p_objA.Hersteller <> p_objB.Hersteller Then
            Return False
        End If
        If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
            Return False
        End If
        If Not Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
            Return False
        End If
        If ((p_objA.Image IsNot Nothing) And (p_objB.Image Is Nothing)) Then
            Return False
        End If
        If ((p_objA.Image Is Nothing) And (p_objB.Image IsNot Nothing)) Then
            Return False
        End If
        If ((p_objA.Image IsNot Nothing) And (p_objB.Image IsNot Nothing)) Then
            If Not p_objA.Image.Equals(p_objB.Image) Then
                Return False
            End If
        End If
        Return True

    End Function

    Public Shadows Function Equals(ByVal p_obj As Artikel) As Boolean
        Return [Equals](Me, p_obj)
    End Function

    ''' <summary>
    ''' Because the shared Equals handles Nothing, a comparison such as x = Nothing gives True for a
    ''' Nothing x instead of failing.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        Return [Equals](p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        Return Not [Equals](p_objA, p_objB)
    End Operator

End Class
End Namespace
