' Extends the base article with a System value that takes part in XML reading and writing, copying
' and equality. ReadXml walks the child elements and hands each one to ReadXmlSelect, which reads
' "System" itself and passes every other name to the base. When the base does not handle an
' element, ReadXml skips it. WriteXml appends System after the base output. Equality compares a
' fixed set of fields, including System.
Option Strict Off

Imports Galnelio.Datentypen
Imports Galnelio.Serialisation
Imports Galnelio.Helper
Imports Galnelio.Typ

Namespace LANDANEX.Artikel
Public Class Artikel
    Inherits Galnelio.Artikel.Artikel
#Region "Declarations"
    Public Enum EnumSystem As Integer
        Unbekannt = 0
        FLEX = 2
    End Enum

    ''' <summary>
    ''' Stays Unbekannt (0) until it is set or read from XML.
    ''' </summary>
    Private m_System As EnumSystem

    Public Property System As EnumSystem
        Get
            Return m_System
        End Get
        Set(value As EnumSystem)
            m_System = value
        End Set
    End Property

#End Region

#Region "Serializer"

    Public Overrides Sub ReadXml(ByVal p_Reader As Global.System.Xml.XmlReader)
        Try
            ' An empty element has no separate end tag for the loop below to stop at, so the
            ' reader is left where it is.
            If p_Reader.IsEmptyElement Then Exit Sub

            ' The element's own name is kept so that the loop stops only at its closing tag, not
            ' at the end of a child.
            Dim endElementName As String = p_Reader.LocalName
            p_Reader.ReadStartElement(endElementName)

            ' Elements go to ReadXmlSelect, and one that it does not handle is skipped whole.
            ' Text and whitespace are skipped with Read. Running out of input ends the loop.
            Do
                If p_Reader.NodeType = Global.System.Xml.XmlNodeType.Element Then
                    If Me.ReadXmlSelect(p_Reader) Then
                    Else
                        p_Reader.Skip()
                    End If
                Else
                    If p_Reader.Read Then

                    Else
                        Exit Do
                    End If
                End If

            Loop While Not (p_Reader.LocalName = endElementName And p_Reader.NodeType = Global.System.Xml.XmlNodeType.EndElement)

            ' If the loop ended because the input ran out, no end tag is current and this call
            ' throws, and the Catch passes that on.
            p_Reader.ReadEndElement()
        Catch ex As Exception
            ' The exception is rethrown unchanged, so this Catch does not alter what the caller
            ' sees.
            Throw
        End Try
    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_Reader As Global.System.Xml.XmlReader) As Boolean
        Dim name As String = p_Reader.LocalName
        Select Case name
            Case "System"
                ' ReadElementString reads the text and moves past the closing tag, so returning
                ' True tells ReadXml not to skip anything more.
                m_System = [Enum].getEnumFromName(GetType(EnumSystem), p_Reader.ReadElementString())
            Case Else
                ' The base result decides whether ReadXml skips this element.
                Return MyBase.ReadXmlSelect(p_Reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_Writer As Global.System.Xml.XmlWriter)
        MyBase.WriteXml(p_Writer)
        ' Written after all base elements. Reading does not depend on this position, because each
        ' element is dispatched by its name.
        p_Writer.WriteElementString("System", [Enum].getEnumName(GetType(EnumSystem), m_System))
    End Sub

#End Region

#Region "Constructor"

    Public Sub New()
        Me.init()
    End Sub
#End Region

#Region "ClassMethods"

    Public Function Copy() As Artikel
        Dim rDuplikat As New Artikel
        ' False selects the full copy path, CopySpezial, rather than the base-only CopySpezial2.
        Me.CopyTo(CObj(rDuplikat), False)
        Return rDuplikat
    End Function

    ''' <summary>
    ''' Both branches pass this instance as the source. The flag chooses the helper and is also
    ''' forwarded to it.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, p_OnlyBaseClass As Boolean)
        Dim oldArtikel As Object

        ' Falls eine Basis-Klasse kopiert werden soll, nur die Basisdaten kopieren
        If p_OnlyBaseClass = True Then
            oldArtikel = Me
            Call ModPVscout.CopySpezial2(oldArtikel, p_MelvaToArtikel, p_OnlyBaseClass)
        Else
            oldArtikel = Me
            Call ModPVscout.CopySpezial(oldArtikel, p_MelvaToArtikel, p_OnlyBaseClass, Nothing)

        End If
    End Sub
#End Region
#Region "Equals"
    Public Overloads Shared Function Equals(ByVal p_ObjA As Artikel, ByVal p_ObjB As Artikel) As Boolean
        ' Wenn beide Objekte auf Nothing zeigen, auf True festlegen.
        If p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then
            Return True
        End If

        ' Wenn ein Objekt auf Nothing zeigt, ist die Gleichheit nicht gegeben.
        If p_ObjA Is Nothing OrElse p_ObjB Is Nothing Then
            Return False
        End If

        ' Each check returns at the first difference. The description is compared through
        ' ArtikelText.Equals rather than with <>.
        If p_ObjA.Artikelnummer <> p_ObjB.Artikelnummer Then Return False
        If p_ObjA.Hersteller <> p_ObjB.Hersteller Then Return False
        If Not ArtikelText.Equals(p_ObjA.Beschreibung1, p_ObjB.Beschreibung1) Then Return False
        If p_ObjA.Einheit <> p_ObjB.Einheit Then Return False

        ' Two missing images count as equal and one missing image as unequal. Only when both
        ' images exist is Image.Equals called.
        If (Not p_ObjA.Image Is Nothing) And p_ObjB.Image Is Nothing Then Return False
        If (p_ObjA.Image Is Nothing) And Not p_ObjB.Image Is Nothing Then Return False
        If (Not p_ObjA.Image Is Nothing) And (Not p_ObjB.Image Is Nothing) Then
            If Not p_ObjA.Image.Equals(p_ObjB.Image) Then Return False
        End If


        If p_ObjA.System <> p_ObjB.System Then Return False

        Return True
    End Function

    Public Overloads Function Equals(ByVal p_Obj As Artikel) As Boolean
        ' This instance is never Nothing, so x.Equals(Nothing) yields False through the shared
        ' rules.
        Return Artikel.Equals(CType(Me, Artikel), p_Obj)
    End Function

    ''' <summary>
    ''' Both operators route through the shared Equals, so Nothing = Nothing gives True and no
    ''' NullReferenceException is thrown.
    ''' </summary>
    Public Shared Operator =(ByVal p_ObjA As Artikel, ByVal p_ObjB As Artikel) As Boolean
        Return Artikel.Equals(p_ObjA, p_ObjB)
    End Operator

    Public Shared Operator <>(ByVal p_ObjA As Artikel, ByVal p_ObjB As Artikel) As Boolean
        Return Not Artikel.Equals(p_ObjA, p_ObjB)
    End Operator
#End Region

    Public Overrides Function ToString() As String
        ' Articles that differ only in fields other than the first description print the same
        ' text.
        Return Me.getBeschreibung1()
    End Function
End Class

End Namespace
