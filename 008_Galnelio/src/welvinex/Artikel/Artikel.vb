' Reads an article from XML, copies it and compares articles by their key data, extending the base
' article class. ReadXml walks the children of the current element and hands each child element to
' ReadXmlSelect. ReadXmlSelect either consumes the element by recursing into ReadXml or passes it
' to the base class. Copying uses ModPVscout routines, and equality compares a few selected
' properties.
Imports System.Xml
Namespace welvinex.Artikel
Public Class Artikel
Inherits Galnelio.Artikel.Artikel

    ''' <summary>
    ''' Artikeldaten aus Xml in Object einlesen
    ''' </summary>
    ''' <param name="p_reader">Datenquelle im Xml-Format</param>
    ''' <remarks>Xml-Format</remarks>
    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        ' Any exception ends reading and is passed on to the caller; fields read up to that point keep their values.
        Try
            Dim sTagFinal As String
            ' An empty element has no children or end tag, so it is consumed whole and the object
            ' keeps its current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            sTagFinal = p_reader.LocalName
            p_reader.ReadStartElement(sTagFinal)
            Do While Not (p_reader.LocalName = sTagFinal And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' True means the element was consumed and the reader already sits on the next
                    ' node, so no Read follows. Otherwise Read steps into the element, and its own
                    ' child elements are offered to ReadXmlSelect in later passes.
                    If Me.ReadXmlSelect(p_reader) = True Then GoTo Weiter
                    p_reader.Read() : GoTo Weiter
                End If
                ' At end of input the loop stops without calling ReadEndElement.
                If Not p_reader.Read() Then Exit Sub
Weiter:
            Loop
            p_reader.ReadEndElement()
            Exit Sub
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Dim sTagFinal As String

        sTagFinal = p_reader.LocalName

        ' A nested element with this name is read by ReadXml into this same object, so its values
        ' replace those read earlier.
        If sTagFinal = My.Resources.ResourceText190 Then
            Me.ReadXml(p_reader)
            Return True
        End If

        Return MyBase.ReadXmlSelect(p_reader)
    End Function


    Overrides Sub WriteXml(writer As XmlWriter)
        MyBase.WriteXml(writer)
    End Sub


#Region "Constructors"
    ''' <summary>
    '''   doppelter Konstruktor
    ''' </summary>
    Public Sub New()
        Call init()
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    '''   überschriebenen Kopierbefehl aufrufen (von außerhalb nutzbar)
    ''' </summary>
    Public Function Copy() As Artikel
        ' CObj yields a temporary, so the ByRef parameter cannot swap out the instance returned
        ' here.
        Dim pArtikel As New Artikel

        Me.CopyTo(CObj(pArtikel), False)

        Return pArtikel
    End Function

    ''' <summary>
    '''   Kopiert alle Objekt-Eigenschaften in ein (newObject) übergebenes Objekt
    ''' </summary>
    ''' <param name="p_MelvaToArtikel">Die Objekt-Variable in die kopiert werden soll</param>
    Public Sub CopyTo(ByRef p_MelvaToArtikel As Object, onlyBaseClass As Boolean)
        Dim MelvaToArtikel As Object = Nothing

        ' Both branches pass this instance as the source and the target by reference; the flag
        ' picks the ModPVscout routine and is also passed on to it.
        If onlyBaseClass Then
            MelvaToArtikel = Me
            ModPVscout.CopySpezial2(MelvaToArtikel, p_MelvaToArtikel, onlyBaseClass)
        Else
            MelvaToArtikel = Me
            Call ModPVscout.CopySpezial(MelvaToArtikel, p_MelvaToArtikel, onlyBaseClass, Nothing)
        End If

    End Sub

    Public Overloads Shared Function Equals(p_objA As Artikel, p_objB As Artikel) As Boolean
        ' Nothing equals only Nothing, so the operators below accept null operands.
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And p_objB Is Nothing Then Return True

        ' Only article number, manufacturer, first description, unit and image decide equality, so
        ' articles differing in anything else compare equal. For example, two articles with the
        ' same number, manufacturer, description and unit and no image give True.
        If p_objA.Artikelnummer <> p_objB.Artikelnummer Then Return False
        If p_objA.Hersteller <> p_objB.Hersteller Then Return False
        If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
        If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False

        If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then Return False
        If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then Return False
        If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
            If Not p_objA.Image.Equals(p_objB.Image) Then Return False
        End If

        Return True
    End Function

    Public Overloads Function Equals(p_obj As Artikel) As Boolean
        ' Me is never Nothing, so a Nothing argument gives False.
        Return Artikel.Equals(Me, p_obj)
    End Function

    Public Shared Operator =(p_objA As Artikel, p_objB As Artikel) As Boolean
        Return Artikel.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(p_objA As Artikel, p_objB As Artikel) As Boolean
        Return Not Artikel.Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1()
    End Function

#End Region

End Class
End Namespace
