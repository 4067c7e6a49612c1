' Extends the Galnelio article with its own XML reading, copying and value equality. ReadXml walks
' one element's children and hands each child element to ReadXmlSelect, which either reads it
' through ReadXml or passes it to the base class. Copy fills a fresh instance through CopyTo. Both
' Equals overloads and the = and <> operators all go through the shared Equals.
Namespace Zenlalio.Artikel
Public Class Artikel

    Inherits Galnelio.Artikel.Artikel

    Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
        Dim elementName As String
        Try
            ' An empty element has no end tag, so one call consumes it and the loop below is
            ' skipped.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            elementName = p_reader.LocalName
            p_reader.ReadStartElement(elementName)

            ' Runs until the end tag of the element opened above. When ReadXmlSelect returns
            ' False, one Read steps past the child's start tag so the loop still moves forward.
            Do Until p_reader.LocalName = elementName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    If Not ReadXmlSelect(p_reader) Then
                        p_reader.Read()
                    End If
                Else
                    ' Non-element nodes are skipped. If input runs out, the method returns without
                    ' reading the end tag.
                    If Not p_reader.Read() Then Return
                End If
            Loop

            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
        Dim elementName As String
        elementName = p_reader.LocalName

        ' An empty local name is read through ReadXml and reported as consumed.
        If elementName = "" Then
            Me.ReadXml(p_reader)
            Return True
        End If

        Return MyBase.ReadXmlSelect(p_reader)
    End Function

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
    End Sub

#Region "Hilfsfunktionen"

    Public Sub New()
        MyBase.New()
        init()
    End Sub

    Public Function Copy() As Artikel
        Dim newArtikel As New Artikel
        Me.CopyTo(CObj(newArtikel), False)
        Return newArtikel
    End Function

    ''' <summary>
    ''' onlyBaseClass picks CopySpezial2 when True and CopySpezial with Nothing when False. Copy
    ''' always passes False.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, onlyBaseClass As Boolean)

        Dim sourceObj As Object

        If onlyBaseClass Then
            sourceObj = Me
            ModPVscout.CopySpezial2(sourceObj, p_MelvaToArtikel, onlyBaseClass)
        Else
            sourceObj = Me
            ModPVscout.CopySpezial(sourceObj, p_MelvaToArtikel, onlyBaseClass, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Two Nothing values are equal and one Nothing is not. Otherwise number, manufacturer, first
    ''' description, unit and image must all match, and a missing image on both sides counts as a
    ''' match.
    ''' </summary>
    Overloads Shared Function Equals(p_objA As Artikel, p_objB As Artikel) As Boolean

        If p_objA Is Nothing And p_objB IsNot Nothing Then
            Return False
        ElseIf p_objA IsNot Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        End If

        If p_objA.Artikelnummer <> p_objB.Artikelnummer Then Return False
        If p_objA.Hersteller <> p_objB.Hersteller Then Return False
        If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
        If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False

        If p_objA.Image IsNot Nothing And p_objB.Image Is Nothing Then
            Return False
        ElseIf p_objA.Image Is Nothing And p_objB.Image IsNot Nothing Then
            Return False
        ElseIf p_objA.Image IsNot Nothing And p_objB.Image IsNot Nothing Then
            If p_objA.Image.Equals(p_objB.Image) Then Return True
            Return False
        End If

        Return True

    End Function

    Overloads Function Equals(p_obj As Artikel) As Boolean

        Return Equals(Me, p_obj)

    End Function

    Public Shared Operator =(p_objA As Artikel, p_objB As Artikel) As Boolean

        Return Equals(p_objA, p_objB)

    End Operator

    Public Shared Operator <>(p_objA As Artikel, p_objB As Artikel) As Boolean

        Return Not Equals(p_objA, p_objB)

    End Operator

    Public Overrides Function ToString() As String

        Return Me.getBeschreibung1

    End Function

#End Region

End Class
End Namespace
